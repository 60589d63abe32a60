'-- STAND-IN FOR FLEXRADIO'S FLEXLIB AND THE RADIO BEHIND IT (NO NETWORK).
'-- Queued characters go out one by one at Speed words per minute (a word being five
'-- characters), the first after Delay ms; CharSent gives each one's index.

Imports System.Threading

Public Class CWX

    Private rdoOwner As Radio
    Private strMacros() As String = New String(11) {}
    Private lstQueue As New List(Of Integer)        'INDEXES OF THE CHARACTERS NOT YET SENT
    Private intNextIndex As Integer = 0
    Private blnSending As Boolean = False

    Public Sub New(ByVal r As Radio)
        rdoOwner = r
        For i As Integer = 0 To strMacros.Length - 1
            strMacros(i) = ""
        Next
    End Sub

    Public Property Delay As Integer = 0            'ms
    Public Property Speed As Integer = 20           'wpm

    Public Event CharSent(ByVal index As Integer)

    Public ReadOnly Property Macros As String()
        Get
            Return strMacros
        End Get
    End Property

    Public Function GetMacro(ByVal index As Integer, ByRef macro As String) As Boolean
        If (index < 0 OrElse index >= strMacros.Length) Then Return False
        macro = strMacros(index)
        Return True
    End Function

    Public Function SetMacro(ByVal index As Integer, ByVal macro As String) As Boolean
        If (index < 0 OrElse index >= strMacros.Length) Then Return False
        strMacros(index) = macro
        Return True
    End Function

    '-- RETURNS THE INDEX OF THE TEXT'S FIRST CHARACTER
    Public Function Send(ByVal text As String) As Integer
        Dim intFirst As Integer

        SyncLock lstQueue
            intFirst = intNextIndex
            For i As Integer = 1 To Len(text)
                lstQueue.Add(intNextIndex)
                intNextIndex += 1
            Next

            If Not blnSending Then
                blnSending = True
                Dim thrSend As New Thread(AddressOf SendQueue)
                thrSend.IsBackground = True
                thrSend.Start()
            End If
        End SyncLock

        Return intFirst
    End Function

    Public Function Send(ByVal text As String, ByVal block As Integer) As Integer
        Return Send(text)
    End Function

    Public Function SendMacro(ByVal index As Integer) As Integer
        Dim strMacro As String = ""
        If Not GetMacro(index, strMacro) Then Return -1
        Return Send(strMacro)
    End Function

    Public Sub ClearBuffer()
        SyncLock lstQueue
            lstQueue.Clear()
        End SyncLock
    End Sub

    Public Sub [Erase](ByVal n As Integer)
        SyncLock lstQueue
            lstQueue.RemoveRange(Math.Max(0, lstQueue.Count - n), Math.Min(n, lstQueue.Count))
        End SyncLock
    End Sub

    Public Function getTXFrequency() As Double
        If IsNothing(rdoOwner.TransmitSlice) Then Return 0
        Return rdoOwner.TransmitSlice.Freq
    End Function

    Private Sub SendQueue()
        Dim intIndex As Integer

        Thread.Sleep(Delay)
        Do
            SyncLock lstQueue
                If (lstQueue.Count = 0) Then
                    blnSending = False
                    Exit Do
                End If
                intIndex = lstQueue(0)
                lstQueue.RemoveAt(0)
            End SyncLock

            ' Every character takes the same 12000 \ Speed ms in this stub (600 ms at 20 wpm),
            ' whereas real Morse characters differ in length, so CharSent timing here only
            ' approximates a radio's.
            Thread.Sleep(12000 \ Math.Max(1, Speed))
            RaiseEvent CharSent(intIndex)
        Loop
    End Sub

End Class
