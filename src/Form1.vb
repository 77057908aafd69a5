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
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls. If one of these fields is assigned
    ''' a new control, its handlers move to the new instance.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents UtilidadesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitPanelPrincipal As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ArchivoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Chart1 As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents OpenProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbSampleContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RenameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbSample As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbData As System.Windows.Forms.DataGridView
    Friend WithEvents splitTopPanel As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cboxy2 As System.Windows.Forms.ComboBox
    Friend WithEvents cboxy1 As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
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
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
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
    Friend WithEvents colTypeAssay As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents EnhancedToolTip1 As EnhancedToolTip
    Friend WithEvents mnu_helpexample As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoeficientOfVariationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenArrayRealTimeQPCRAnalysisSoftwareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChartsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSampleName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCt As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAverage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantityAverage As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantityStandardDeviation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAritmeticalAverageQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNormalizedQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNormalizedQuantityStandardDeviation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colGroup As System.Windows.Forms.DataGridViewComboBoxColumn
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

    ' Positions of the controls in the sampleTable columns.

    Public Const posColumnaAssayName As Integer = 0

    ''' <summary>
    ''' The sample grid's column fields are declared as AssayName, colTypeAssay and Column2. Only
    ''' the first two have a constant here, so Column2 sits at index 2 with no named position.
    ''' </summary>
    Public Const posColumnaAssayType As Integer = 1

    ' Positions of the controls in the dataTable columns.

    Public Const posColumnaId As Integer = 0

    ''' <summary>
    ''' These indices follow the declaration order of the column fields, from ID (0) to
    ''' colFileImported (13). Inserting, removing or reordering a grid column means shifting every
    ''' index after it, or cell reads will land on the wrong column.
    ''' </summary>
    Public Const posColumnaSampleName As Integer = 1

    Public Const posColumnaCt As Integer = 2

    Public Const posColumnaAverage As Integer = 3

    Public Const posColumnaType As Integer = 4

    Public Const posColumnaQuantity As Integer = 5

    Public Const posColumnaQuantityAverage As Integer = 6

    Public Const posColumnaQuantityStandardDeviation As Integer = 7

    ''' <summary>
    ''' Index 8 lines up with the colAritmeticalAverageQuantity field.
    ''' </summary>
    Public Const posColumnaAritmeticalAverageCtSelectedControl As Integer = 8

    Public Const posColumnaNormalizedQuantity As Integer = 9

    Public Const posColumnaNormalizedQuantityStandardDeviation As Integer = 10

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

    Private WordToFind As String

    ''' <summary>
    ''' This is an Integer position and starts at 0.
    ''' </summary>
    Private WordFoundAt As Integer

End Class
