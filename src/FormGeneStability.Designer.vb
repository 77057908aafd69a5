<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGeneStability
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Title1 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim Title2 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormGeneStability))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.chartData = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.tbData = New System.Windows.Forms.DataGridView()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.chartData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.chartData)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbData)
        Me.SplitContainer1.Panel2.Margin = New System.Windows.Forms.Padding(0, 0, 20, 0)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(0, 0, 8, 0)
        Me.SplitContainer1.Size = New System.Drawing.Size(742, 412)
        Me.SplitContainer1.SplitterDistance = 345
        Me.SplitContainer1.TabIndex = 0
        '
        'chartData
        '
        ChartArea1.Name = "ChartArea1"
        Me.chartData.ChartAreas.Add(ChartArea1)
        Me.chartData.Dock = System.Windows.Forms.DockStyle.Fill
        Legend1.Name = "Legend1"
        Me.chartData.Legends.Add(Legend1)
        Me.chartData.Location = New System.Drawing.Point(0, 0)
        Me.chartData.Name = "chartData"
        Me.chartData.Size = New System.Drawing.Size(742, 345)
        Me.chartData.TabIndex = 0
        Me.chartData.Text = "Chart1"
        Title1.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Left
        Title1.Name = "Ct"
        Title1.Text = "Ct"
        Title2.Alignment = System.Drawing.ContentAlignment.BottomCenter
        Title2.Docking = System.Windows.Forms.DataVisualization.Charting.Docking.Bottom
        Title2.Name = "Sample Name"
        Title2.Text = "Sample Name"
        Title2.TextOrientation = System.Windows.Forms.DataVisualization.Charting.TextOrientation.Horizontal
        Me.chartData.Titles.Add(Title1)
        Me.chartData.Titles.Add(Title2)
        '
        'tbData
        '
        Me.tbData.AllowUserToAddRows = False
        Me.tbData.AllowUserToDeleteRows = False
        Me.tbData.BackgroundColor = System.Drawing.SystemColors.Control
        Me.tbData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.tbData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbData.Location = New System.Drawing.Point(0, 0)
        Me.tbData.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.tbData.MultiSelect = False
        Me.tbData.Name = "tbData"
        Me.tbData.ReadOnly = True
        Me.tbData.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tbData.Size = New System.Drawing.Size(734, 63)
        Me.tbData.TabIndex = 2
        '
        'FormGeneStability
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 412)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormGeneStability"
        Me.Text = "Control Gene-Stability Measure"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.chartData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tbData As System.Windows.Forms.DataGridView
    Friend WithEvents chartData As System.Windows.Forms.DataVisualization.Charting.Chart
End Class
