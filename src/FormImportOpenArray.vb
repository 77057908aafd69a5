' Collects OpenArray CSV file paths for import and shows them in an owner-drawn list box. The
' lista table maps a 1-based number to each full path, and contador holds the last number handed
' out, so the list text "n - name" and the table stay in step. Removing a file rebuilds both with
' consecutive numbers. The caller reads lista and estadoimportacion after the form closes, and
' only the confirm button sets that flag to True.
Imports System.IO

Public Class FormImportOpenArray

    ''' <summary>
    ''' Keys are Integer sequence numbers starting at 1, and values are full file paths.
    ''' </summary>
    Public lista As New Hashtable
    Public contador As Integer = 0
    Public estadoimportacion As Boolean = False

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim dlgFile As New OpenFileDialog
        Dim sf As String
        dlgFile.Filter = "OpenArray® Real-Time qPCR Analysis Software (*.csv)|*.csv"
        dlgFile.FilterIndex = 1
        dlgFile.Multiselect = True
        If dlgFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each sf In dlgFile.FileNames
                Dim existe As Boolean = False

                ' A path that exactly matches one already listed is skipped, so picking the same
                ' file twice adds it only once.
                For Each key In lista.Keys
                    Dim path As String = lista(key)
                    If path = sf Then
                        existe = True
                    End If
                Next

                If existe = False Then
                    contador = contador + 1
                    ' Removal later parses this number prefix back out. The name is the text after
                    ' the last backslash, or the whole path if there is no backslash.
                    filesImport.Items.Add(contador & " - " & sf.Substring(sf.LastIndexOf("\") + 1))
                    lista.Add(contador, sf)
                End If


            Next
        End If

        filesImport.Invalidate()
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If filesImport.SelectedIndex > -1 Then
            Dim item As String
            Dim index As String

            item = filesImport.SelectedItem.ToString()

            ' The key is the text before the first hyphen, so "3 - run-a.csv" yields "3" even when
            ' the file name holds hyphens.
            index = Trim(item.Split("-")(0))

            filesImport.Items.Clear()

            lista.Remove(CType(index, Integer))

            'hash table temporal
            Dim temp As New Hashtable


            ' Numbering restarts so the remaining files become 1..n in their old order. For
            ' example, removing 2 from 1, 2, 3 makes the old 3 the new 2.
            contador = 0

            Dim claves As New ArrayList(lista.Keys)
            ' Sorting keeps the original order, since a Hashtable enumerates its keys in no set
            ' order.
            claves.Sort()

            For Each ele As String In claves

                Dim path As String = lista(CType(ele, Integer))
                contador = contador + 1
                temp.Add(contador, path)

                filesImport.Items.Add(contador & " - " & path.Substring(path.LastIndexOf("\") + 1))
            Next
            lista = temp

            Me.Update()
        End If
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Marks the import as confirmed. The other close button leaves the flag False.
        estadoimportacion = True
        Me.Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub FormImportOpenArray_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub filesImport_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles filesImport.DrawItem

        ' Index is -1 when there is no item to paint, such as in an empty list.
        If e.Index = -1 Then Return

        e.DrawBackground()

        'for selected row
        If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
            e.Graphics.FillRectangle(Brushes.LightGreen, e.Bounds)
        Else
            'for non selected row using alternating color
            ' Even rows keep the background painted by DrawBackground.
            If e.Index Mod 2 = 0 Then
            Else
                ' Odd-indexed rows get this tint, which gives alternating row colours.
                Using tint As New SolidBrush(ColorTranslator.FromHtml("#d7e7f0"))
                    e.Graphics.FillRectangle(tint, e.Bounds)
                End Using
            End If
        End If

        'draw the text
        Using brush As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(filesImport.GetItemText(filesImport.Items(e.Index)), e.Font, brush, e.Bounds)
        End Using

        e.DrawFocusRectangle()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim fileData = My.Resources.importfilemodel

        Dim Savedialog As New SaveFileDialog
        Savedialog.Filter = "CSV Comma Separated Value (*.csv)|*.csv|Text Files Comma Separated Value (*.txt)|*.txt"
        Savedialog.FilterIndex = 2
        Savedialog.RestoreDirectory = True
        Try
            If Savedialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Writes the embedded template bytes unchanged to the chosen path, whichever
                ' extension is picked.
                System.IO.File.WriteAllBytes(Savedialog.FileName, fileData)
                MsgBoxUtil.HackMessageBox({"Yes", "No", "Cancel"})
                MsgBox("File imported!", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            MsgBoxUtil.HackMessageBox({"Yes", "No", "Cancel"})
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
