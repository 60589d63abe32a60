'-- STAND-IN FOR FLEXRADIO'S FLEXLIB AND THE RADIO BEHIND IT (NO NETWORK).
'-- While connected, a background thread reports the meters about every 10 ms. While in
'-- transmit, the SWR is that of an antenna resonant at the frequencies (MHz) given by
'-- FLEXLIB_STUB_ANTENNA, separated by ';' (14.2 when unset).

Imports System.Threading

Public Class Radio

    Public Sub New(strModel As String, strCallsign As String, strNickname As String, strSerial As String)
        Model = strModel
        Callsign = strCallsign
        Nickname = strNickname
        Serial = strSerial
    End Sub

    Public Property Model As String
    Public Property Callsign As String
    Public Property Nickname As String
    Public Property Serial As String
    Public Property Versions As String = "SmartSDR-MB=3.3.32.8203#FPGA-MB=0.0.42.117"
    Public Property Connected As Boolean
    Public Property Mox As Boolean
    Public Property TunePower As Integer = 10
    Public Property ActiveSlice As Slice
    Public Property TransmitSlice As Slice

    Public ReadOnly Property SliceList As New List(Of Slice)
    Public ReadOnly Property MemoryList As New List(Of Memory)

    Public Event SliceAdded(ByVal slc As Slice)
    Public Event SliceRemoved(ByVal slc As Slice)
    Public Event MemoryAdded(ByVal m As Memory)
    Public Event MemoryRemoved(ByVal m As Memory)
    Public Event SWRDataReady(ByVal swr As Single)
    Public Event PATempDataReady(ByVal temp As Single)
    Public Event VoltsDataReady(ByVal volts As Single)

    Private propTXTune As Boolean
    Private cwxRadio As CWX
    Private thrMeters As Thread

    '-- TUNE CARRIER: TRANSMITS WHILE ON
    Public Property TXTune As Boolean
        Get
            Return propTXTune
        End Get
        Set(value As Boolean)
            propTXTune = value
            Mox = value
        End Set
    End Property

    ''' <summary>
    ''' In this stub, connecting always succeeds without any network. When there is no slice yet, it
    ''' adds one at 14.1 MHz as the active and transmit slice. FlexLib's Connect has to reach a
    ''' radio.
    ''' </summary>
    Public Function Connect() As Boolean
        Connected = True

        If (SliceList.Count = 0) Then
            Dim s As New Slice(0)
            s.IsTransmitSlice = True
            SliceList.Add(s)
            ActiveSlice = s
            TransmitSlice = s
            RaiseEvent SliceAdded(s)
        End If

        If (IsNothing(thrMeters) OrElse Not thrMeters.IsAlive) Then
            thrMeters = New Thread(AddressOf ReportMeters)
            thrMeters.IsBackground = True
            thrMeters.Start()
        End If

        Return True
    End Function

    Public Function GetCWX() As CWX
        If IsNothing(cwxRadio) Then cwxRadio = New CWX(Me)
        Return cwxRadio
    End Function

    Public Function FindMemoryByIndex(ByVal index As Integer) As Memory
        SyncLock MemoryList
            Return MemoryList.Find(Function(m) m.Index = index)
        End SyncLock
    End Function

    '-- GIVES THE MEMORY THE NEXT FREE INDEX AND STORES IT
    Friend Sub AddMemory(ByVal m As Memory)
        SyncLock MemoryList
            Dim i As Integer = 0
            While (MemoryList.Exists(Function(x) x.Index = i))
                i += 1
            End While
            m.Index = i
            MemoryList.Add(m)
        End SyncLock
        RaiseEvent MemoryAdded(m)
    End Sub

    Friend Sub RemoveMemory(ByVal m As Memory)
        SyncLock MemoryList
            If Not MemoryList.Remove(m) Then Exit Sub
        End SyncLock
        RaiseEvent MemoryRemoved(m)
    End Sub

    '-- SWR OF THE ANTENNA AT dblFreq (MHz), AGAINST ITS NEAREST RESONANCE
    Private Shared Function AntennaSWR(ByVal dblFreq As Double) As Single
        Dim strAntenna As String = Environment.GetEnvironmentVariable("FLEXLIB_STUB_ANTENNA")
        Dim f0 As Double = 0

        If String.IsNullOrEmpty(strAntenna) Then strAntenna = "14.2"
        For Each strRes As String In Split(strAntenna, ";")
            Dim dblRes As Double = Double.Parse(strRes, Globalization.CultureInfo.InvariantCulture)
            If (f0 = 0 OrElse Math.Abs(dblRes - dblFreq) < Math.Abs(f0 - dblFreq)) Then f0 = dblRes
        Next

        Dim X As Double = 500 * (dblFreq / f0 - f0 / dblFreq)
        Dim G As Double = Math.Abs(X) / Math.Sqrt(100 * 100 + X * X)

        Return CSng((1 + G) / (1 - G))
    End Function

    Private Sub ReportMeters()
        While Connected
            ' The PA temperature, volts and S-meter are fixed values in this stub, while a real
            ' radio reports measured ones.
            RaiseEvent PATempDataReady(If(Mox, 45.0F, 30.0F))
            RaiseEvent VoltsDataReady(13.8F)

            Dim s As Slice = ActiveSlice
            If Not IsNothing(s) Then s.ReportSMeter(-110.0F)

            s = TransmitSlice
            ' The SWR is computed from the antenna formula in AntennaSWR rather than measured.
            If (Mox AndAlso Not IsNothing(s)) Then RaiseEvent SWRDataReady(AntennaSWR(s.Freq))

            Thread.Sleep(10)
        End While
    End Sub

End Class
