Public Class FormImportFluigdim
    Public lista As Hashtable = New Hashtable()
    Public contador As Integer = 0
    ' Contador para indexar los archivos incluidos en la lista
    Public estadoimportacion As Boolean = False
    ' Guarda si se ha pulsado el boton de importar o simplemente se ha pulsado el boton de cerrar 


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim dialog As New OpenFileDialog()
        ' Definicion de filtros para la lista, la idea es meter mas filtros para los diferentes casos de cada maquina
        dialog.Filter = "Csv Files (*.csv)|*.csv"
        dialog.FilterIndex = 1
        ' incuyo multiseleccion de ficheros
        dialog.Multiselect = True

        Dim result As DialogResult = dialog.ShowDialog()
        If (result = DialogResult.OK) Then
            For Each fichero As String In dialog.FileNames
                Dim existe As Boolean = False
                For Each key As Object In lista.Keys
                    Dim path As String = lista.Item(key)
                    ' A file is skipped when its full path is already stored.
                    If path = fichero Then
                        existe = True
                    End If
                Next
                If existe = False Then
                    ' The counter is both the shown number and the key in lista, which lets Remove
                    ' find the full path from the row text.
                    contador = contador + 1
                    ' Del fichero que te propocionan solo el nombre
                    ' C:\users\user\Desktop\file.csv
                    ' Sera file.csv que sera lo que muestre en pantalla el listbox
                    filesImport.Items.Add(contador & " - " & fichero.Substring(fichero.LastIndexOf("\") + 1))
                    ' Me he creado una coleccion de hash donde guardo la ruta completa del fichero
                    lista.Add(contador, fichero)
                End If
            Next
        End If
        filesImport.Invalidate()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Compruebo si hay algo seleccionado para eliminar
        If filesImport.SelectedIndex > -1 Then
            Dim item As String = filesImport.SelectedItem.ToString
            ' The row text has the form "3 - file.csv", so the part before the first "-" trimmed
            ' gives the key 3, even when the file name has dashes of its own.
            Dim cod As String = Trim(item.Split("-")(0))
            filesImport.Items.Clear()
            lista.Remove(CInt(cod))

            Dim newlista As Hashtable = New Hashtable()
            ' Keys are renumbered from 1 in their sorted order so shown numbers and keys stay
            ' contiguous; removing 2 from 1, 2, 3 leaves 1, 2.
            contador = 0
            Dim claves As New ArrayList(lista.Keys)
            claves.Sort()
            For Each key As String In claves
                Dim path As String = lista(CInt(key))
                contador = contador + 1
                newlista.Add(contador, path)
                ' reindexo los ficheros para otra vez pasarlos a la lista
                filesImport.Items.Add(contador & " - " & path.Substring(path.LastIndexOf("\") + 1))
            Next
            lista = newlista

            Me.Update()
        End If

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The caller reads this after the form closes; Close leaves it False.
        estadoimportacion = True
        Me.Close()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()

    End Sub

    Private Sub FormImportFluigdim_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub filesImport_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles filesImport.DrawItem
        ' Index is -1 when there is no item to draw, and Items(-1) would throw.
        If e.Index = -1 Then
            Return
        End If

        e.DrawBackground()
        ' set the background color, depending on whether the item is selected
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            e.Graphics.FillRectangle(Brushes.LightGreen, e.Bounds)
        Else
            ' Even rows keep the default background and odd rows get light blue, giving stripes.
            If (e.Index Mod 2 = 0) Then

            Else
                Using tint As New SolidBrush(ColorTranslator.FromHtml("#d7e7f0"))
                    e.Graphics.FillRectangle(tint, e.Bounds)
                End Using
            End If
        End If

        ' draw the text

        Using brush As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(filesImport.GetItemText(filesImport.Items(e.Index)), e.Font, brush, e.Bounds)
        End Using

        ' draw the focus rectangle
        e.DrawFocusRectangle()
    End Sub


End Class
