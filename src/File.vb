' Creates an open-file dialog whose file-type filter offers only .dge files.
Imports System.Windows.Forms

Module File
    Sub DialogFile()
        Dim DIALOG1 As New OpenFileDialog
        DIALOG1.Filter = "DGE Files (*.dge)|*.dge"
        ' FilterIndex counts from 1, so this selects the single filter pair.
        DIALOG1.FilterIndex = 1
    End Sub
End Module
