'-- STAND-IN FOR FLEXRADIO'S FLEXLIB AND THE RADIO BEHIND IT (NO NETWORK).

Public Class Slice

    Public Sub New(ByVal intIndex As Integer)
        Index = intIndex
        Panadapter = New Panadapter
    End Sub

    Public Property Index As Integer
    ''' <summary>
    ''' Setting Freq in this stub only stores it, where FlexLib would tune the radio's slice.
    ''' </summary>
    Public Property Freq As Double = 14.1        'MHz
    Public Property Panadapter As Panadapter
    Public Property IsTransmitSlice As Boolean

    Public Event SMeterDataReady(ByVal level As Single)

    Friend Sub ReportSMeter(ByVal sglLevel As Single)
        RaiseEvent SMeterDataReady(sglLevel)
    End Sub

    Public Overrides Function ToString() As String
        Return Freq.ToString("0.000000", Globalization.CultureInfo.InvariantCulture) & " MHz"
    End Function

End Class

Public Class Panadapter

    Public Property MinBandwidth As Double = 0.005  'MHz
    Public Property MaxBandwidth As Double = 14.0   'MHz

End Class
