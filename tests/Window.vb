Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's main window as a person would: all window work runs on one thread, as in
''' the program, and the dialogs it opens are answered in turn from a timer inside their own
''' modal loops.
''' </summary>
Public Module Window
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly uiThread As Thread = StartUiThread()
    Private ReadOnly pending As New Queue(Of Action(Of Form))
    Private ReadOnly answered As New HashSet(Of Form)
    Private ReadOnly unexpected As New List(Of String)
    Private WithEvents dialogTimer As System.Windows.Forms.Timer

    Private Function StartUiThread() As Thread
        Dim t As New Thread(Sub()
                                For Each job As Action In work.GetConsumingEnumerable()
                                    job()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' Runs a test's body on the window thread and hands back its failure. A dialog that no action
    ''' expects is closed and fails the test, and so does a body that does not end in a minute.
    ''' </summary>
    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Using done As New ManualResetEventSlim
            work.Add(Sub()
                         Try
                             unexpected.Clear()
                             If dialogTimer Is Nothing Then dialogTimer = New System.Windows.Forms.Timer With {.Interval = 20}
                             dialogTimer.Start()
                             body()
                             If unexpected.Count > 0 Then Throw New Exception("Unexpected dialogs: " & String.Join(" | ", unexpected))
                         Catch ex As Exception
                             failure = ex
                         Finally
                             dialogTimer.Stop()
                             pending.Clear()
                             done.Set()
                         End Try
                     End Sub)
            If Not done.Wait(TimeSpan.FromMinutes(1)) Then Throw New TimeoutException("The window thread is stuck: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & If(f.Modal, " modal", "") & If(f.Visible, " visible", "") & If(answered.Contains(f), " answered", ""))) & "; " & pending.Count & " answers left; " & String.Join(" | ", unexpected))
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>The main window, shown and emptied, the way the program starts it.</summary>
    Public Function MainWindow() As Form1
        Dim frm As Form1 = Global.DataAnaysisGeneExpression.My.MyProject.Forms.Form1
        If Not frm.Visible Then frm.Show()
        frm.tbSample.CancelEdit()
        frm.tbSample.CurrentCell = Nothing
        frm.initInterface()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Help > Example data, answered Yes.</summary>
    Public Function WithExample() As Form1
        Dim frm As Form1 = MainWindow()
        Answer(Click("Yes"))
        frm.mnu_helpexample.PerformClick()
        Return frm
    End Function

    ''' <summary>The next dialogs that open are handled by these actions, one each.</summary>
    Public Sub Answer(ByVal ParamArray actions As Action(Of Form)())
        For Each a As Action(Of Form) In actions
            pending.Enqueue(a)
        Next
    End Sub

    Private Sub dialogTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles dialogTimer.Tick
        ' Only the dialog on top is answered: the one a person sees.
        Dim frm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If frm Is Nothing OrElse answered.Contains(frm) Then Return
        answered.Add(frm)
        AddHandler frm.VisibleChanged, AddressOf Hidden
        ' A timer does not tick again inside its own tick, so a fresh one answers the dialogs that
        ' this action opens.
        CType(sender, System.Windows.Forms.Timer).Stop()
        dialogTimer = New System.Windows.Forms.Timer With {.Interval = 20}
        dialogTimer.Start()
        If pending.Count > 0 Then
            Try
                pending.Dequeue()(frm)
            Catch ex As Exception
                unexpected.Add(ex.Message & " in " & Said(frm))
                frm.Close()
            End Try
        Else
            unexpected.Add(Said(frm))
            frm.Close()
        End If
    End Sub

    ''' <summary>A dialog shown again, such as a form's default instance, is answered again.</summary>
    Private Sub Hidden(ByVal sender As Object, ByVal e As EventArgs)
        Dim frm As Form = CType(sender, Form)
        If frm.Visible Then Return
        answered.Remove(frm)
        RemoveHandler frm.VisibleChanged, AddressOf Hidden
    End Sub

    ''' <summary>Presses the button with this caption (access keys aside).</summary>
    Public Function Click(ByVal caption As String, Optional ByVal seen As List(Of String) = Nothing) As Action(Of Form)
        Return Sub(frm)
                   If seen IsNot Nothing Then seen.Add(Said(frm))
                   ' HackMessageBox's own timer writes the captions a moment later, as a person sees them.
                   For i As Integer = 1 To 5
                       Application.DoEvents()
                       Thread.Sleep(10)
                   Next
                   For i As Integer = 1 To 100
                       Dim btn As Button = Controls(frm).OfType(Of Button)().FirstOrDefault(Function(b) String.Equals(b.Text.Replace("&", ""), caption, StringComparison.OrdinalIgnoreCase))
                       If btn IsNot Nothing Then
                           btn.PerformClick()
                           Return
                       End If
                       Application.DoEvents()
                       Thread.Sleep(10)
                   Next
                   Throw New Exception("No button " & caption)
               End Sub
    End Function

    ''' <summary>Types a file name into a file dialog, or a text into an input box, then presses the button.</summary>
    Public Function TypeIn(ByVal text As String, ByVal caption As String) As Action(Of Form)
        Return Sub(frm)
                   Dim box As Control = Controls(frm).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
                   If box Is Nothing Then box = Controls(frm).OfType(Of TextBox)().First()
                   box.Text = text
                   Click(caption)(frm)
               End Sub
    End Function

    ''' <summary>The text a message box shows, with its title.</summary>
    Public Function Said(ByVal frm As Form) As String
        Dim texts = frm.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(frm)))
        Return frm.Text & ": " & String.Join(" ", texts)
    End Function

    Public Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>Raises a control's own event method, such as a grid's OnCellClick, as a click would.</summary>
    Public Sub Raise(ByVal target As Object, ByVal method As String, ByVal args As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {args.GetType()}, Nothing).Invoke(target, {args})
        Application.DoEvents()
    End Sub

    ''' <summary>Validates a cell being edited, as leaving it does.</summary>
    Public Sub Validate(ByVal grid As DataGridView, ByVal cell As DataGridViewCell, Optional ByVal formattedValue As Object = "")
        Dim args As Object = GetType(DataGridViewCellValidatingEventArgs).GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, {GetType(Integer), GetType(Integer), GetType(Object)}, Nothing).Invoke({cell.ColumnIndex, cell.RowIndex, formattedValue})
        Raise(grid, "OnCellValidating", args)
        grid.EndEdit()
    End Sub

    ''' <summary>Shows the assay of this name by a mouse click on its name in the assay grid.</summary>
    Public Sub ShowAssay(ByVal frm As Form1, ByVal assay As String)
        Dim row As DataGridViewRow = frm.tbData.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(0).Value) = assay)
        Dim cell As Drawing.Rectangle = frm.tbData.GetCellDisplayRectangle(0, row.Index, False)
        Dim at As New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)
        Raise(frm.tbData, "OnMouseDown", at)
        Raise(frm.tbData, "OnMouseUp", at)
    End Sub

    ''' <summary>The replicates of a sample in an assay.</summary>
    Public Function Replicates(ByVal assay As String, ByVal sample As String) As List(Of Sample)
        Return CType(CType(HashAssay(assay), Hashtable)(sample), ArrayList).Cast(Of Sample)().ToList()
    End Function
End Module
