''' <summary>
''' The progress window that ShowProgress runs on its own thread while results are calculated.
''' ShowProgress sets the bar's range and value and closes the window.
''' </summary>
Public Class dlgProgress

End Class
