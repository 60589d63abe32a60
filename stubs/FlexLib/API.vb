'-- STAND-IN FOR FLEXRADIO'S FLEXLIB AND THE RADIO BEHIND IT (NO NETWORK).
'-- The radios "on the network" come from FLEXLIB_STUB_RADIOS: radios separated by ';',
'-- each Model|Callsign|Nickname|Serial. Unset or empty: no radio.

Public Class API

    Public Shared Property ProgramName As String = ""

    Public Shared ReadOnly Property RadioList As New List(Of Radio)

    Public Shared Event RadioAdded(ByVal r As Radio)
    Public Shared Event RadioRemoved(ByVal r As Radio)

    Public Shared Sub Init()
        Dim strRadios As String = Environment.GetEnvironmentVariable("FLEXLIB_STUB_RADIOS")

        For Each r As Radio In RadioList.ToArray
            RadioList.Remove(r)
            RaiseEvent RadioRemoved(r)
        Next

        If String.IsNullOrEmpty(strRadios) Then Exit Sub

        For Each strRadio As String In Split(strRadios, ";")
            Dim strItems() As String = Split(strRadio, "|")
            If (strItems.Length = 4) Then
                Dim r As New Radio(strItems(0), strItems(1), strItems(2), strItems(3))
                RadioList.Add(r)
                RaiseEvent RadioAdded(r)
            End If
        Next
    End Sub

End Class
