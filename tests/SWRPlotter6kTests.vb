Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports SWRPlotter6k

''' <summary>
''' Most tests here start the main window through StartMainWindow and dispose it in a Using block,
''' so shared values such as NrPoints, ITU_Region, dsSetup and dtBandLimits are rebuilt each time
''' from an empty folder rather than carried over from an earlier test.
''' </summary>
Public Class SWRPlotter6kTests

    ''' <summary>
    ''' The main window as the program starts it: the default instance, loaded, with one radio, an
    ''' antenna resonant at 7.15 and 14.2 MHz, and its data files in a new folder.
    ''' </summary>
    Private Function StartMainWindow() As frmSWRPlotter6k
        ' The folder is deleted and made again so that every start finds no setup or band limits
        ' file, and the defaults checked by the tests are written fresh.
        Dim strHome As String = Path.Combine(Path.GetTempPath(), "SWRPlotter6kTests")

        If Directory.Exists(strHome) Then Directory.Delete(strHome, True)
        Directory.CreateDirectory(strHome)
        ' XDG_CONFIG_HOME is set before the window exists so the data files are created under this
        ' temporary folder and not in the user's own settings.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", strHome)
        SetNetwork(FIRST_RADIO, "7.15;14.2")

        ' This is the VB default instance: after a test's Using block disposes it, the next access
        ' through My.Forms makes a new one, which Show then loads.
        Dim frm As frmSWRPlotter6k = SWRPlotter6k.My.MyProject.Forms.frmSWRPlotter6k
        frm.Show()
        Return frm
    End Function

    Private Function SomeReadings() As List(Of PointF)
        Return New List(Of PointF) From {New PointF(14.0F, 1.5F)}
    End Function

    <Fact>
    Public Sub Start_MakesTheDataFilesAndConnects()
        Using frm As frmSWRPlotter6k = StartMainWindow()
            Assert.True(File.Exists(SetupFileName))
            Assert.True(File.Exists(BandLimitsFileName))
            Assert.True(SSDR.RadioConnected())
            Assert.EndsWith(" -- FLEX-6600 - N0CALL - Shack  (s/n 1111-2222)", frm.Text)
            Assert.Equal(11, frm.cboBand.Items.Count)
            Assert.Equal("160m", frm.cboBand.Text)
            Assert.Equal("ITU Region 2", frm.lblRegion.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SetupFile_DefaultsFirst_ThenChangesAreKeptAndReadBack()
        Using frm As frmSWRPlotter6k = StartMainWindow()
            ' These are the defaults written into a new setup file: 10 points, power 5, a delay of
            ' 0.25 and region 2.
            Assert.Equal(10, NrPoints)
            Assert.Equal(5, PowerLevel)
            Assert.Equal(0.25D, Delay)
            Assert.Equal(2, ITU_Region)
            Assert.True(AutoConnect)

            '-- more than 35 points are capped, and the old plots go
            frm.PlotData(0) = SomeReadings()
            ' The value 50 goes in through the property, which stores the cap of 35 instead.
            NrPoints = 50
            Assert.Equal(35, NrPoints)
            Assert.Null(frm.PlotData(0))

            '-- there is no region 4
            ITU_Region = 4
            ' An out-of-range region is ignored and the earlier value 2 stays; a valid region also
            ' updates lblRegion at once.
            Assert.Equal(2, ITU_Region)
            ITU_Region = 3
            Assert.Equal("ITU Region 3", frm.lblRegion.Text)

            Assert.True(SaveXMLdata(SetupFileName, dsSetup))
            ' Clearing dsSetup means the values 35 and 3 below can only come from the file that
            ' was just saved.
            dsSetup = Nothing
            Assert.True(LoadSetupFile(SetupFileName))
            Assert.Equal(35, NrPoints)
            Assert.Equal(3, ITU_Region)

            '-- a setup file made where the decimal mark is a comma reads back there
            Dim ciUser As CultureInfo = Thread.CurrentThread.CurrentCulture
            Try
                Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
                ' With the file gone, loading writes and reads the defaults under German rules,
                ' where a dot is a group separator, so getting 0.25 and not 25 shows the value is
                ' handled without the user's culture.
                File.Delete(SetupFileName)
                Assert.True(LoadSetupFile(SetupFileName))
                Assert.Equal(0.25D, Delay)
            Finally
                ' Restoring the culture in Finally keeps a failed assertion from leaving later
                ' tests on this thread in de-DE.
                Thread.CurrentThread.CurrentCulture = ciUser
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub BandLimits_DefaultFileLoadsWhole_AndAnEditIsSavedAndLoadedAgain()
        Using frm As frmSWRPlotter6k = StartMainWindow()
            Dim dt As DataTable = Nothing

            Assert.Equal("Region,Band,LowLimit,HighLimit", File.ReadLines(BandLimitsFileName).First)
            ' 31 rows hold the limits for all three regions together.
            Assert.Equal(31, dtBandLimits.Rows.Count)
            Dim dr As DataRow = dtBandLimits.Select("Region = 2 AND Band = 20")(0)
            Assert.Equal(14.0, dr("LowLimit"))
            Assert.Equal(14.35, dr("HighLimit"))

            dr("HighLimit") = 14.3
            Assert.True(SaveBandLimitsDataTable(BandLimitsFileName))
            ' Reading into a separate table shows that the 14.3 comes from the saved file and not
            ' from the row edited in memory.
            Assert.True(LoadBandLimitsFile(BandLimitsFileName, dt))
            Assert.Equal(31, dt.Rows.Count)
            Assert.Equal(14.3, dt.Select("Region = 2 AND Band = 20")(0)("HighLimit"))

            '-- the default file reads the same where the decimal mark is a comma
            Dim ciUser As CultureInfo = Thread.CurrentThread.CurrentCulture
            Try
                Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
                ' The deleted file is made again from the defaults, so the region 2, 20m upper
                ' limit must read as 14.35 even with a comma as the decimal mark.
                File.Delete(BandLimitsFileName)
                Assert.True(LoadBandLimitsFile(BandLimitsFileName, dt))
                Assert.Equal(14.35, dt.Select("Region = 2 AND Band = 20")(0)("HighLimit"))
            Finally
                Thread.CurrentThread.CurrentCulture = ciUser
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GetSWR_ReadsAtAResonanceAndFarFromOne()
        Using frm As frmSWRPlotter6k = StartMainWindow()
            Dim sglSWR As Single
            Dim strSWR As String = ""

            ' A short delay only speeds up the readings; the tests do not depend on its length.
            Delay = 0.01D
            Assert.True(SSDR.SelectSlice("A"c))

            Assert.True(GetSWR(7.15, sglSWR, strSWR))
            Assert.InRange(sglSWR, 1.0F, 1.01F)
            ' The frequency is padded to six characters, so 7.150 gets a leading space and 10.100
            ' fills the field.
            Assert.Equal(" 7.150 MHz = 1.00:1", strSWR)
            ' Tune is expected to be off again once a reading is done.
            Assert.False(SSDR.Tune)

            Assert.True(GetSWR(10.1, sglSWR, strSWR))
            Assert.True(sglSWR > 10)
            ' Readings above 10 are written as ">10:1" instead of a number.
            Assert.Equal("10.100 MHz = >10:1", strSWR)
        End Using
    End Sub

    <Fact>
    Public Sub SweepBand_ReadsNrPointsAcrossTheBandIntoTheChosenPlot()
        Using frm As frmSWRPlotter6k = StartMainWindow()
            Delay = 0.01D
            NrPoints = 5
            PowerLevel = 7
            ' Plot 0 is filled first to show that a sweep into plot 2 leaves the other plots
            ' alone.
            frm.PlotData(0) = SomeReadings()

            Assert.True(frm.SweepBand(20, 2))

            Dim readings As List(Of PointF) = frm.PlotData(2)
            ' The 20m band in region 2 runs from 14.0 to 14.35, so five points sit 0.35 / 4 =
            ' 0.0875 MHz apart.
            Assert.Equal({14.0F, 14.0875F, 14.175F, 14.2625F, 14.35F}, readings.Select(Function(p) p.X))
            Assert.Equal(5, frm.lstSWR.Items.Count)
            Assert.Equal("14.000 MHz = ", Left(frm.lstSWR.Items(0), 13))
            ' 14.175 is 0.025 MHz from the resonance at 14.2, while 14.2625 is 0.0625 away, so the
            ' third point should have the lowest SWR.
            Assert.Equal(readings(2).Y, readings.Min(Function(p) p.Y))      'NEAREST TO 14.2
            ' The power level set above is the one used for tuning during the sweep.
            Assert.Equal(7, SSDR.TunePower)
            Assert.NotNull(frm.PlotData(0))
        End Using
    End Sub

    <Fact>
    Public Sub SweepBand_ReportsABandWithoutLimits_AndNoTransmitSlice()
        Using frm As frmSWRPlotter6k = StartMainWindow()
            Dim strMsg As String = ""

            ' Region 2 has no row for the 4m band, so the sweep stops with a message instead of
            ' reading.
            Assert.False(frm.SweepBand(4, 0, strMsg))
            Assert.Equal("No band limits for the 4m band in ITU Region 2!", strMsg)

            SSDR.CurrentRadio.TransmitSlice = Nothing
            Assert.False(frm.SweepBand(20, 0, strMsg))
            Assert.StartsWith("No transmit slice found!", strMsg)
            ' A sweep that fails this way leaves the chosen plot empty.
            Assert.Null(frm.PlotData(0))
        End Using
    End Sub

    <Fact>
    Public Sub ClearPlot_ClearsOnePlotOrAll()
        Using frm As frmSWRPlotter6k = StartMainWindow()
            frm.PlotData(1) = SomeReadings()
            frm.PlotData(3) = SomeReadings()

            frm.ClearPlot(1, True)
            Assert.Null(frm.PlotData(1))
            Assert.NotNull(frm.PlotData(3))

            ' ALL_PLOTS clears every plot in one call instead of a single index.
            frm.ClearPlot(ALL_PLOTS, True)
            Assert.All(frm.PlotData, Sub(p) Assert.Null(p))
        End Using
    End Sub

    <Fact>
    Public Sub SetupDialog_SaveHandsBackItsValuesAndTheGridEdit()
        Using frm As frmSWRPlotter6k = StartMainWindow()
            Dim dt As DataTable = Nothing
            Dim dlg As New dlgSetup With {.PowerLevel = 7, .NrPoints = 12, .Delay = 0.5D, .ITURegion = 1}
            dlg.AutoConnect = False

            dlg.Show()
            ' The grid is filled after the dialog is shown, so the test waits until it has rows
            ' before counting them.
            WaitFor(Function() dlg.dgvBandLimits.Rows.Count > 0)
            ' Each of the 11 bands gets one row, the same count as in cboBand on the main window.
            Assert.Equal(11, dlg.dgvBandLimits.Rows.Count)

            '-- a limit that is no number: Save and another region tell so and keep the dialog as it is
            dlg.dgvBandLimits.Rows(1).Cells(1).Value = "3.5x"
            ' CloseMessageBox returns True only if a box with this caption appeared while the
            ' button click ran.
            Assert.True(CloseMessageBox("ERROR SAVING BAND LIMITS!", Sub() dlg.btnSave.PerformClick()))
            Assert.Equal(DialogResult.None, dlg.DialogResult)
            Assert.True(CloseMessageBox("ERROR SAVING BAND LIMITS!", Sub() dlg.btnRegion3.PerformClick()))
            ' Switching region is refused while a cell holds no number, so the dialog stays on
            ' region 1 and keeps the bad text for the user to correct.
            Assert.Equal(1, dlg.ITURegion)
            Assert.Equal("3.5x", dlg.dgvBandLimits.Rows(1).Cells(1).Value)
            dlg.dgvBandLimits.Rows(1).Cells(1).Value = "3.500"

            dlg.dgvBandLimits.Rows(0).Cells(1).Value = "1.830"
            dlg.udPower.Value = 8
            dlg.btnSave.PerformClick()

            Assert.Equal(DialogResult.OK, dlg.DialogResult)
            ' For an OK result, ApplySetup copies the dialog's values into the program settings
            ' and stores the edited grid in dtBandLimits and in the band limits file.
            Assert.True(frm.ApplySetup(dlg))
            Assert.Equal(8, PowerLevel)
            Assert.Equal(12, NrPoints)
            Assert.Equal(0.5D, Delay)
            Assert.Equal(1, ITU_Region)
            Assert.False(AutoConnect)
            Assert.Equal(1.83, dtBandLimits.Select("Region = 1 AND Band = 160")(0)("LowLimit"))
            Assert.True(LoadBandLimitsFile(BandLimitsFileName, dt))
            ' Reading the file again shows that 1.830 from the grid was saved as the number 1.83.
            Assert.Equal(1.83, dt.Select("Region = 1 AND Band = 160")(0)("LowLimit"))
        End Using
    End Sub

    <Fact>
    Public Sub Common_CaseTests_PeriodStrings_AndTheCSVFileIsLetGo()
        ' This test needs no main window, so it uses its own file in the temporary folder.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "SWRPlotter6kTests.csv")
        Dim strHeader() As String = Nothing
        Dim lstRows As New List(Of String())

        Assert.True(IsLowerCase("a"))
        Assert.False(IsLowerCase("A"))
        Assert.True(IsUpperCase("A"))
        Assert.False(IsUpperCase("a"))

        ' Each result is an offset from OLE date zero; units may come in any order, in any case,
        ' separated by "|", spaces or nothing, with "m" meaning minutes.
        Assert.Equal(Date.FromOADate(0).AddDays(2).AddHours(3), GetTimeFromString("2 days|3 hours"))
        Assert.Equal(Date.FromOADate(0).AddYears(1).AddMonths(2), GetTimeFromString("1 Year 2 Months"))
        Assert.Equal(Date.FromOADate(0).AddSeconds(5).AddDays(2), GetTimeFromString("5 seconds 2 days"))
        Assert.Equal(Date.FromOADate(0).AddMinutes(5).AddSeconds(6), GetTimeFromString("5m6s"))

        File.WriteAllText(strFile, "Band,Low" & vbLf & "20,14.0" & vbLf)
        Assert.True(ReadCSVfile(strFile, True, strHeader, lstRows))
        Assert.Equal({"Band", "Low"}, strHeader)
        Assert.Equal({"20", "14.0"}, Assert.Single(lstRows))
        ' Opening with FileShare.None fails if ReadCSVfile still holds the file open, so this line
        ' checks that the handle was released.
        Using fs As New FileStream(strFile, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
        File.Delete(strFile)
    End Sub

    <Fact>
    Public Sub WebSiteIsAvailable_AskedAgainAndAgain_AnswersEachTime()
        ' Binding to port 0 lets the system pick a free port, which is read and released for the
        ' HTTP listener.
        Dim lsnFree As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        lsnFree.Start()
        Dim intPort As Integer = CType(lsnFree.LocalEndpoint, Net.IPEndPoint).Port
        lsnFree.Stop()

        Dim lsnSite As New Net.HttpListener
        lsnSite.Prefixes.Add("http://localhost:" & intPort & "/")
        lsnSite.Start()
        Dim thrSite As New Thread(Sub()
                                      While lsnSite.IsListening
                                          Try
                                              Dim ctx As Net.HttpListenerContext = lsnSite.GetContext()
                                              ' Each answer is a 100000-byte page with its length
                                              ' set, so the client must read a real body.
                                              Dim bytPage() As Byte = New Byte(99999) {}
                                              ctx.Response.ContentLength64 = bytPage.Length
                                              ctx.Response.OutputStream.Write(bytPage, 0, bytPage.Length)
                                              ctx.Response.Close()
                                          Catch ex As Exception
                                          End Try
                                      End While
                                  End Sub) With {.IsBackground = True}
        thrSite.Start()

        '-- an answer left open keeps one of the two connections to the host
        For i As Integer = 1 To 4
            Dim strMsg As String = ""
            ' strMsg is passed as the failure text so a failed check shows the reason
            ' WebSiteIsAvailable gave.
            Assert.True(WebSiteIsAvailable("http://localhost:" & intPort & "/", strMsg), strMsg)
        Next
        lsnSite.Stop()
    End Sub

    <Fact>
    Public Sub SetupDialog_CancelReadsTheLimitsAgain_ResetMakesTheDefaults()
        Using frm As frmSWRPlotter6k = StartMainWindow()
            Dim dlg As New dlgSetup

            dtBandLimits.Select("Region = 2 AND Band = 20")(0)("HighLimit") = 14.3
            dlg.DialogResult = DialogResult.Cancel
            ' Cancel throws away the in-memory edit by reading the limits file again, which brings
            ' back 14.35.
            Assert.True(frm.ApplySetup(dlg))
            Assert.Equal(14.35, dtBandLimits.Select("Region = 2 AND Band = 20")(0)("HighLimit"))

            NrPoints = 20
            ITU_Region = 3
            Assert.True(SaveXMLdata(SetupFileName, dsSetup))
            ' An empty limits file is saved so that Retry below cannot be satisfied by just
            ' reading the files again.
            dtBandLimits.Rows.Clear()
            Assert.True(SaveBandLimitsDataTable(BandLimitsFileName))
            frm.PlotData(0) = SomeReadings()

            dlg.DialogResult = DialogResult.Retry
            ' Retry restores the defaults: 10 points, region 2, all 31 band limit rows, and
            ' cleared plots.
            Assert.True(frm.ApplySetup(dlg))
            Assert.Equal(10, NrPoints)
            Assert.Equal(2, ITU_Region)
            Assert.Equal("ITU Region 2", frm.lblRegion.Text)
            Assert.Equal(31, dtBandLimits.Rows.Count)
            Assert.Null(frm.PlotData(0))
        End Using
    End Sub

End Class
