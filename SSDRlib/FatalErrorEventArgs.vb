''' <summary>
''' Event data that carries one settable text message to event handlers.
''' </summary>
Public Class FatalErrorEventArgs
    Inherits EventArgs
    Property Message As String
End Class
