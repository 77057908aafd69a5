<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCVGene
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCVGene))
        Me.cbo_assay = New System.Windows.Forms.ComboBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lblCvhelp = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tblCV = New System.Windows.Forms.DataGridView()
        Me.tbl_samplename = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbl_ct = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbl_SD = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tbl_cvp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblCV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbo_assay
        '
        Me.cbo_assay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_assay.FormattingEnabled = True
        Me.cbo_assay.Location = New System.Drawing.Point(148, 12)
        Me.cbo_assay.Name = "cbo_assay"
        Me.cbo_assay.Size = New System.Drawing.Size(270, 21)
        Me.cbo_assay.Sorted = True
        Me.cbo_assay.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.SplitContainer1.Panel1.Controls.Add(Me.PictureBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblCvhelp)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cbo_assay)
        Me.SplitContainer1.Panel1MinSize = 100
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tblCV)
        Me.SplitContainer1.Panel2.Padding = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.SplitContainer1.Size = New System.Drawing.Size(610, 392)
        Me.SplitContainer1.SplitterDistance = 100
        Me.SplitContainer1.TabIndex = 3
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.info_button_32
        Me.PictureBox2.Location = New System.Drawing.Point(35, 48)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(25, 29)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'lblCvhelp
        '
        Me.lblCvhelp.AutoEllipsis = True
        Me.lblCvhelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCvhelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblCvhelp.Location = New System.Drawing.Point(66, 47)
        Me.lblCvhelp.Name = "lblCvhelp"
        Me.lblCvhelp.Size = New System.Drawing.Size(494, 41)
        Me.lblCvhelp.TabIndex = 3
        Me.lblCvhelp.Text = resources.GetString("lblCvhelp.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(20, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select assay name:"
        '
        'tblCV
        '
        Me.tblCV.AllowUserToAddRows = False
        Me.tblCV.AllowUserToDeleteRows = False
        Me.tblCV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.tblCV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders
        Me.tblCV.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tblCV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tblCV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.tbl_samplename, Me.tbl_ct, Me.tbl_SD, Me.tbl_cvp})
        Me.tblCV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblCV.Location = New System.Drawing.Point(0, 0)
        Me.tblCV.Name = "tblCV"
        Me.tblCV.ReadOnly = True
        Me.tblCV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.tblCV.Size = New System.Drawing.Size(610, 278)
        Me.tblCV.TabIndex = 2
        '
        'tbl_samplename
        '
        Me.tbl_samplename.HeaderText = "Sample Name"
        Me.tbl_samplename.Name = "tbl_samplename"
        Me.tbl_samplename.ReadOnly = True
        '
        'tbl_ct
        '
        Me.tbl_ct.HeaderText = "Mean"
        Me.tbl_ct.Name = "tbl_ct"
        Me.tbl_ct.ReadOnly = True
        '
        'tbl_SD
        '
        Me.tbl_SD.HeaderText = "SD"
        Me.tbl_SD.Name = "tbl_SD"
        Me.tbl_SD.ReadOnly = True
        '
        'tbl_cvp
        '
        Me.tbl_cvp.HeaderText = "CV [%]"
        Me.tbl_cvp.Name = "tbl_cvp"
        Me.tbl_cvp.ReadOnly = True
        '
        'FormCVGene
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(610, 392)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "FormCVGene"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Coefficient of variation"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblCV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbo_assay As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tblCV As System.Windows.Forms.DataGridView
    Friend WithEvents tbl_samplename As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tbl_ct As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tbl_SD As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tbl_cvp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblCvhelp As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
