Imports System.Threading

'-- API and the modules hold shared state, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Radios

    Friend Const FIRST_RADIO As String = "FLEX-6600|N0CALL|Shack|1111-2222"
    Friend Const SECOND_RADIO As String = "FLEX-6400|N1CALL|Portable|3333-4444"

    ''' <summary>
    ''' Puts the radios and the antenna on the stand-in's network.
    ''' </summary>
    Friend Sub SetNetwork(ByVal strRadios As String, Optional ByVal strAntenna As String = "14.2")
        Environment.SetEnvironmentVariable("FLEXLIB_STUB_RADIOS", strRadios)
        Environment.SetEnvironmentVariable("FLEXLIB_STUB_ANTENNA", strAntenna)
    End Sub

    ''' <summary>
    ''' SSDRlib as a program makes it, auto-connecting (or connecting to strSerial) with two radios
    ''' on the network.
    ''' </summary>
    Friend Function ConnectSSDR(Optional ByVal strSerial As String = "", Optional ByVal strAntenna As String = "14.2") As SSDRlib
        SetNetwork(FIRST_RADIO & ";" & SECOND_RADIO, strAntenna)
        Return New SSDRlib("Tests", "1.0.0", New Bitmap(50, 50), strSerial, True)
    End Function

    ''' <summary>
    ''' Runs the action as a user would who closes the message box captioned strCaption; tells
    ''' whether that box was shown.
    ''' </summary>
    Friend Function CloseMessageBox(ByVal strCaption As String, ByVal Action As Action) As Boolean
        Dim boolShown As Boolean = False

        Using tmrUser As New Windows.Forms.Timer With {.Interval = 20}
            AddHandler tmrUser.Tick, Sub()
                                         For Each frm As Form In Application.OpenForms
                                             If (frm.Visible AndAlso frm.Text = strCaption) Then
                                                 boolShown = True
                                                 frm.Close()
                                                 Exit For
                                             End If
                                         Next
                                     End Sub
            tmrUser.Start()
            Action()
        End Using

        Return boolShown
    End Function

    ''' <summary>
    ''' Pumps the message loop until the condition holds or the time is up.
    ''' </summary>
    Friend Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal dblSeconds As Double = 5)
        Dim DoneTime As Date = Now.AddSeconds(dblSeconds)
        While Not Condition() AndAlso Now < DoneTime
            Application.DoEvents()
            Thread.Sleep(5)
        End While
    End Sub

End Module
