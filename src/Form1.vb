Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Collections.Generic
Imports System.Windows.Forms.DataVisualization.Charting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The controls declared below stay Nothing until InitializeComponent creates them, so any code
    ''' that touches a control has to run after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is still disposed even if disposing the component
        ' container throws.
        Try
            ' components is Nothing when the designer placed no components that need a container,
            ' so it is checked before use.
            If disposing AndAlso components IsNot Nothing Then
                ' The container holds the components built with Me.components as their owner:
                ' tbSampleContextMenu and EnhancedToolTip1. Disposing it here releases those two,
                ' which are not in the form's Controls tree.
                components.Dispose()
            End If
        Finally
            ' The base form disposes the controls in its Controls collection and everything nested
            ' below them: splitPanelPrincipal, ToolStrip1 and MenuStrip1. That reaches the grids,
            ' the chart and the side panels.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series2 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Series3 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim Title2 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ArchivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenericFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FluidigmCsvFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SDSTxtFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TxtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilidadesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindControlGenestabilityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoeficientOfVariationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NQPlotByGroupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataAnalysisGeneExpressionManualToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_helpexample = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutDataAnalysisGeneExpressionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.splitPanelPrincipal = New System.Windows.Forms.SplitContainer()
        Me.splitTopPanel = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.tbData = New System.Windows.Forms.DataGridView()
        Me.AssayName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTypeAssay = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.tbSample = New System.Windows.Forms.DataGridView()
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSampleName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAverage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantityAverage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colQuantityStandardDeviation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAritmeticalAverageQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNormalizedQuantity = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNormalizedQuantityStandardDeviation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGroup = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colSelect = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colFileImported = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbSampleContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RenameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtChart = New System.Windows.Forms.Label()
        Me.txtChartR2 = New System.Windows.Forms.Label()
        Me.txtCharteficiencia = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cboxy1 = New System.Windows.Forms.ComboBox()
        Me.cboxy2 = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.EnhancedToolTip1 = New DataAnaysisGeneExpression.EnhancedToolTip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.splitPanelPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitPanelPrincipal.Panel1.SuspendLayout()
        Me.splitPanelPrincipal.Panel2.SuspendLayout()
        Me.splitPanelPrincipal.SuspendLayout()
        CType(Me.splitTopPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitTopPanel.Panel1.SuspendLayout()
        Me.splitTopPanel.Panel2.SuspendLayout()
        Me.splitTopPanel.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.tbData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.tbSample, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbSampleContextMenu.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArchivoToolStripMenuItem, Me.UtilidadesToolStripMenuItem, Me.ChartsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1184, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'ArchivoToolStripMenuItem
        '
        Me.ArchivoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenProjectToolStripMenuItem, Me.ToolStripSeparator1, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator2, Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.ToolStripSeparator3, Me.ExitToolStripMenuItem})
        Me.ArchivoToolStripMenuItem.Name = "ArchivoToolStripMenuItem"
        Me.ArchivoToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'OpenProjectToolStripMenuItem
        '
        Me.OpenProjectToolStripMenuItem.Name = "OpenProjectToolStripMenuItem"
        Me.OpenProjectToolStripMenuItem.Text = "&Open project..."
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Text = "Save &As..."
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GenericFileToolStripMenuItem, Me.OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem, Me.FluidigmCsvFileToolStripMenuItem, Me.SDSTxtFileToolStripMenuItem})
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Text = "&Import"
        '
        'GenericFileToolStripMenuItem
        '
        Me.GenericFileToolStripMenuItem.Name = "GenericFileToolStripMenuItem"
        Me.GenericFileToolStripMenuItem.Text = "Generic file..."
        '
        'OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem
        '
        Me.OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem.Name = "OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem"
        Me.OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem.Text = "OpenArray Real-Time qPCR Analysis Software..."
        '
        'FluidigmCsvFileToolStripMenuItem
        '
        Me.FluidigmCsvFileToolStripMenuItem.Name = "FluidigmCsvFileToolStripMenuItem"
        Me.FluidigmCsvFileToolStripMenuItem.Text = "Fluidigm csv file..."
        '
        'SDSTxtFileToolStripMenuItem
        '
        Me.SDSTxtFileToolStripMenuItem.Name = "SDSTxtFileToolStripMenuItem"
        Me.SDSTxtFileToolStripMenuItem.Text = "SDS txt file..."
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TxtToolStripMenuItem})
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.Text = "&Export"
        '
        'TxtToolStripMenuItem
        '
        Me.TxtToolStripMenuItem.Name = "TxtToolStripMenuItem"
        Me.TxtToolStripMenuItem.Text = "Txt..."
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'UtilidadesToolStripMenuItem
        '
        Me.UtilidadesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OptionsToolStripMenuItem, Me.FindControlGenestabilityToolStripMenuItem, Me.CoeficientOfVariationToolStripMenuItem})
        Me.UtilidadesToolStripMenuItem.Name = "UtilidadesToolStripMenuItem"
        Me.UtilidadesToolStripMenuItem.Text = "&Tools"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Text = "Options..."
        '
        'FindControlGenestabilityToolStripMenuItem
        '
        Me.FindControlGenestabilityToolStripMenuItem.Name = "FindControlGenestabilityToolStripMenuItem"
        Me.FindControlGenestabilityToolStripMenuItem.Text = "Find control gene stability"
        '
        'CoeficientOfVariationToolStripMenuItem
        '
        Me.CoeficientOfVariationToolStripMenuItem.Name = "CoeficientOfVariationToolStripMenuItem"
        Me.CoeficientOfVariationToolStripMenuItem.Text = "Coefficient of variation"
        '
        'ChartsToolStripMenuItem
        '
        Me.ChartsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DToolStripMenuItem, Me.NQPlotByGroupToolStripMenuItem})
        Me.ChartsToolStripMenuItem.Name = "ChartsToolStripMenuItem"
        Me.ChartsToolStripMenuItem.Text = "&Charts"
        '
        'DToolStripMenuItem
        '
        Me.DToolStripMenuItem.Name = "DToolStripMenuItem"
        Me.DToolStripMenuItem.Text = "NQ plot"
        '
        'NQPlotByGroupToolStripMenuItem
        '
        Me.NQPlotByGroupToolStripMenuItem.Name = "NQPlotByGroupToolStripMenuItem"
        Me.NQPlotByGroupToolStripMenuItem.Text = "NQ plot by group"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DataAnalysisGeneExpressionManualToolStripMenuItem, Me.mnu_helpexample, Me.ToolStripSeparator4, Me.AboutDataAnalysisGeneExpressionToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'DataAnalysisGeneExpressionManualToolStripMenuItem
        '
        Me.DataAnalysisGeneExpressionManualToolStripMenuItem.Name = "DataAnalysisGeneExpressionManualToolStripMenuItem"
        Me.DataAnalysisGeneExpressionManualToolStripMenuItem.Text = "Data Analysis Gene Expression manual"
        '
        'mnu_helpexample
        '
        Me.mnu_helpexample.Name = "mnu_helpexample"
        Me.mnu_helpexample.Text = "Example data"
        '
        'AboutDataAnalysisGeneExpressionToolStripMenuItem
        '
        Me.AboutDataAnalysisGeneExpressionToolStripMenuItem.Name = "AboutDataAnalysisGeneExpressionToolStripMenuItem"
        Me.AboutDataAnalysisGeneExpressionToolStripMenuItem.Text = "About Data Analysis Gene Expression"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripSeparator5, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripSeparator6})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1184, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "New"
        Me.ToolStripButton1.ToolTipText = "New project"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Text = "Open"
        Me.ToolStripButton2.ToolTipText = "Open project"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Text = "Save"
        Me.ToolStripButton3.ToolTipText = "Save project"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "NQ plot"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "NQ plot by group"
        '
        'splitPanelPrincipal
        '
        Me.splitPanelPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitPanelPrincipal.Location = New System.Drawing.Point(0, 49)
        Me.splitPanelPrincipal.Name = "splitPanelPrincipal"
        Me.splitPanelPrincipal.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitPanelPrincipal.Panel1
        '
        Me.splitPanelPrincipal.Panel1.Controls.Add(Me.splitTopPanel)
        '
        'splitPanelPrincipal.Panel2
        '
        Me.splitPanelPrincipal.Panel2.Controls.Add(Me.SplitContainer1)
        Me.splitPanelPrincipal.Size = New System.Drawing.Size(1184, 712)
        Me.splitPanelPrincipal.SplitterDistance = 330
        Me.splitPanelPrincipal.TabIndex = 2
        '
        'splitTopPanel
        '
        Me.splitTopPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTopPanel.Location = New System.Drawing.Point(0, 0)
        Me.splitTopPanel.Name = "splitTopPanel"
        '
        'splitTopPanel.Panel1
        '
        Me.splitTopPanel.Panel1.Controls.Add(Me.GroupBox1)
        '
        'splitTopPanel.Panel2
        '
        Me.splitTopPanel.Panel2.Controls.Add(Me.GroupBox2)
        Me.splitTopPanel.Size = New System.Drawing.Size(1184, 330)
        Me.splitTopPanel.SplitterDistance = 330
        Me.splitTopPanel.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.tbData)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Assays"
        '
        'tbData
        '
        Me.tbData.AllowUserToAddRows = False
        Me.tbData.AllowUserToDeleteRows = False
        Me.tbData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.tbData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AssayName, Me.colTypeAssay, Me.Column2})
        Me.tbData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbData.MultiSelect = False
        Me.tbData.Name = "tbData"
        Me.tbData.RowHeadersWidth = 24
        Me.tbData.TabIndex = 0
        '
        'AssayName
        '
        Me.AssayName.HeaderText = "Assay"
        Me.AssayName.Name = "AssayName"
        Me.AssayName.ReadOnly = True
        '
        'colTypeAssay
        '
        Me.colTypeAssay.HeaderText = "Type"
        Me.colTypeAssay.Items.AddRange(New Object() {"Target", "Selected Control"})
        Me.colTypeAssay.Name = "colTypeAssay"
        Me.colTypeAssay.Width = 110
        '
        'Column2
        '
        Me.Column2.HeaderText = "Notes"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 70
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.tbSample)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Samples"
        '
        'tbSample
        '
        Me.tbSample.AllowUserToAddRows = False
        Me.tbSample.AllowUserToDeleteRows = False
        Me.tbSample.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.tbSample.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID, Me.colSampleName, Me.colCt, Me.colAverage, Me.colType, Me.colQuantity, Me.colQuantityAverage, Me.colQuantityStandardDeviation, Me.colAritmeticalAverageQuantity, Me.colNormalizedQuantity, Me.colNormalizedQuantityStandardDeviation, Me.colGroup, Me.colSelect, Me.colFileImported})
        Me.tbSample.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbSample.MultiSelect = False
        Me.tbSample.Name = "tbSample"
        Me.tbSample.RowHeadersWidth = 24
        Me.tbSample.TabIndex = 0
        '
        'ID
        '
        Me.ID.HeaderText = "ID"
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        '
        'colSampleName
        '
        Me.colSampleName.HeaderText = "Sample"
        Me.colSampleName.Name = "colSampleName"
        Me.colSampleName.ReadOnly = True
        Me.colSampleName.Width = 80
        '
        'colCt
        '
        Me.colCt.HeaderText = "Ct"
        Me.colCt.Name = "colCt"
        Me.colCt.ReadOnly = True
        Me.colCt.Width = 80
        '
        'colAverage
        '
        Me.colAverage.HeaderText = "Average Ct"
        Me.colAverage.Name = "colAverage"
        Me.colAverage.ReadOnly = True
        Me.colAverage.Width = 80
        '
        'colType
        '
        Me.colType.HeaderText = "Type"
        Me.colType.Items.AddRange(New Object() {"", "Standard", "Unknown", "NTC"})
        Me.colType.Name = "colType"
        Me.colType.Width = 80
        '
        'colQuantity
        '
        Me.colQuantity.HeaderText = "Quantity"
        Me.colQuantity.Name = "colQuantity"
        Me.colQuantity.Width = 80
        '
        'colQuantityAverage
        '
        Me.colQuantityAverage.HeaderText = "Quantity average"
        Me.colQuantityAverage.Name = "colQuantityAverage"
        Me.colQuantityAverage.ReadOnly = True
        Me.colQuantityAverage.Width = 80
        '
        'colQuantityStandardDeviation
        '
        Me.colQuantityStandardDeviation.HeaderText = "Quantity SD"
        Me.colQuantityStandardDeviation.Name = "colQuantityStandardDeviation"
        Me.colQuantityStandardDeviation.ReadOnly = True
        Me.colQuantityStandardDeviation.Width = 80
        '
        'colAritmeticalAverageQuantity
        '
        Me.colAritmeticalAverageQuantity.HeaderText = "Avg quantity of selected controls"
        Me.colAritmeticalAverageQuantity.Name = "colAritmeticalAverageQuantity"
        Me.colAritmeticalAverageQuantity.ReadOnly = True
        Me.colAritmeticalAverageQuantity.Width = 90
        '
        'colNormalizedQuantity
        '
        Me.colNormalizedQuantity.HeaderText = "Normalized quantity"
        Me.colNormalizedQuantity.Name = "colNormalizedQuantity"
        Me.colNormalizedQuantity.ReadOnly = True
        Me.colNormalizedQuantity.Width = 80
        '
        'colNormalizedQuantityStandardDeviation
        '
        Me.colNormalizedQuantityStandardDeviation.HeaderText = "Normalized quantity SD"
        Me.colNormalizedQuantityStandardDeviation.Name = "colNormalizedQuantityStandardDeviation"
        Me.colNormalizedQuantityStandardDeviation.ReadOnly = True
        Me.colNormalizedQuantityStandardDeviation.Width = 80
        '
        'colGroup
        '
        Me.colGroup.HeaderText = "Group"
        Me.colGroup.Name = "colGroup"
        Me.colGroup.Width = 80
        '
        'colSelect
        '
        Me.colSelect.HeaderText = "Omit"
        Me.colSelect.Name = "colSelect"
        Me.colSelect.ReadOnly = True
        Me.colSelect.Width = 40
        '
        'colFileImported
        '
        Me.colFileImported.HeaderText = "File imported"
        Me.colFileImported.Name = "colFileImported"
        Me.colFileImported.ReadOnly = True
        '
        'tbSampleContextMenu
        '
        Me.tbSampleContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RenameToolStripMenuItem})
        Me.tbSampleContextMenu.Name = "tbSampleContextMenu"
        '
        'RenameToolStripMenuItem
        '
        Me.RenameToolStripMenuItem.Name = "RenameToolStripMenuItem"
        Me.RenameToolStripMenuItem.Text = "Rename"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1184, 378)
        Me.SplitContainer1.SplitterDistance = 900
        Me.SplitContainer1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Chart1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel1.TabIndex = 0
        '
        'Chart1
        '
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Me.Chart1.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series1.Legend = "Legend1"
        Series1.Name = "Standard"
        Series2.ChartArea = "ChartArea1"
        Series2.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series2.Legend = "Legend1"
        Series2.Name = "Linear regression"
        Series3.ChartArea = "ChartArea1"
        Series3.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Point
        Series3.Legend = "Legend1"
        Series3.Name = "Unknown"
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Series.Add(Series2)
        Me.Chart1.Series.Add(Series3)
        Title1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Left
        Title1.Name = "Title1"
        Title2.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Title2.Name = "Title2"
        Me.Chart1.Titles.Add(Title1)
        Me.Chart1.Titles.Add(Title2)
        Me.Chart1.TabIndex = 0
        Me.Chart1.Text = "Chart1"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox4)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox5)
        Me.SplitContainer2.Size = New System.Drawing.Size(280, 378)
        Me.SplitContainer2.SplitterDistance = 200
        Me.SplitContainer2.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtChart)
        Me.GroupBox4.Controls.Add(Me.txtChartR2)
        Me.GroupBox4.Controls.Add(Me.txtCharteficiencia)
        Me.GroupBox4.Controls.Add(Me.CheckBox1)
        Me.GroupBox4.Controls.Add(Me.Button1)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Standard curve"
        '
        'txtChart
        '
        Me.txtChart.AutoSize = True
        Me.txtChart.Location = New System.Drawing.Point(12, 24)
        Me.txtChart.Name = "txtChart"
        '
        'txtChartR2
        '
        Me.txtChartR2.AutoSize = True
        Me.txtChartR2.Location = New System.Drawing.Point(12, 48)
        Me.txtChartR2.Name = "txtChartR2"
        '
        'txtCharteficiencia
        '
        Me.txtCharteficiencia.AutoSize = True
        Me.txtCharteficiencia.Location = New System.Drawing.Point(12, 72)
        Me.txtCharteficiencia.Name = "txtCharteficiencia"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(12, 100)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Regression line"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 130)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(120, 25)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Calculate"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cboxy1)
        Me.GroupBox5.Controls.Add(Me.cboxy2)
        Me.GroupBox5.Controls.Add(Me.Button2)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Compare assays"
        '
        'cboxy1
        '
        Me.cboxy1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxy1.Location = New System.Drawing.Point(12, 24)
        Me.cboxy1.Name = "cboxy1"
        Me.cboxy1.Size = New System.Drawing.Size(160, 21)
        Me.cboxy1.TabIndex = 0
        '
        'cboxy2
        '
        Me.cboxy2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboxy2.Location = New System.Drawing.Point(12, 54)
        Me.cboxy2.Name = "cboxy2"
        Me.cboxy2.Size = New System.Drawing.Size(160, 21)
        Me.cboxy2.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 84)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(120, 25)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Compare"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'EnhancedToolTip1
        '
        Me.EnhancedToolTip1.SetToolTip(Me.Button1, "Calculate the results of all assays")
        Me.EnhancedToolTip1.SetToolTip(Me.CheckBox1, "Show or hide the regression line")
        Me.EnhancedToolTip1.SetToolTip(Me.Button2, "Compare the Ct of the two assays")
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.splitPanelPrincipal)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Data Analysis Gene Expression"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.splitPanelPrincipal.Panel1.ResumeLayout(False)
        Me.splitPanelPrincipal.Panel2.ResumeLayout(False)
        CType(Me.splitPanelPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitPanelPrincipal.ResumeLayout(False)
        Me.splitTopPanel.Panel1.ResumeLayout(False)
        Me.splitTopPanel.Panel2.ResumeLayout(False)
        CType(Me.splitTopPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitTopPanel.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.tbData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.tbSample, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbSampleContextMenu.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls. If one of these fields is assigned
    ''' a new control, its handlers move to the new instance.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' This is the menu shown as "&amp;Tools". It holds Options, Find control gene stability and
    ''' Coefficient of variation, so its name does not match its caption.
    ''' </summary>
    Friend WithEvents UtilidadesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is a horizontal split. Its top panel holds splitTopPanel with the two grids, and its
    ''' bottom panel holds SplitContainer1 with the chart and side boxes. Its SplitterDistance of
    ''' 330 matches splitTopPanel's height of 330.
    ''' </summary>
    Friend WithEvents splitPanelPrincipal As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This is the menu shown as "&amp;File", holding New, Open, Save, Save As, Import, Export and
    ''' Exit.
    ''' </summary>
    Friend WithEvents ArchivoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The three series are named "Standard" (points), "Linear regression" (line) and "Unknown"
    ''' (points), all in ChartArea1. Code that looks up a series by name must use these exact
    ''' strings. Title1 is docked on the left and Title2 at the bottom.
    ''' </summary>
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents OpenProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbSampleContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RenameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Users can neither add nor delete rows, so every row comes from code. The grid has 14
    ''' columns, which the posColumna constants index.
    ''' </summary>
    Friend WithEvents tbSample As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Rows can be neither added nor deleted by the user. Only the Type and Notes columns are
    ''' editable, since Assay is read-only.
    ''' </summary>
    Friend WithEvents tbData As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' This is a vertical split. With SplitterDistance 330 out of a width of 1184, the assay grid
    ''' gets the left 330 pixels and the sample grid takes the rest.
    ''' </summary>
    Friend WithEvents splitTopPanel As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    ''' <summary>
    ''' Both combo boxes use DropDownList, so only existing items can be picked. They start with no
    ''' items, so they must be filled before a comparison has anything to choose.
    ''' </summary>
    Friend WithEvents cboxy2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboxy1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' FixedPanel is Panel2, so on resize the 280-wide side panel keeps its width and the chart
    ''' panel absorbs the change. For example, 900 plus the default 4-pixel splitter plus 280 gives
    ''' 1184.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' The three result labels sit at y 24, 48 and 72 in GroupBox4. They have no text set, so they
    ''' show nothing until code fills them.
    ''' </summary>
    Friend WithEvents txtChartR2 As System.Windows.Forms.Label
    Friend WithEvents txtChart As System.Windows.Forms.Label
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TxtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindControlGenestabilityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FluidigmCsvFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SDSTxtFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The form adds splitPanelPrincipal, then ToolStrip1, then MenuStrip1. Controls later in the
    ''' collection are docked first, so the menu takes the top edge, the toolbar docks under it at y
    ''' 24, and the split container fills what remains. Changing the add order changes this
    ''' stacking.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' The New, Open and Save toolbar buttons show text only and repeat entries from the File menu.
    ''' </summary>
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataAnalysisGeneExpressionManualToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutDataAnalysisGeneExpressionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GenericFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AssayName As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Assay type cells must hold "Target" or "Selected Control". A combo column raises DataError
    ''' for a value that is not in its Items.
    ''' </summary>
    Friend WithEvents colTypeAssay As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' EnhancedToolTip1 is created with the components container as owner. It attaches hover text
    ''' to Button1, CheckBox1 and Button2 through SetToolTip.
    ''' </summary>
    Friend WithEvents EnhancedToolTip1 As EnhancedToolTip
    Friend WithEvents mnu_helpexample As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoeficientOfVariationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The caption is "NQ plot". ToolStripMenuItem1 and ToolStripMenuItem2 on the toolbar repeat
    ''' the captions of this item and NQPlotByGroupToolStripMenuItem.
    ''' </summary>
    Friend WithEvents DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSampleName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAverage As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' A sample's type cell may hold only one of the four design-time items, including "Standard",
    ''' "Unknown" and "NTC". Any other value triggers the grid's DataError.
    ''' </summary>
    Friend WithEvents colType As System.Windows.Forms.DataGridViewComboBoxColumn
    ''' <summary>
    ''' Quantity is the only numeric sample column left editable, so its cells can hold whatever
    ''' text the user typed.
    ''' </summary>
    Friend WithEvents colQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantityAverage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantityStandardDeviation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAritmeticalAverageQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNormalizedQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNormalizedQuantityStandardDeviation As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The group column has no items at design time. A group name has to be added to its Items
    ''' before a cell can be set to it, or the grid raises DataError.
    ''' </summary>
    Friend WithEvents colGroup As System.Windows.Forms.DataGridViewComboBoxColumn
    ''' <summary>
    ''' The "Omit" checkbox column is ReadOnly, so clicking does not toggle it and only code changes
    ''' its value.
    ''' </summary>
    Friend WithEvents colSelect As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colFileImported As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NQPlotByGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' The DataSet starts empty and is created with the form, so it is never Nothing.
    ''' </summary>
    Dim listgroup As DataSet = New DataSet 'DataSet para almacenar el nombre de los grupos

    ''' <summary>
    ''' The list starts empty. It holds names as strings, separately from the listgroup DataSet.
    ''' </summary>
    Dim listgroupstr As List(Of String) = New List(Of String) 'Lista que almacena el nombre de los grupos.

#Region "Columns indexs"

    ' Positions of the columns of the assay grid, tbData.

    Public Const posColumnaAssayName As Integer = 0

    ''' <summary>
    ''' The assay grid's column fields are declared as AssayName, colTypeAssay and Column2. Only
    ''' the first two have a constant here, so Column2 sits at index 2 with no named position.
    ''' </summary>
    Public Const posColumnaAssayType As Integer = 1

    ' Positions of the columns of the sample grid, tbSample.

    Public Const posColumnaId As Integer = 0

    ''' <summary>
    ''' These indices follow the declaration order of the column fields, from ID (0) to
    ''' colFileImported (13). Inserting, removing or reordering a grid column means shifting every
    ''' index after it, or cell reads will land on the wrong column.
    ''' </summary>
    Public Const posColumnaSampleName As Integer = 1

    ''' <summary>
    ''' Reading tbSample.Rows(r).Cells(posColumnaCt) returns the read-only colCt cell, at index 2.
    ''' </summary>
    Public Const posColumnaCt As Integer = 2

    Public Const posColumnaAverage As Integer = 3

    ''' <summary>
    ''' Index 4 is the colType combo column, so values written through it must be among that
    ''' column's items.
    ''' </summary>
    Public Const posColumnaType As Integer = 4

    ''' <summary>
    ''' Index 5 is the user-editable quantity, while indices 6 and 7 hold the read-only average and
    ''' SD next to it.
    ''' </summary>
    Public Const posColumnaQuantity As Integer = 5

    Public Const posColumnaQuantityAverage As Integer = 6

    Public Const posColumnaQuantityStandardDeviation As Integer = 7

    ''' <summary>
    ''' Index 8 lines up with the colAritmeticalAverageQuantity field.
    ''' </summary>
    Public Const posColumnaAritmeticalAverageCtSelectedControl As Integer = 8

    Public Const posColumnaNormalizedQuantity As Integer = 9

    Public Const posColumnaNormalizedQuantityStandardDeviation As Integer = 10

    ''' <summary>
    ''' Index 11 is the colGroup combo column, whose items start empty.
    ''' </summary>
    Public Const posColumnaGroup As Integer = 11

    ''' <summary>
    ''' Index 12 lines up with colSelect, the checkbox column. Its cell holds a Boolean, not text.
    ''' </summary>
    Public Const posColumnaOmit As Integer = 12

    ''' <summary>
    ''' This is the last index (13), so the data grid is expected to have 14 columns.
    ''' </summary>
    Public Const posColumnaFileImported As Integer = 13

#End Region

    ''' <summary>
    ''' Being a String field, it starts as Nothing rather than text. It pairs with WordFoundAt,
    ''' which starts at 0.
    ''' </summary>
    Private WordToFind As String

    ''' <summary>
    ''' This is an Integer position and starts at 0.
    ''' </summary>
    Private WordFoundAt As Integer

End Class
