'-- STAND-IN FOR FLEXRADIO'S FLEXLIB AND THE RADIO BEHIND IT (NO NETWORK).

Public Enum FMTXOffsetDirection
    Down
    Simplex
    Up
End Enum

Public Enum FMToneMode
    Off
    CTCSS_TX
End Enum

Public Class Memory

    Private rdoOwner As Radio

    Public Sub New(ByVal r As Radio)
        rdoOwner = r
    End Sub

    '-- -1 UNTIL THE RADIO HAS STORED THE MEMORY
    Public Property Index As Integer = -1

    Public Property Owner As String = ""
    Public Property Group As String = ""
    Public Property Freq As Double
    Public Property Name As String = ""
    Public Property Mode As String = ""
    Public Property [Step] As Integer
    Public Property OffsetDirection As FMTXOffsetDirection = FMTXOffsetDirection.Simplex
    Public Property RepeaterOffset As Double
    Public Property ToneMode As FMToneMode = FMToneMode.Off
    Public Property ToneValue As String = ""
    Public Property RFPower As Integer
    Public Property RXFilterLow As Integer
    Public Property RXFilterHigh As Integer
    Public Property SquelchOn As Boolean
    Public Property SquelchLevel As Integer
    Public Property RTTYMark As Integer
    Public Property RTTYShift As Integer
    Public Property DIGLOffset As Integer
    Public Property DIGUOffset As Integer

    ''' <summary>
    ''' In this stub the memory is stored and MemoryAdded is raised at once, on the caller's thread,
    ''' with no exchange with a radio.
    ''' </summary>
    Public Sub RequestMemoryFromRadio()
        rdoOwner.AddMemory(Me)
    End Sub

    Public Sub Remove()
        rdoOwner.RemoveMemory(Me)
    End Sub

End Class
