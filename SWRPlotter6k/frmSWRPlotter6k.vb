Imports Flex.Smoothlake.FlexLib

Public Class frmSWRPlotter6k

    ''' <summary>
    ''' The readings of each plot (0-4): X is the frequency in MHz, Y the SWR. Nothing when the
    ''' plot is empty.
    ''' </summary>
    Friend PlotData(4) As List(Of PointF)

    ''' <summary>
    ''' The band limits (MHz) of the latest sweep, spanned by the x axis.
    ''' </summary>
    Dim dblAxisLow As Double = 0
    Dim dblAxisHigh As Double = 0

    Private Sub frmSWRPlotter6k_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim ErrMsg As String = ""
        Dim strPosition As String = ""

        ' The data files live in the user's data folder
        Call InitializeProgramInfo()
        SetupFileName = MyDataPath & "Setup.xml"
        BandLimitsFileName = MyDataPath & "BandLimits.txt"

        ' Load the setup and the band limits, each made with its defaults when missing
        If Not LoadSetupFile(SetupFileName, ErrMsg) Then
            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, "ERROR LOADING SETUP FILE!")
        End If
        If Not LoadBandLimitsFile(BandLimitsFileName, dtBandLimits, ErrMsg) Then
            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, "ERROR LOADING BAND LIMITS FILE!")
        End If

        ' Fill the band chooser
        For Each intBand As Integer In BandList
            Me.cboBand.Items.Add(intBand.ToString & "m")
        Next
        Me.cboBand.SelectedIndex = 0
        Call SetITUregion(ITU_Region)

        ' Connect to the radio. SSDRlib has already told the user why when this fails.
        SSDR = New SSDRlib(MyName, MyVersion, New Bitmap(100, 100), "", AutoConnect)
        If Not SSDR.RadioConnected() Then
            Call ExitProgram()
            Exit Sub
        End If
        AddHandler SSDR.FatalError, AddressOf SSDR_FatalError

        Me.Text = MyName & " v" & MyVersion & " -- " & SSDR.CurrentRadioInfo

        ' Restore the window position
        GetDataSetValue(dsSetup, "Setup", "ParameterName", "MainWindowPosition", "ParameterValue", strPosition, "0,0")
        Call SetWindowPosition(StringToPoint(strPosition), Me)

    End Sub

    Private Sub frmSWRPlotter6k_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Save the window position
        SetDataSetValue(dsSetup, "Setup", "ParameterName", "MainWindowPosition", "ParameterValue",
                        Me.Location.X.ToString & "," & Me.Location.Y.ToString)
        SaveXMLdata(SetupFileName, dsSetup)

    End Sub

    Private Sub SSDR_FatalError(ByVal sender As Object, ByVal e As FatalErrorEventArgs)

        ' e.Message may be Nothing
        MsgBox("FATAL ERROR:  " & e.Message, MsgBoxStyle.Critical, MyName)
        Call ExitProgram()

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        Call ClearPlot(Me.udPlotNr.Value - 1, True)

    End Sub

    Private Sub btnPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlot.Click

        Dim ErrMsg As String = ""

        ' no second sweep while this one runs
        Me.tsMain.Enabled = False
        If Not SweepBand(BandList(Me.cboBand.SelectedIndex), Me.udPlotNr.Value - 1, ErrMsg) Then
            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, "ERROR PLOTTING SWR!")
        End If
        Me.tsMain.Enabled = True

    End Sub

    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click

        Dim ErrMsg As String = ""
        Dim dlg As New dlgSetup

        dlg.PowerLevel = PowerLevel
        dlg.NrPoints = NrPoints
        dlg.Delay = Delay
        dlg.ITURegion = ITU_Region
        dlg.AutoConnect = AutoConnect
        dlg.ShowDialog(Me)

        If Not ApplySetup(dlg, ErrMsg) Then
            MsgBox(ErrMsg, MsgBoxStyle.Exclamation, "ERROR SAVING SETUP!")
        End If

    End Sub

    ''' <summary>
    ''' Acts on the closed setup dialog: OK keeps its values and saves both files, Cancel reads the
    ''' band limits again (the grid writes into dtBandLimits), Retry makes both files anew with
    ''' their defaults.
    ''' </summary>
    Friend Function ApplySetup(ByVal dlg As dlgSetup, Optional ByRef ErrMsg As String = "") As Boolean
        Try
            Select Case dlg.DialogResult
                Case DialogResult.OK
                    PowerLevel = dlg.PowerLevel
                    NrPoints = dlg.NrPoints
                    Delay = dlg.Delay
                    ITU_Region = dlg.ITURegion
                    AutoConnect = dlg.AutoConnect
                    If Not SaveXMLdata(SetupFileName, dsSetup, ErrMsg) Then Throw New ApplicationException(ErrMsg)
                    If Not SaveBandLimitsDataTable(BandLimitsFileName, ErrMsg) Then Throw New ApplicationException(ErrMsg)

                Case DialogResult.Cancel
                    If Not LoadBandLimitsFile(BandLimitsFileName, dtBandLimits, ErrMsg) Then Throw New ApplicationException(ErrMsg)

                Case DialogResult.Retry
                    If Not CreateSetupFile(SetupFileName, ErrMsg) _
                        OrElse Not CreateDefaultBandLimitsFile(BandLimitsFileName, ErrMsg) _
                        OrElse Not LoadSetupFile(SetupFileName, ErrMsg) _
                        OrElse Not LoadBandLimitsFile(BandLimitsFileName, dtBandLimits, ErrMsg) Then
                        Throw New ApplicationException(ErrMsg)
                    End If
                    Call SetITUregion(ITU_Region)
                    Call ClearPlot(ALL_PLOTS, True)
            End Select

            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears one plot (0-4), or all of them for ALL_PLOTS.
    ''' </summary>
    Friend Sub ClearPlot(ByVal PlotNr As Integer, ByVal Redraw As Boolean)

        For n As Integer = 0 To Me.PlotData.Length - 1
            If PlotNr = ALL_PLOTS OrElse PlotNr = n Then Me.PlotData(n) = Nothing
        Next

        If Redraw Then Me.picPlot.Refresh()

    End Sub

    Friend Sub SetITUregion(ByVal intRegion As Integer)

        Me.lblRegion.Text = "ITU Region " & intRegion.ToString

    End Sub

    ''' <summary>
    ''' Steps NrPoints frequencies evenly across the band's limits in the current ITU region, both
    ''' limits included, and reads the SWR at each into plot PlotNr (0-4).
    ''' </summary>
    Friend Function SweepBand(ByVal intBand As Integer, ByVal PlotNr As Integer, Optional ByRef ErrMsg As String = "") As Boolean

        Dim TXslice As Slice = Nothing
        Dim intPoints As Integer = NrPoints
        Dim dblLow, dblHigh, dblFreq As Double
        Dim sglSWR As Single
        Dim strSWR As String = ""

        Try
            ' find the band limits
            Dim dRows() As DataRow = dtBandLimits.Select("Region = " & ITU_Region & " AND Band = " & intBand)
            If dRows.Length = 0 Then
                Throw New ApplicationException("No band limits for the " & intBand & "m band in ITU Region " & ITU_Region & "!")
            End If
            dblLow = CDbl(dRows(0)("LowLimit"))
            dblHigh = CDbl(dRows(0)("HighLimit"))

            ' tune on the transmit slice
            If Not SSDR.GetTXSlice(TXslice, ErrMsg) Then Throw New ApplicationException(ErrMsg)
            If Not SSDR.SelectSlice(TXslice.Index, ErrMsg) Then Throw New ApplicationException(ErrMsg)
            SSDR.TunePower = PowerLevel

            ' the new sweep replaces this plot's data
            Me.dblAxisLow = dblLow
            Me.dblAxisHigh = dblHigh
            Me.PlotData(PlotNr) = New List(Of PointF)
            Me.lstSWR.Items.Clear()

            For i As Integer = 0 To intPoints - 1
                dblFreq = dblLow + i * (dblHigh - dblLow) / Math.Max(1, intPoints - 1)
                If Not GetSWR(dblFreq, sglSWR, strSWR, ErrMsg) Then Throw New ApplicationException(ErrMsg)

                Me.lstSWR.Items.Add(strSWR)
                Me.PlotData(PlotNr).Add(New PointF(CSng(dblFreq), sglSWR))
                Me.picPlot.Refresh()
            Next

            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try

    End Function

    Private Sub picPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picPlot.Paint

        Dim g As Graphics = e.Graphics
        Dim rctGraph As New Rectangle(50, 15, Me.picPlot.ClientSize.Width - 70, Me.picPlot.ClientSize.Height - 45)
        Dim dblMaxSWR As Double = MaxSWR
        Dim dblLow As Double = Me.dblAxisLow
        Dim dblHigh As Double = Me.dblAxisHigh

        If rctGraph.Width <= 0 OrElse rctGraph.Height <= 0 Then Exit Sub

        ' SWR 1 at the bottom, MaxSWR (and higher readings) at the top
        Dim YPos = Function(dblSWR As Double) CSng(rctGraph.Bottom - (Math.Min(dblSWR, dblMaxSWR) - 1) / (dblMaxSWR - 1) * rctGraph.Height)
        Dim XPos = Function(dblFreq As Double) CSng(rctGraph.Left + (dblFreq - dblLow) / (dblHigh - dblLow) * rctGraph.Width)

        ' y axis: a grid line at each whole SWR value
        For intSWR As Integer = 1 To CInt(Math.Floor(dblMaxSWR))
            g.DrawLine(Pens.LightGray, rctGraph.Left, YPos(intSWR), rctGraph.Right, YPos(intSWR))
            g.DrawString(intSWR.ToString & ":1", Me.Font, Brushes.Black, 8, YPos(intSWR) - 7)
        Next
        g.DrawRectangle(Pens.Black, rctGraph)

        ' nothing swept yet
        If dblHigh <= dblLow Then Exit Sub

        ' x axis: the band in MHz, in quarters
        For i As Integer = 0 To 4
            Dim dblFreq As Double = dblLow + i * (dblHigh - dblLow) / 4
            g.DrawLine(Pens.LightGray, XPos(dblFreq), rctGraph.Top, XPos(dblFreq), rctGraph.Bottom)
            g.DrawString(dblFreq.ToString("0.000"), Me.Font, Brushes.Black, XPos(dblFreq) - 18, rctGraph.Bottom + 4)
        Next

        ' the plots, each in its own colour
        g.SetClip(rctGraph)
        For n As Integer = 0 To Me.PlotData.Length - 1
            If IsNothing(Me.PlotData(n)) Then Continue For

            Dim pts() As PointF = Me.PlotData(n).Select(Function(p) New PointF(XPos(p.X), YPos(p.Y))).ToArray
            Using pn As New Pen(PlotColor(n), 2)
                If pts.Length > 1 Then g.DrawLines(pn, pts)
                For Each pt As PointF In pts
                    g.DrawEllipse(pn, pt.X - 2, pt.Y - 2, 4, 4)
                Next
            End Using
        Next

    End Sub

End Class
