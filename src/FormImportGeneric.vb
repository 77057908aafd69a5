''' <summary>
''' A dialog that collects CSV or TXT file paths into a numbered list and records whether the user
''' confirmed it. Hashtable lista maps each display number to a full path. The owner-drawn list box
''' filesImport shows that number with the file name. Adding skips paths already listed, and
''' removing rebuilds both lista and the list box so numbers run from 1 without gaps. Another button
''' writes an embedded model file to a chosen location.
''' </summary>
Public Class FormImportGeneric
    ''' <summary>
    ''' Keys are Integer display numbers equal to the leading number of each filesImport item, and
    ''' values are full paths; Button2_Click relies on this to find the entry to remove.
    ''' </summary>
    Public lista As New Hashtable
    ''' <summary>
    ''' Holds the highest key in use, so the next added file gets contador + 1.
    ''' </summary>
    Public contador As Integer = 0
    ''' <summary>
    ''' Only the confirm button sets this True; closing any other way leaves it False.
    ''' </summary>
    Public estadoimportacion As Boolean = False

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim result As DialogResult
        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.Filter = "CSV Comma Separated Value (*.csv)|*.csv|Text Files Comma Separated Value (*.txt)|*.txt"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.Multiselect = True
        result = OpenFileDialog1.ShowDialog()

        If result = Windows.Forms.DialogResult.OK Then
            For Each archivo As String In OpenFileDialog1.FileNames

                Dim existe As Boolean = False
                For Each obj In lista.Keys
                    ' A chosen path is skipped when it is already listed.
                    If CType(lista(obj), String) = archivo Then
                        existe = True
                    End If
                Next

                If Not existe Then
                    contador += 1
                    filesImport.Items.Add(contador & " - " & archivo.Substring(archivo.LastIndexOf("\") + 1))
                    lista.Add(contador, archivo)
                End If
            Next
        End If
        filesImport.Invalidate()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        If filesImport.SelectedIndex > -1 Then
            Dim item As String = filesImport.SelectedItem.ToString
            ' The text before the first "-" is the number, so "12 - my-file.csv" yields "12" even
            ' when the name contains hyphens.
            Dim index As String = Trim(item.Split("-")(0))
            filesImport.Items.Clear()
            lista.Remove(CInt(index))
            Dim temp As New Hashtable
            ' Renumber from 1 in sorted key order so shown numbers and keys stay equal; removing 2
            ' from keys 1, 2, 3 leaves 1, 2, and contador ends at 2 for later additions.
            contador = 0
            Dim claves As New ArrayList(lista.Keys)
            claves.Sort()
            For Each obj In claves
                ' Keys were stored as Integer, so the lookup must use an Integer to match them.
                Dim file As String = lista(CInt(obj))
                contador += 1
                temp.Add(contador, file)
                filesImport.Items.Add(contador & " - " & file.Substring(file.LastIndexOf("\") + 1))
            Next
            lista = temp
            Me.Update()
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        estadoimportacion = True
        Me.Close()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub FormImportGeneric_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    Private Sub filesImport_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles filesImport.DrawItem
        ' DrawItem can fire with index -1, which has no item to draw.
        If e.Index = -1 Then
            Exit Sub
        End If
        e.DrawBackground()
        ' A selected row is light green, an even-index row keeps the default background, and an
        ' odd-index row is tinted, so rows 0 and 2 are plain and row 1 is tinted.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(Brushes.LightGreen, e.Bounds)
        ElseIf e.Index Mod 2 = 0 Then
        Else
            Using tint As New SolidBrush(ColorTranslator.FromHtml("#d7e7f0"))
                e.Graphics.FillRectangle(tint, e.Bounds)
            End Using
        End If
        Using SolidBrushItem As Brush = New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(filesImport.GetItemText(filesImport.Items(e.Index)), e.Font, SolidBrushItem, e.Bounds)
        End Using
        e.DrawFocusRectangle()
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        ' The embedded resource is written byte for byte, with no changes.
        Dim byteArrayImportFile As Byte() = My.Resources.importfilemodel

        Dim saveModelDialog As New SaveFileDialog
        saveModelDialog.Filter = "CSV Comma Separated Value (*.csv)|*.csv|Text Files Comma Separated Value (*.txt)|*.txt"
        ' Preselects the .txt filter, not .csv.
        saveModelDialog.FilterIndex = 2
        saveModelDialog.RestoreDirectory = True

        Try
            If saveModelDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                System.IO.File.WriteAllBytes(saveModelDialog.FileName, byteArrayImportFile)
                Dim buttons(2) As String
                buttons(0) = "Yes"
                buttons(1) = "No"
                buttons(2) = "Cancel"
                MsgBoxUtil.HackMessageBox(buttons)
                MsgBox("File imported!", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            ' An error from the dialog or the write shows the exception message instead of the
            ' success notice.
            Dim buttons(2) As String
            buttons(0) = "Yes"
            buttons(1) = "No"
            buttons(2) = "Cancel"
            MsgBoxUtil.HackMessageBox(buttons)
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
