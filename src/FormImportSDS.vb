''' <summary>
''' Builds a numbered list of SDS text files to import, keeping a Hashtable from display number to
''' full path in step with a listbox that shows "number - file name". Adding files skips any path
''' already listed and numbers each new one from contador. Removing a file reads its number back out
''' of the listbox text, then rebuilds both the table and the listbox, renumbered from 1 in
''' ascending key order. estadoimportacion becomes True only when the confirming button closes the
''' form, and both it and lista are public, so they stay readable after closing. The listbox draws
''' its own rows with alternating tints.
''' </summary>
Public Class FormImportSDS

    ''' <summary>
    ''' Keys are Integer display numbers and values are full paths; removal renumbers the keys so
    ''' they run 1..n.
    ''' </summary>
    Public lista As New Hashtable
    ''' <summary>
    ''' Last number handed out, so the next added file gets contador + 1.
    ''' </summary>
    Public contador As Integer = 0
    Public estadoimportacion As Boolean = False

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim OpenFileDialog1 As New OpenFileDialog
        OpenFileDialog1.Filter = "SDS exported file (*.txt)|*.txt"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.Multiselect = True


        ' If the user selected files then add the new ones to the import list
        Dim result As DialogResult = OpenFileDialog1.ShowDialog()
        If (result = DialogResult.OK) Then
            For Each file As String In OpenFileDialog1.FileNames
                Dim existe As Boolean = False
                ' Duplicate check compares exact path strings against every listed entry, so paths
                ' differing only in letter case count as different files.
                For Each key In lista.Keys
                    Dim path As String = lista(key)

                    ' A listed path equal to the selected path counts as a match, so that file is
                    ' skipped.
                    If path = file Then
                        existe = True
                    End If

                Next
                If existe = False Then
                    contador = contador + 1
                    ' Shows only the text after the last backslash; with no backslash, LastIndexOf
                    ' gives -1 and the whole path is shown.
                    Me.filesImport.Items.Add(contador & " - " & file.Substring(file.LastIndexOf("\") + 1))
                    Me.lista.Add(contador, file)
                End If

            Next

        End If
        Me.filesImport.Invalidate()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If Me.filesImport.SelectedIndex > -1 Then

            Dim selected As String = Me.filesImport.SelectedItem.ToString
            ' Takes the text before the first "-", so "3 - a-b.txt" gives "3"; hyphens in the file
            ' name do not matter.
            Dim iselected As String = Trim(selected.Split("-")(0))

            ' Entries are renumbered from 1 in their sorted order; removing 2 of 1, 2, 3 leaves
            ' two entries numbered 1 and 2.
            Me.filesImport.Items.Clear()
            Me.lista.Remove(CInt(iselected))
            Dim newlist As New Hashtable
            contador = 0
            Dim claves As New ArrayList(lista.Keys)
            ' Sorting keeps the surviving files in their previous order, because Hashtable key
            ' enumeration has no guaranteed order.
            claves.Sort()
            For Each key In claves
                Dim path As String = lista(CInt(key))
                contador = contador + 1
                newlist.Add(contador, path)
                Me.filesImport.Items.Add(contador & " - " & path.Substring(path.LastIndexOf("\") + 1))
            Next
            lista = newlist
            Me.Update()
        End If


    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Set before Close so the flag is already True when the form closes; Button4 closes
        ' without setting it.
        estadoimportacion = True
        Me.Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub FormImportSDS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub filesImport_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles filesImport.DrawItem
        ' Index is -1 when there is no item to draw.
        If e.Index = -1 Then Exit Sub
        e.DrawBackground()


        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(Brushes.LightGreen, e.Bounds)
        Else
            ' Even rows keep the background from DrawBackground, odd rows get the blue tint, and
            ' selected rows are always light green.
            If (e.Index Mod 2 = 0) Then
            Else
                Using tint As New SolidBrush(ColorTranslator.FromHtml("#d7e7f0"))
                    e.Graphics.FillRectangle(tint, e.Bounds)
                End Using
            End If
        End If

        Using b As SolidBrush = New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(filesImport.GetItemText(filesImport.Items(e.Index)), e.Font, b, e.Bounds)
        End Using
        e.DrawFocusRectangle()


    End Sub

End Class
