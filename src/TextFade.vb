' Fades a Label's text color from its starting fore color to its background color in a fixed
' number of timer steps, after an initial delay. The constructor records the label and both
' colors. StartFade works out per-channel increments and arms the Windows Forms timer with the
' delay. The first Tick switches the interval to StepTime. Each later tick moves the fore color
' one step, and the last tick copies the back color and stops the timer. Steps, FadeTime and
' InitialDelay only accept changes while stopped.
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms
Imports System.Windows.Forms.Timer
Imports System.Drawing.Color

Public Class TextFade
    Private WithEvents _FadeTimer As New Windows.Forms.Timer
    ''' <summary>
    ''' Counts completed steps. A value of zero marks that the initial delay has not yet elapsed.
    ''' </summary>
    Private _FadeCount As UInt16 = 0US
    Private _FadedControl As Windows.Forms.Label
    Private _RedMultiplier As Single
    Private _GreenMultiplier As Single
    Private _BlueMultiplier As Single
    Private _OriginalBackColor As Color
    Private _OriginalForeColor As Color
    Private _FadeSteps As UInt16 = 10US
    Private _FadeTime As UInt16 = 1000US
    ''' <summary>
    ''' Milliseconds before the first step; the default is one minute.
    ''' </summary>
    Private _InitialDelay As Int32 = 60000

    '########DECLARE PROPERTIES
    Public ReadOnly Property FadeCount() As UInt16
        Get
            Return _FadeCount
        End Get
    End Property
    Public ReadOnly Property FadedControl() As Windows.Forms.Label
        Get
            Return _FadedControl
        End Get
    End Property

    Public ReadOnly Property RedMultiplier() As Single
        Get
            Return _RedMultiplier
        End Get
    End Property
    Public ReadOnly Property GreenMultiplier() As Single
        Get
            Return _GreenMultiplier
        End Get
    End Property
    Public ReadOnly Property BlueMultiplier() As Single
        Get
            Return _BlueMultiplier
        End Get
    End Property
    Public ReadOnly Property OriginalBackColor() As Color
        Get
            Return _OriginalBackColor
        End Get
    End Property
    Public ReadOnly Property OriginalForeColor() As Color
        Get
            Return _OriginalForeColor
        End Get
    End Property
    Public Property Steps() As UInt16
        Get
            Return _FadeSteps
        End Get
        Set(ByVal value As UInt16)
            ' Values of 4 or less, or any change made while running, are silently ignored.
            If (Me.Started = False AndAlso value > 4US) Then
                _FadeSteps = value
            End If
        End Set
    End Property
    Public Property FadeTime() As UInt16
        Get
            Return _FadeTime
        End Get
        Set(ByVal value As UInt16)
            ' FadeTime must exceed Steps times 10, so each step lasts more than 10 ms; with 10
            ' steps it must exceed 100. A later Steps change does not recheck this.
            If (Me.Started = False AndAlso value > (Me.Steps * 10)) Then
                _FadeTime = value
            End If
        End Set
    End Property
    Public ReadOnly Property StepTime() As UInt16
        Get
            ' The quotient is floating point and CInt rounds it; the defaults give 1000 / 10 = 100
            ' ms per step.
            Return CInt(Me.FadeTime / Me.Steps)
        End Get
    End Property
    Public Property InitialDelay() As Int32
        Get
            Return _InitialDelay
        End Get
        Set(ByVal value As Int32)
            If (Me.Started = False AndAlso value > 1000) Then
                _InitialDelay = value
            End If
        End Set
    End Property
    Public ReadOnly Property Started() As Boolean
        Get
            ' Tracks the timer, so Started turns false on its own once the last step disables it.
            Return _FadeTimer.Enabled
        End Get
    End Property
    '########END DECLARE PROPERTIES

    '########DECLARE CONSTRUCTOR
    Public Sub New(ByRef target As Label)
        ' The colors are captured once; each fade interpolates from these, not from the label's
        ' later colors.
        _FadedControl = target
        _OriginalBackColor = target.BackColor
        _OriginalForeColor = target.ForeColor
    End Sub

    '########DECLARE PRIVATE SUBROUTINES
    Private Sub GetMultipliers()
        ' The per-step change can be negative. Fore R 0 with back R 255 and 10 steps gives 25.5.
        _RedMultiplier = CSng(((CSng(Me.OriginalBackColor.R) - CSng(Me.OriginalForeColor.R))) / (CSng(Me.Steps)))
        _GreenMultiplier = CSng(((CSng(Me.OriginalBackColor.G) - CSng(Me.OriginalForeColor.G))) / (CSng(Me.Steps)))
        _BlueMultiplier = CSng(((CSng(Me.OriginalBackColor.B) - CSng(Me.OriginalForeColor.B))) / (CSng(Me.Steps)))
    End Sub

    '########DECLARE PUBLIC SUBROUTINES
    Public Sub StartFade()
        If Me.Started = True Then Exit Sub
        GetMultipliers()
        _FadeCount = 0US
        ' A restarted fade leaves the label at its current color until the delay ends and the
        ' first step redraws it.
        _FadeTimer.Interval = Me.InitialDelay
        _FadeTimer.Enabled = True
    End Sub
    Public Sub StopFade()
        ' Stopping leaves the label at its mid-fade color.
        If Me.Started = False Then Exit Sub
        _FadeTimer.Enabled = False
    End Sub
    Private Sub FadeTimer_Tick() Handles _FadeTimer.Tick
        If _FadeCount = 0US Then _FadeTimer.Interval = Me.StepTime
        _FadeCount += 1US
        ' The last step copies the label's current BackColor exactly, so interpolation rounding
        ' leaves no residue.
        If _FadeCount >= Me.Steps Then
            _FadedControl.ForeColor = _FadedControl.BackColor
            _FadeTimer.Enabled = False
        Else
            ' Three-argument FromArgb gives full alpha. With the 25.5 step, tick 3 gives 76.5,
            ' which CInt rounds to even, 76.
            _FadedControl.ForeColor = Color.FromArgb(CInt(Me.OriginalForeColor.R + (Me.FadeCount * Me.RedMultiplier)), CInt(Me.OriginalForeColor.G + (Me.FadeCount * Me.GreenMultiplier)), CInt(Me.OriginalForeColor.B + (Me.FadeCount * Me.BlueMultiplier)))
        End If
    End Sub

End Class
