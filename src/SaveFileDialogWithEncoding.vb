' Shows the Win32 save-file dialog through GetSaveFileName and adds an encoding drop-down to it.
' ShowDialog fills an OPENFILENAME record from the Filter, FileName and DefaultExt properties,
' records the active form's screen and installs HookProc as the dialog hook. On WM_INITDIALOG,
' HookProc centres and enlarges the dialog and creates the label and combo. When the file is
' confirmed it reads the chosen row into m_EncodingType, and on WM_DESTROY it destroys both
' controls. After a successful call, FileName and EncodingType hold the user's choices.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Text
Imports System.Windows.Forms

Public Class SaveFileDialogWithEncoding
    ''' <summary>
    ''' Handles of the label and combo created in HookProc; they stay zero until WM_INITDIALOG runs,
    ''' and WM_DESTROY destroys only the ones that are non-zero.
    ''' </summary>
    Private m_LabelHandle As Integer = 0
    Private m_ComboHandle As Integer = 0
    Private m_Filter As String = ""
    Private m_DefaultExt As String = ""
    Private m_FileName As String = ""
    ''' <summary>
    ''' Used in both directions: its numeric value picks the initial combo row, and the confirmed
    ''' row index is cast back into it, so the enum's values must match the order of the four
    ''' strings added in HookProc.
    ''' </summary>
    Private m_EncodingType As EncodingType
    ''' <summary>
    ''' Set by ShowDialog before the dialog opens; HookProc reads its Bounds to centre the dialog,
    ''' so the assignment must come before GetSaveFileName is called.
    ''' </summary>
    Private m_ActiveScreen As Screen

#Region "Structures used in Windows API declarations"

    ''' <summary>
    ''' Laid out sequentially for GetSaveFileName; the last three Integer fields make up the 12
    ''' bytes that ShowDialog subtracts from lStructSize on platforms other than Win32NT.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure OPENFILENAME
        Public lStructSize As Integer
        Public hwndOwner As IntPtr
        Public hInstance As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public lpstrFilter As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpstrCustomFilter As String
        Public nMaxCustFilter As Integer
        Public nFilterIndex As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public lpstrFile As String
        Public nMaxFile As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public lpstrFileTitle As String
        Public nMaxFileTitle As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public lpstrInitialDir As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpstrTitle As String
        Public Flags As Integer
        Public nFileOffset As Short
        Public nFileExtension As Short
        <MarshalAs(UnmanagedType.LPTStr)> Public lpstrDefExt As String
        Public lCustData As Integer
        Public lpfnHook As OFNHookProcDelegate
        <MarshalAs(UnmanagedType.LPTStr)> Public lpTemplateName As String
        Public pvReserved As Integer
        Public dwReserved As Integer
        Public FlagsEx As Integer
    End Structure

    ''' <summary>
    ''' Signature HookProc must match; the dialog calls it with the child dialog handle, the message
    ''' and its two parameters.
    ''' </summary>
    Private Delegate Function OFNHookProcDelegate(ByVal hdlg As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    Private Structure POINT
        Public X As Integer
        Public Y As Integer
    End Structure

    ''' <summary>
    ''' Header read from the WM_NOTIFY lParam; only Code is examined.
    ''' </summary>
    Private Structure NMHDR
        Public HwndFrom As Integer
        Public IdFrom As Integer
        Public Code As Integer
    End Structure


#End Region

#Region "API declarations"

    Private Declare Auto Function GetSaveFileName Lib "Comdlg32.dll" (ByRef lpofn As OPENFILENAME) As Boolean

    <DllImport("Comdlg32.dll", EntryPoint:="CommDlgExtendedError")> _
    Private Shared Function CommDlgExtendedError() As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="SetWindowPos")> _
    Private Shared Function SetWindowPos(ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="GetWindowRect")> _
    Private Shared Function GetWindowRect(ByVal hWnd As Integer, ByRef lpRect As RECT) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="GetParent")> _
    Private Shared Function GetParent(ByVal hWnd As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="SetWindowText", CharSet:=CharSet.Auto)> _
    Private Shared Function SetWindowText(ByVal hWnd As Integer, ByVal lpString As String) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage")> _
    Private Shared Function SendMessage(ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)> _
    Private Shared Function SendMessage(ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="DestroyWindow")> _
    Private Shared Function DestroyWindow(ByVal hwnd As Integer) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="GetDlgItem", CharSet:=CharSet.Auto)> _
    Private Shared Function GetDlgItem(ByVal hDlg As Integer, ByVal nIDDlgItem As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="CreateWindowEx", CharSet:=CharSet.Auto)> _
    Private Shared Function CreateWindowEx(ByVal dwExStyle As Integer, ByVal lpClassName As String, ByVal lpWindowName As String, ByVal dwStyle As UInteger, ByVal x As Integer, ByVal y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hWndParent As Integer, ByVal hMenu As Integer, ByVal hInstance As Integer, ByVal lpParam As Integer) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="ScreenToClient")> _
    Private Shared Function ScreenToClient(ByVal hWnd As Integer, ByRef lpPoint As POINT) As Boolean
    End Function

#End Region

#Region "Windows API constants"


    Const OFN_ENABLEHOOK As Integer = &H20
    Const OFN_EXPLORER As Integer = &H80000
    Const OFN_FILEMUSTEXIST As Integer = &H1000
    Const OFN_HIDEREADONLY As Integer = &H4
    Const OFN_CREATEPROMPT As Integer = &H2000
    Const OFN_NOTESTFILECREATE As Integer = &H10000
    Const OFN_OVERWRITEPROMPT As Integer = &H2
    Const OFN_PATHMUSTEXIST As Integer = &H800


    Const SWP_NOSIZE As Integer = &H1
    Const SWP_NOMOVE As Integer = &H2
    Const SWP_NOZORDER As Integer = &H4


    Const WM_INITDIALOG As Integer = &H110
    Const WM_DESTROY As Integer = &H2
    Const WM_SETFONT As Integer = 48
    Const WM_GETFONT As Integer = 49

    Const CBS_DROPDOWNLIST = &H3
    Const CBS_HASSTRINGS = &H200

    Const CB_ADDSTRING = &H143
    Const CB_SETCURSEL = &H14E
    Const CB_GETCURSEL = &H147

    Const WS_VISIBLE As UInteger = &H10000000
    Const WS_CHILD As UInteger = &H40000000
    Const WS_TABSTOP As UInteger = &H10000

    Const CDN_FILEOK As Integer = -606
    Const WM_NOTIFY As Integer = &H4E

#End Region

    ''' <summary>
    ''' Hook procedure for the dialog; it acts on three messages and returns False (zero) for every
    ''' message, so the dialog's default processing still takes place.
    ''' </summary>
    Private Function HookProc(ByVal hdlg As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

        Dim hTempCtrl As Integer, hLabelCtrl As Integer, hComboCtrl As Integer, hFont As Integer
        Dim rctTemp As RECT, rctComboParent As RECT
        Dim pntLoc As POINT, pntCombo As POINT
        Dim rctWorkingArea As Rectangle, hDialog As Integer

        Select Case msg
            Case WM_INITDIALOG

                ' Bounds of the screen holding the active form, as recorded by ShowDialog.
                rctWorkingArea = m_ActiveScreen.Bounds

                ' Centre the dialog on the screen
                Dim lWidth As Integer, lHeight As Integer
                rctComboParent = New RECT
                ' With an Explorer-style hook, hdlg is a child of the visible dialog, so the
                ' parent window is the one that is moved, measured and given the new controls.
                hDialog = GetParent(hdlg)
                GetWindowRect(hDialog, rctComboParent)
                ' Left edge = (screen left + screen right - dialog width) \ 2; for bounds 0 to
                ' 1920 and a 600-wide dialog, (1920 + 0 - 600) \ 2 = 660. The top is found the
                ' same way from the heights.
                lWidth = rctWorkingArea.Right + rctWorkingArea.Left - (rctComboParent.Right - rctComboParent.Left)
                lWidth = lWidth \ 2
                lHeight = rctWorkingArea.Bottom + rctWorkingArea.Top - (rctComboParent.Bottom - rctComboParent.Top)
                lHeight = lHeight \ 2
                ' Moves the dialog to the computed spot, keeps its width and adds 32 to its
                ' height; SWP_NOZORDER leaves its Z order unchanged.
                SetWindowPos(hDialog, 0, lWidth, lHeight, rctComboParent.Right - rctComboParent.Left, rctComboParent.Bottom - rctComboParent.Top + 32, SWP_NOZORDER)

                ' Find the [Save] button.  We'll use it to
                ' align our custom label and combo box
                hTempCtrl = GetDlgItem(hDialog, 1089)

                rctTemp = New RECT
                GetWindowRect(hTempCtrl, rctTemp)
                pntLoc = New POINT
                pntLoc.X = rctTemp.Left
                pntLoc.Y = rctTemp.Bottom
                ' Converts the bottom-left corner of the reference control from screen to dialog
                ' client coordinates, which CreateWindowEx needs for a child window.
                ScreenToClient(hDialog, pntLoc)

                ' Create the label control
                hLabelCtrl = CreateWindowEx(0, _
                                 "STATIC", _
                                 "mylabel", _
                                 WS_VISIBLE Or WS_CHILD, _
                                 pntLoc.X, pntLoc.Y + 12, 200, 100, _
                                 hDialog, 0, 0, 0)
                ' Add the text to the label
                SetWindowText(hLabelCtrl, "&Encoding:")

                ' Determine the [Save] button's current font
                hFont = SendMessage(hTempCtrl, WM_GETFONT, 0, 0)

                ' Set the label to the same font as the [Save] button.
                SendMessage(hLabelCtrl, WM_SETFONT, hFont, 0)

                ' Find the [File Type] combo box.  We'll use
                ' it to align our custom combo box
                hTempCtrl = GetDlgItem(hDialog, 1136)

                ' Measures the second reference control; its bottom-left corner places the combo
                ' and its top-right corner supplies the combo's right edge.
                rctTemp = New RECT
                GetWindowRect(hTempCtrl, rctTemp)
                pntLoc = New POINT
                pntLoc.X = rctTemp.Left
                pntLoc.Y = rctTemp.Bottom
                ScreenToClient(hDialog, pntLoc)
                pntCombo = New POINT
                pntCombo.X = rctTemp.Right
                pntCombo.Y = rctTemp.Top
                ScreenToClient(hDialog, pntCombo)

                ' The combo starts 8 pixels below the reference control and spans the same width
                ' (right X minus left X); the height of 100 covers the dropped-down list as well.
                hComboCtrl = CreateWindowEx(0, _
                               "ComboBox", _
                               "mycombobox", _
                               WS_VISIBLE Or WS_CHILD Or WS_TABSTOP Or CBS_DROPDOWNLIST, _
                               pntLoc.X, pntLoc.Y + 8, _
                               pntCombo.X - pntLoc.X, _
                               100, _
                               hDialog, 0, 0, 0)
                ' Add some text
                SendMessage(hComboCtrl, WM_SETFONT, hFont, 0)
                ' Rows are added in this order, so their indices are 0 to 3 as listed.
                SendMessage(hComboCtrl, CB_ADDSTRING, 0, "UTF-8")
                SendMessage(hComboCtrl, CB_ADDSTRING, 0, "UTF-8 with preamble")
                SendMessage(hComboCtrl, CB_ADDSTRING, 0, "Unicode")
                SendMessage(hComboCtrl, CB_ADDSTRING, 0, "ANSI")
                ' Pre-selects the row whose index equals the numeric value of m_EncodingType.
                SendMessage(hComboCtrl, CB_SETCURSEL, Me.m_EncodingType, 0)

                ' Save off our window handles so we can remove
                ' the controls later
                m_LabelHandle = hLabelCtrl
                m_ComboHandle = hComboCtrl

            Case WM_DESTROY

                ' Make sure to manually destroy the custom controls we
                ' manually added in the WM_INITDIALOG handler
                If (m_ComboHandle <> 0) Then
                    ' These controls were created by this hook rather than by the dialog, so they
                    ' are destroyed here when the dialog closes.
                    DestroyWindow(m_ComboHandle)
                End If
                If (m_LabelHandle <> 0) Then
                    DestroyWindow(m_LabelHandle)
                End If

            Case WM_NOTIFY

                ' Find the encoding type that was selected
                Dim p As IntPtr
                ' lParam carries a pointer to the notification header; it is copied into an NMHDR
                ' so its code can be read.
                p = New IntPtr(lParam)
                Dim hdr As NMHDR = CType(Marshal.PtrToStructure(p, GetType(NMHDR)), NMHDR)

                ' CDN_FILEOK arrives when the user confirms a file name, so the combo's row is
                ' read only then; if the dialog is cancelled, m_EncodingType keeps its earlier
                ' value.
                If (hdr.Code = CDN_FILEOK) Then
                    m_EncodingType = CType(SendMessage(m_ComboHandle, CB_GETCURSEL, 0, 0), EncodingType)
                End If
        End Select
        Return False
    End Function

    ' Our properties
    Public Property DefaultExt() As String
        Get
            Return (m_DefaultExt)
        End Get
        Set(ByVal Value As String)
            m_DefaultExt = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the pipe-separated form, e.g. "Text|*.txt|All|*.*"; ShowDialog converts it to the
    ''' null-separated list the API expects.
    ''' </summary>
    Public Property Filter() As String
        Get
            Return (m_Filter)
        End Get
        Set(ByVal Value As String)
            m_Filter = Value
        End Set
    End Property
    ''' <summary>
    ''' Before ShowDialog it seeds the name shown in the dialog; after an OK result it holds the
    ''' path returned in the file buffer.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return (m_FileName)
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property
    ''' <summary>
    ''' Its value before ShowDialog picks the initially selected row; after an OK result it holds
    ''' the row confirmed in the combo.
    ''' </summary>
    Public Property EncodingType() As EncodingType
        Get
            Return (m_EncodingType)
        End Get
        Set(ByVal Value As EncodingType)
            m_EncodingType = Value
        End Set
    End Property

    ' Our function
    Public Function ShowDialog() As DialogResult
        Dim dlgSave As OPENFILENAME
        Dim iResult As Integer

        ' Set up the various fields that we want to display
        dlgSave = New OPENFILENAME

        ' Size is taken from the managed layout; it is reduced by 12 below on platforms other than
        ' Win32NT.
        dlgSave.lStructSize = Marshal.SizeOf(dlgSave)
        ' Pipes become null characters and one more is appended, so "Text|*.txt" becomes Text,
        ' null, *.txt, null, and the terminator added by marshalling ends the list with two nulls.
        dlgSave.lpstrFilter = m_Filter.Replace("|"c, ControlChars.NullChar) & ControlChars.NullChar
        ' Padding with 512 spaces gives the dialog a writable buffer; nMaxFile is the padded
        ' length, so a 20-character name gives a capacity of 532.
        dlgSave.lpstrFile = m_FileName & New String(" "c, 512)
        dlgSave.nMaxFile = dlgSave.lpstrFile.Length
        ' Same padding scheme for the title buffer, whose starting text is the file name without
        ' its directory.
        dlgSave.lpstrFileTitle = Path.GetFileName(m_FileName) & New String(" "c, 512)
        dlgSave.nMaxFileTitle = dlgSave.lpstrFileTitle.Length
        dlgSave.lpstrTitle = "Save file as"
        dlgSave.lpstrDefExt = m_DefaultExt
        ' Requires an active form: Form.ActiveForm must not be Nothing here, and the same form
        ' decides which screen HookProc centres on.
        dlgSave.hwndOwner = Form.ActiveForm.Handle

        m_ActiveScreen = Screen.FromControl(Form.ActiveForm)

        ' OFN_ENABLEHOOK makes the dialog call lpfnHook, and OFN_EXPLORER gives the Explorer-style
        ' layout the hook code relies on; OFN_OVERWRITEPROMPT asks before replacing an existing
        ' file.
        dlgSave.Flags = OFN_OVERWRITEPROMPT Or OFN_HIDEREADONLY Or OFN_NOTESTFILECREATE Or OFN_PATHMUSTEXIST Or OFN_EXPLORER Or OFN_ENABLEHOOK

        dlgSave.lpfnHook = AddressOf HookProc

        ' Drops the last three Integer fields (12 bytes) from the reported size when the platform
        ' is not Win32NT.
        If (System.Environment.OSVersion.Platform <> PlatformID.Win32NT) Then
            dlgSave.lStructSize = dlgSave.lStructSize - 12
        End If

        ' Show the save-file dialog
        If (GetSaveFileName(dlgSave) = False) Then
            ' The user pressed the Cancel button
            iResult = CommDlgExtendedError()
            ' A False result with an extended error of zero means the user cancelled; any other
            ' code is raised as an ApplicationException carrying that number.
            If (iResult <> 0) Then
                Throw New ApplicationException("Couldn't show file open dialog - " & iResult.ToString)
            End If
            Return (DialogResult.Cancel)
        Else
            ' The user pressed the Save button
            m_FileName = dlgSave.lpstrFile
            'm_EncodingType is set in the hook procedure
            Return (DialogResult.OK)
        End If

    End Function

End Class
