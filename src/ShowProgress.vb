Imports System.Threading

'Classe que inicializa uma janela filha que mostra a barra de progresso
Public Class ShowProgress : Implements IDisposable
    ''' <summary>
    ''' The progress form runs on its own STA thread with its own message loop. It keeps painting
    ''' while the owner's thread is busy.
    ''' </summary>
    Private mOwnerHandle As IntPtr, mOwnerRect As Rectangle
    Private mProgress As dlgProgress
    Private mInterlock As ManualResetEvent
    Public Sub New(ByVal owner As Form, ByVal minimo As Integer, ByVal maximo As Integer)
        ' The owner's handle and bounds are read here, on the caller's thread. The other thread
        ' uses only these copies.
        Debug.Assert(owner.Created)
        mOwnerHandle = owner.Handle
        mOwnerRect = owner.Bounds
        mInterlock = New ManualResetEvent(False)
        Dim t As New Thread(DirectCast(Sub() Me.dlgStart(minimo, maximo), ThreadStart))
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        ' Blocks until dlgLoad has run. This way mProgress exists and has a handle before
        ' UpdateProgress or Dispose call Invoke on it.
        mInterlock.WaitOne()
    End Sub
    'Encerra o form
    Public Sub Dispose() Implements IDisposable.Dispose
        ' BeginInvoke returns at once. The form closes later, on its own thread.
        mProgress.BeginInvoke(New MethodInvoker(AddressOf dlgClose))
        mInterlock.Close()
    End Sub
    ' Delegado para atualizar a barra de progresso
    Private Delegate Sub UpdateProgressDelegate(ByVal pct As Integer)
    ' Permite ao caller atualizar barra de progresso
    Public Sub UpdateProgress(ByVal pct As Integer)
        ' Blocks until the value is set. pct must lie between the minimum and maximum passed to
        ' the constructor, or ProgressBar.Value throws.
        mProgress.Invoke(New UpdateProgressDelegate(AddressOf dlgUpdate), pct)
    End Sub
    'Métodos usados para inicializar o Form e atualizar a barra de progresso
    Private Sub dlgStart(ByVal minimo As Integer, ByVal maximo As Integer)
        mProgress = New dlgProgress
        ' Não exibe o form no centro da tela
        mProgress.StartPosition = FormStartPosition.Manual
        mProgress.ShowInTaskbar = False
        mProgress.ProgressBar1.Minimum = minimo
        mProgress.ProgressBar1.Maximum = maximo
        AddHandler mProgress.Load, AddressOf dlgLoad
        AddHandler mProgress.FormClosing, AddressOf dlgClosing
        ' The owner stays disabled while progress shows. dlgClosing re-enables it, on any path
        ' that closes the form.
        EnableWindow(mOwnerHandle, False)
        SetWindowLong(mProgress.Handle, -8, mOwnerHandle)
        ' create a message loop
        Application.Run(mProgress)
    End Sub
    Private Sub dlgLoad(ByVal sender As Object, ByVal e As EventArgs)
        mProgress.Location = New Point(mOwnerRect.Left + (mOwnerRect.Width - mProgress.Width) \ 2, mOwnerRect.Top + (mOwnerRect.Height - mProgress.Height) \ 2)
        mInterlock.Set()
    End Sub
    Private Sub dlgUpdate(ByVal pct As Integer)
        mProgress.ProgressBar1.Value = pct
    End Sub
    Private Sub dlgClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
        EnableWindow(mOwnerHandle, True)
    End Sub
    Private Sub dlgClose()
        mProgress.Close()
        mProgress = Nothing
    End Sub
    'Necessário para colocar a barra de progresso em primeiro plano
    Private Declare Function EnableWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal enabled As Boolean) As Boolean
    Private Declare Function SetWindowLongPtr32 Lib "user32.dll" Alias "SetWindowLongW" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As IntPtr
    Private Declare Function SetWindowLongPtr64 Lib "user32.dll" Alias "SetWindowLongPtrW" (ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As IntPtr

    Public Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As IntPtr) As IntPtr
        If IntPtr.Size = 4 Then
            Return SetWindowLongPtr32(hWnd, nIndex, dwNewLong)
        Else
            Return SetWindowLongPtr64(hWnd, nIndex, dwNewLong)
        End If
    End Function
End Class
