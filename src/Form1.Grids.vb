' Keeps the assay grid (tbData) and its sample grid (tbSample) in step with the assay data held in
' memory. Clicking an assay name rebuilds tbSample from HashAssay, where each assay name maps to a
' Hashtable of control names, each holding an ArrayList of Sample objects, and then refreshes
' averages, chart and labels. Edits in tbSample go back into those Sample objects in
' tbSample_CellValidating, which then calls MagicCell and the update routines so that derived
' values follow each change. Combo choices are committed early by hooking SelectedIndexChanged on
' the editing control when it is shown. Entering a data row cell in tbData empties and disables
' tbSample until an assay name is clicked again.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies an edit of the assay type cell into the AssayProperties entry for that row's assay
    ''' name. The header row (index -1) and all other columns are ignored.
    ''' </summary>
    Private Sub tbData_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tbData.CellValueChanged
        Dim nFila As Integer = e.RowIndex
        Dim nColumna As Integer = e.ColumnIndex
        If (nFila > -1) Then
            Select Case (nColumna)
                Case posColumnaAssayType
                    Dim AssayName As Object = tbData.Rows.Item(nFila).Cells(posColumnaAssayName).Value
                    Dim Type As Object = tbData.Rows.Item(nFila).Cells(posColumnaAssayType).Value
                    ' The row's name cell value is the lookup key, so an entry for that name is
                    ' expected to exist in HashAssayPropierties before a type is chosen.
                    Dim AssayPro As AssayProperties = HashAssayPropierties.Item(AssayName)
                    AssayPro.type = Type
            End Select
        End If
    End Sub

    ''' <summary>
    ''' For any data row cell, starts editing at once so a combo cell opens its list without a
    ''' second click. It also empties and disables tbSample, which is refilled only by a click on
    ''' the assay name column in tbData_CellClick.
    ''' </summary>
    Private Sub tbData_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tbData.CellEnter
        If (e.RowIndex = -1) Then
            Exit Sub
        Else
            ' BeginEdit(True) creates the editing control, which the combo type check below
            ' inspects.
            tbData.BeginEdit(True)
            If (TypeOf tbData.EditingControl Is DataGridViewComboBoxEditingControl) Then
                Dim comboBox1 As DataGridViewComboBoxEditingControl = DirectCast(Me.tbData.EditingControl, DataGridViewComboBoxEditingControl)
                If Not IsNothing(comboBox1) Then
                    comboBox1.DroppedDown = True
                End If
            End If
            tbSample.Enabled = False
            tbSample.Rows.Clear()


        End If
    End Sub

    Private Sub tbData_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles tbData.EditingControlShowing
        Try
            If tbData.CurrentCell.ColumnIndex = posColumnaAssayType Then
                Dim combo As ComboBox = TryCast(e.Control, ComboBox)
                ' The grid reuses one editing control across edits, so the handler is removed
                ' before it is added. This keeps it attached only once rather than once per edit.
                RemoveHandler combo.SelectedIndexChanged, AddressOf cmb_SelectedIndexChanged
                AddHandler combo.SelectedIndexChanged, AddressOf cmb_SelectedIndexChanged
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Writes the chosen item into the current cell while the list is still open. This makes
    ''' tbData_CellValueChanged update the assay properties now instead of when the cell is left.
    ''' </summary>
    Sub cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            tbData.Rows(tbData.CurrentRow.Index).Cells(tbData.CurrentCell.ColumnIndex).Value = CType(sender, ComboBox).SelectedItem
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub tbData_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tbData.CellLeave

        If e.RowIndex > -1 Then
            Dim nFila As Integer = e.RowIndex
            If tbData.CurrentRow.Index = -1 Then
            End If

        End If
    End Sub
    ''' <summary>
    ''' Acts only on a click in the assay name column. It rebuilds tbSample from the clicked assay's
    ''' table of controls, with one row per Sample, then refreshes averages, chart and quantity
    ''' labels.
    ''' </summary>
    Private Sub tbData_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tbData.CellClick
        Select Case (e.ColumnIndex)
            Case posColumnaAssayName
                tbSample.Enabled = True
                tbSample.Rows.Clear()
                If tbData.RowCount > 0 Then
                    ' Both are reset to 0 each time a new assay is loaded.
                    rLineQ = 0
                    rLineX = 0
                    Dim nFila As Integer = tbData.CurrentRow.Index
                    Dim assayName As String = tbData.Rows.Item(nFila).Cells(posColumnaAssayName).Value
                    ' Each key is a control name and each value is the ArrayList of Sample objects
                    ' for that control.
                    Dim hashcontrol As Hashtable = CType(HashAssay.Item(assayName), Hashtable)
                    ' Also runs again after the rows are sorted below.
                    updateCurrentAssayValues(assayName)
                    For Each control As Object In hashcontrol.Keys
                        ' Samples stored under an empty control name get no row.
                        If Not control = "" Then
                            Dim listSample As ArrayList = hashcontrol.Item(control)
                            For Each sample As Sample In listSample
                                tbSample.Rows.Add()
                                Dim nFilaSample As Integer = tbSample.Rows.Count - 1
                                If nFilaSample > -1 Then
                                    tbSample.Rows.Item(nFilaSample).Cells(posColumnaId).Value = sample.Id
                                    tbSample.Rows.Item(nFilaSample).Cells(posColumnaSampleName).Value = control

                                    ' A Ct of 999 is shown as Undetermined. Such a sample is set
                                    ' to Omit in the Sample object as well as in the grid, and its
                                    ' quantity cell is locked.
                                    If sample.Ct = 999 Then
                                        tbSample.Rows.Item(nFilaSample).Cells(posColumnaCt).Value = "Undetermined"
                                        sample.Omit = True
                                        tbSample.Rows.Item(nFilaSample).Cells(posColumnaOmit).Value = sample.Omit
                                        tbSample.Rows.Item(nFilaSample).Cells(posColumnaQuantity).ReadOnly = True

                                    Else
                                        tbSample.Rows.Item(nFilaSample).Cells(posColumnaCt).Value = sample.Ct
                                        tbSample.Rows.Item(nFilaSample).Cells(posColumnaAverage).Value = sample.Average

                                        ' An average of 0 leaves the cell blank instead of showing
                                        ' 0.
                                        If sample.AritmeticalAverageCtSelectedControl <> 0 Then
                                            tbSample.Rows.Item(nFilaSample).Cells(posColumnaAritmeticalAverageCtSelectedControl).Value = sample.AritmeticalAverageCtSelectedControl
                                        End If

                                        'Quantity
                                        If Not sample.Quantity = 0 Then
                                            ' A nonzero quantity is shown as text and stays
                                            ' editable. A quantity of 0 leaves the cell empty and
                                            ' locked, although the type check below can still
                                            ' unlock it.
                                            tbSample.Rows.Item(nFilaSample).Cells(posColumnaQuantity).Value = CStr(sample.Quantity)
                                            tbSample.Rows.Item(nFilaSample).Cells(posColumnaQuantity).ReadOnly = False
                                        Else
                                            tbSample.Rows.Item(nFilaSample).Cells(posColumnaQuantity).ReadOnly = True
                                        End If
                                        tbSample.Rows.Item(nFilaSample).Cells(posColumnaOmit).Value = sample.Omit
                                    End If

                                    Dim CellcomboTypesSample As DataGridViewComboBoxCell = tbSample.Rows(nFilaSample).Cells(posColumnaType)
                                    ' getIndexType gives the sample type's position in the type
                                    ' combo's items. A value of -1 leaves the type cell empty.
                                    ' Index 1 also unlocks the quantity cell, even on an
                                    ' Undetermined row.
                                    Dim indexType As Object = getIndexType(sample.Type)
                                    If indexType > -1 Then
                                        If indexType = 1 Then
                                            tbSample.Rows.Item(nFilaSample).Cells(posColumnaQuantity).ReadOnly = False
                                        End If
                                        tbSample.Rows.Item(nFilaSample).Cells(posColumnaType).Value = CellcomboTypesSample.Items(indexType)
                                    End If

                                    tbSample.Rows.Item(nFilaSample).Cells(posColumnaGroup).Value = sample.group
                                    tbSample.Rows.Item(nFilaSample).Cells(posColumnaFileImported).Value = sample.FileImported

                                End If
                            Next
                        End If
                    Next
                    ' Sorting only changes display order. Later edits find their Sample by the
                    ' row's control name and Id cells, so row positions never need to match the
                    ' model.
                    tbSample.Sort(tbSample.Columns(posColumnaSampleName), System.ComponentModel.ListSortDirection.Ascending)

                    'Updated info average
                    updateCurrentAssayValues(assayName)

                    ' The chart titles are set to Ct and log(Quantity) each time an assay is
                    ' shown. Title indexes 0 and 1 must exist on Chart1.
                    updateChart(Nothing)
                    Chart1.Titles.Item(0).Text = "Ct"
                    Chart1.Titles.Item(1).Text = " log(Quantity)"
                    updateUIAverageQuantity()
                    ' Removes the selection left after filling and sorting, so no sample row looks
                    ' chosen.
                    tbSample.ClearSelection()

                End If
        End Select
    End Sub

    Private Sub tbSample_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbSample.EnabledChanged

    End Sub

    ''' <summary>
    ''' A right click on a sample name cell selects that cell and opens tbSampleContextMenu at the
    ''' pointer. Other cells, and other buttons, do nothing.
    ''' </summary>
    Private Sub tbSample_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tbSample.MouseUp
        If e.Button = MouseButtons.Right Then
            Dim htSampleHitTestInfo As DataGridView.HitTestInfo = tbSample.HitTest(e.X, e.Y)
            If (htSampleHitTestInfo.Type = DataGridViewHitTestType.Cell And htSampleHitTestInfo.ColumnIndex = posColumnaSampleName) Then
                tbSample.Rows(htSampleHitTestInfo.RowIndex).Cells(htSampleHitTestInfo.ColumnIndex).Selected = True
                tbSampleContextMenu.Show(tbSample, New Point(e.X, e.Y))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only the type column starts editing on entry, with its list dropped down, so a single click
    ''' is enough to pick a type.
    ''' </summary>
    Private Sub tbSample_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tbSample.CellEnter
        If (e.RowIndex = -1) Then
            Exit Sub
        Else
            If e.ColumnIndex = posColumnaType Then
                tbSample.BeginEdit(True)
                If TypeOf tbSample.EditingControl Is DataGridViewComboBoxEditingControl Then
                    Dim comboBox1 As DataGridViewComboBoxEditingControl = DirectCast(Me.tbSample.EditingControl, DataGridViewComboBoxEditingControl)
                    If Not IsNothing(comboBox1) Then
                        comboBox1.DroppedDown = True
                    End If
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' For the type column, hooks ComboBox_SelectedIndexChanged, removing it first because the
    ''' editing control is reused. For the group column, only rows typed Unknown are editable. Their
    ''' combo is switched to DropDown so a new group name can be typed.
    ''' </summary>
    Private Sub tbSample_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles tbSample.EditingControlShowing


        If tbSample.CurrentCell.ColumnIndex = posColumnaType Then
            If TypeOf e.Control Is ComboBox Then
                Dim cbo As ComboBox = DirectCast(e.Control, ComboBox)
                If cbo IsNot Nothing Then
                    RemoveHandler cbo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                    AddHandler cbo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                End If

                Select Case (True)
                    Case tbSample.CurrentCell.ColumnIndex = posColumnaSampleName AndAlso TypeOf e.Control Is ComboBox
                        Dim cmb As ComboBox = DirectCast(e.Control, ComboBox)
                        cmb.DropDownStyle = ComboBoxStyle.DropDown
                        cmb = Nothing

                End Select

            End If
        End If

        If tbSample.CurrentCell.ColumnIndex = posColumnaGroup Then
            ' Editability is decided each time editing starts. A row moved away from Unknown
            ' therefore gets a locked group cell on its next edit.
            If tbSample.CurrentRow.Cells(posColumnaType).Value = "Unknown" Then
                tbSample.CurrentRow.Cells(posColumnaGroup).ReadOnly = False
                Dim combo As ComboBox = TryCast(e.Control, ComboBox)
                If combo IsNot Nothing Then
                    If combo.DropDownStyle <> ComboBoxStyle.DropDown Then
                        combo.DropDownStyle = ComboBoxStyle.DropDown
                    End If

                    ' Only the item counts are compared. When they differ, both the column's items
                    ' and the open combo are reloaded from listgroupstr, so the cell value and the
                    ' editor check against the same list.
                    If (Not combo.Items.Count = listgroupstr.Count) Then 'deben tener el mismo número
                        Dim cbc As DataGridViewComboBoxColumn = TryCast(DirectCast(sender, DataGridView).CurrentCell.OwningColumn, DataGridViewComboBoxColumn)
                        cbc.Items.Clear()
                        cbc.Items.AddRange(listgroupstr.ToArray)
                        combo.Items.Clear()
                        combo.Items.AddRange(listgroupstr.ToArray)
                    End If
                End If

            Else
                tbSample.CurrentRow.Cells(posColumnaGroup).ReadOnly = True
            End If

        End If
    End Sub


    ''' <summary>
    ''' Handles only a ConstraintException. The row and the cell get an error marker, and the
    ''' exception is not rethrown. Any other data error keeps the grid's default handling.
    ''' </summary>
    Private Sub tbSample_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles tbSample.DataError
        If e.Context = DataGridViewDataErrorContexts.Commit Then


        End If

        If e.Context = DataGridViewDataErrorContexts.CurrentCellChange Then

        End If

        If e.Context = DataGridViewDataErrorContexts.Parsing Then

        End If

        If e.Context = DataGridViewDataErrorContexts.LeaveControl Then

        End If

        If (TypeOf (e.Exception) Is ConstraintException) Then
            Dim view As DataGridView = CType(sender, DataGridView)
            view.Rows(e.RowIndex).ErrorText = "an error"
            view.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "an error"

            e.ThrowException = False
        End If

    End Sub

    Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim validatingConstructor As System.Reflection.ConstructorInfo
        ' DataGridViewCellValidatingEventArgs has no public constructor, so its (column, row,
        ' formatted value) constructor is found by reflection. This lets a combo selection run the
        ' validating logic at once instead of waiting for the user to leave the cell. The empty
        ' formatted value is harmless because the type column branch reads the combo text.
        validatingConstructor = GetType(DataGridViewCellValidatingEventArgs).GetConstructor(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic, Nothing, New System.Type() {GetType(Integer), GetType(Integer), GetType(Object)}, Nothing)
        Dim validatingArgs As DataGridViewCellValidatingEventArgs

        ' Early validation runs only for the type column. The current row's index is passed, so
        ' the handler works on the row being edited.
        If tbSample.CurrentCell.ColumnIndex = posColumnaType Then

            validatingArgs = validatingConstructor.Invoke(New Object() {posColumnaType, tbSample.CurrentRow.Index, ""})
            tbSample_CellValidating(tbSample, validatingArgs)
        End If


    End Sub

    ''' <summary>
    ''' Pushes each committed type, quantity or group edit into the Sample objects, then refreshes
    ''' the derived values, chart and labels. The grid raises it on leaving a cell, and
    ''' ComboBox_SelectedIndexChanged also calls it directly for the type column.
    ''' </summary>
    Private Sub tbSample_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles tbSample.CellValidating
        Select Case (e.ColumnIndex)
            Case posColumnaType
                If (TypeOf CType(sender, DataGridView).EditingControl Is DataGridViewComboBoxEditingControl) Then
                    Dim cmb As DataGridViewComboBoxEditingControl = DirectCast(CType(sender, DataGridView).EditingControl, DataGridViewComboBoxEditingControl)
                    If Not IsNothing(cmb) Then
                        Dim dgvSample As DataGridView = cmb.EditingControlDataGridView
                        Dim FormattedValue As Object = cmb.Text

                        ' A typed value that is not in the list is added to both the editing combo
                        ' and the column. Assigning it to the cell below then does not raise a
                        ' DataError for an unknown item.
                        If cmb.Items.IndexOf(FormattedValue) = -1 Then
                            cmb.Items.Add(FormattedValue)
                            Dim cbc As DataGridViewComboBoxColumn = DirectCast(dgvSample.Columns.Item(dgvSample.CurrentCell.ColumnIndex), DataGridViewComboBoxColumn)
                            If Not cbc Is Nothing Then
                                cbc.Items.Add(FormattedValue)
                            End If
                        End If

                        dgvSample.CurrentCell.Value = FormattedValue

                        ' The assay comes from tbData's current row. The Sample is found by the
                        ' row's Id and control name cells, because tbSample's order is not the
                        ' model's order.
                        Dim assay As String = tbData.CurrentRow.Cells(posColumnaAssayName).Value
                        Dim idSearch As Integer = CInt(tbSample.Rows(e.RowIndex).Cells(posColumnaId).Value)
                        Dim control As Object = tbSample.Rows(e.RowIndex).Cells(posColumnaSampleName).Value
                        ' setType records the new type by assay and Id. The Select below then
                        ' applies the effects for each type.
                        setType(assay, FormattedValue, idSearch)

                        Select Case (FormattedValue)
                            ' A Standard row gets an editable quantity. A numeric value already in
                            ' the cell is stored on the sample, and a non-numeric one is rejected
                            ' and cleared. MagicCell runs with sample.Quantity in every case, so
                            ' an empty cell passes the quantity stored earlier.
                            Case "Standard"
                                Dim hashcontrol As Object = HashAssay.Item(assay)
                                Dim listSample As Object = hashcontrol.Item(control)
                                Dim id As Object = tbSample.Rows(e.RowIndex).Cells(posColumnaId).Value


                                tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).ReadOnly = False 'Quantity
                                For Each sample As Sample In listSample
                                    If sample.Id = id Then
                                        sample.Type = tbSample.Rows(e.RowIndex).Cells(posColumnaType).Value
                                        If Not CStr(tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).Value) = "" Then
                                            If IsNumeric(tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).Value) Then
                                                sample.Quantity = CDbl(CStr(tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).Value))
                                                sample.Type = tbSample.Rows(e.RowIndex).Cells(posColumnaType).Value
                                            Else
                                                MsgBox("Quantity Cell must be numeric: " & tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).Value)
                                                tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).Value = ""
                                            End If
                                        Else

                                        End If
                                        MagicCell(assay, control, sample.Type, sample.Quantity)


                                    End If
                                Next

                            ' An Unknown row is passed to MagicCell with quantity 0. If its Ct
                            ' cell reads Undetermined, MagicCell is skipped entirely.
                            Case "Unknown"

                                Dim ctSample As String = tbSample.Rows(e.RowIndex).Cells(posColumnaCt).Value
                                If Not ctSample.CompareTo("Undetermined") = 0 Then
                                    MagicCell(assay, control, FormattedValue, 0)
                                End If

                            ' Any other type locks the quantity cell and passes quantity 0 to
                            ' MagicCell.
                            Case Else
                                tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).ReadOnly = True
                                MagicCell(assay, control, FormattedValue, 0)


                        End Select

                        ' Values are recomputed for each name from getSelectedControlList and then
                        ' for the current assay. After that the chart and both average labels are
                        ' redrawn.
                        For Each assayselected As String In getSelectedControlList() 'Lista de assay controls seleccionados
                            updateCurrentAssayValues(assayselected)
                        Next
                        updateCurrentAssayValues(tbData.CurrentRow.Cells(posColumnaAssayName).Value)
                        updateChart(Nothing)

                        updateUIAverage(tbSample.Rows(e.RowIndex).Cells(posColumnaSampleName).Value)
                        updateUIAverageQuantity()

                    End If
                End If


            Case posColumnaQuantity
                ' Quantity edits take effect only on Standard rows. The text box text is copied
                ' into the cell first, because during validation the cell still holds its old
                ' value.
                If tbSample.Rows(e.RowIndex).Cells(posColumnaType).Value = ("Standard") Then
                    If (TypeOf CType(sender, DataGridView).EditingControl Is DataGridViewTextBoxEditingControl) Then
                        Dim textbox As DataGridViewTextBoxEditingControl = DirectCast(CType(sender, DataGridView).EditingControl, DataGridViewTextBoxEditingControl)
                        If Not IsNothing(textbox) Then
                            Dim dgvSample As DataGridView = textbox.EditingControlDataGridView
                            Dim FormattedValue As Object = textbox.Text
                            dgvSample.CurrentCell.Value = FormattedValue
                        End If
                    End If


                    ' Here the assay is read from tbData's first selected cell rather than its
                    ' current row, so the assay name cell must be the selected one.
                    Dim assay As String = tbData.SelectedCells(0).Value
                    Dim control As Object = tbSample.Rows(e.RowIndex).Cells(posColumnaSampleName).Value
                    Dim hashcontrol As Object = HashAssay.Item(assay)
                    Dim listSample As Object = hashcontrol.Item(control)
                    Dim id As Object = tbSample.Rows(e.RowIndex).Cells(posColumnaId).Value
                    Dim valueQuantity As Object = tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).Value

                    tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).ReadOnly = False 'Quantity

                    For Each sample As Sample In listSample
                        If sample.Id = id Then
                            ' Example: typing 2.5 stores Quantity 2.5 and calls MagicCell with
                            ' 2.5. Typing abc shows the message, clears the cell and leaves the
                            ' stored quantity unchanged. An empty cell changes nothing.
                            If Not CStr(valueQuantity) = "" Then
                                If IsNumeric(valueQuantity) Then
                                    sample.Quantity = CDbl(valueQuantity)
                                    MagicCell(assay, control, sample.Type, CDbl(valueQuantity))
                                Else
                                    MsgBox("Quantity Cell must be numeric: " & tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).Value)
                                    tbSample.Rows(e.RowIndex).Cells(posColumnaQuantity).Value = ""
                                End If
                            Else

                            End If

                        End If
                    Next
                End If

                ' The refresh runs after every quantity edit, including on rows that are not
                ' Standard, where nothing was stored.
                updateCurrentAssayValues(tbData.SelectedCells(0).Value)
                updateChart(Nothing)
                updateUIAverage(tbSample.Rows(e.RowIndex).Cells(posColumnaSampleName).Value)
                updateUIAverageQuantity()

            ' A group change applies only to Unknown rows, and it is copied to every sample in every
            ' assay whose control name equals this row's control.
            Case posColumnaGroup
                ' e.FormattedValue holds the typed or chosen group name, which is not yet in the
                ' cell's Value while validation runs.
                Dim FormattedValue As Object = e.FormattedValue
                If True Then 'todo el código SELECT


                    ' Leaves the handler without changing any Sample or cell when the row is not
                    ' Unknown.
                    If Not tbSample.CurrentRow.Cells(posColumnaType).Value = "Unknown" Then
                        Exit Sub
                    End If
                    ' The sample name cell holds the control name used as the match key in
                    ' HashAssay.
                    Dim assayControl As String = tbSample.CurrentRow.Cells(posColumnaSampleName).Value
                    For Each key As String In HashAssay.Keys
                        Dim hashControl As Hashtable = HashAssay.Item(key)
                        For Each control As String In hashControl.Keys
                            If control = assayControl Then
                                For Each sample As Sample In hashControl.Item(control)
                                    sample.group = FormattedValue
                                Next
                            End If
                        Next
                    Next
                    ' Every grid row of the same control is updated as well, not only the edited
                    ' row, so the grid shows the same group as the Sample objects.
                    For Each line As DataGridViewRow In tbSample.Rows
                        If line.Cells(posColumnaSampleName).Value = assayControl Then
                            Dim cboCell As DataGridViewComboBoxCell = CType(line.Cells(posColumnaGroup), DataGridViewComboBoxCell)
                            ' A group typed into the DropDown combo is not yet in the cell's
                            ' items. It is added to listgroupstr and to the column's items, which
                            ' hold that list, so the new value is a valid combo entry. The editing
                            ' combo follows the column's items by its selected item, which a typed
                            ' name is not yet, so it is added and selected there first.
                            If Not cboCell.Items.Contains(e.FormattedValue) Then
                                listgroupstr.Add(e.FormattedValue.ToString)
                                Dim editing As ComboBox = TryCast(tbSample.EditingControl, ComboBox)
                                If editing IsNot Nothing AndAlso editing.SelectedItem Is Nothing Then editing.SelectedIndex = editing.Items.Add(e.FormattedValue)
                                Dim cbc As DataGridViewComboBoxColumn = TryCast(DirectCast(sender, DataGridView).CurrentCell.OwningColumn, DataGridViewComboBoxColumn)
                                cbc.Items.Add(e.FormattedValue.ToString)
                            End If
                            ' Also applies to rows whose items already contained the name, so
                            ' every matching row ends with the same group value.
                            cboCell.Value = e.FormattedValue

                        End If
                    Next

                End If


        End Select


    End Sub

End Class
