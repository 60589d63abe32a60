Imports Flex.Smoothlake.FlexLib

Public Class SSDRlibTests

    <Fact>
    Public Sub Connect_AutoConnectsToTheFirstRadio_OrBySerialNumberToAnother()
        ' With AutoConnect on and no serial given, the test expects the first radio in
        ' API.RadioList to be chosen, and the info string to be Model - Callsign - Nickname, then
        ' two spaces and the serial in "(s/n ...)".
        Using ssdr As SSDRlib = ConnectSSDR()
            Assert.True(ssdr.RadioConnected())
            Assert.Equal("FLEX-6600 - N0CALL - Shack  (s/n 1111-2222)", ssdr.CurrentRadioInfo)
            Assert.Equal("FLEX-6600", ssdr.CurrentRadioModel)
        End Using

        ' "3333-4444" is SECOND_RADIO's serial, so index 1 is its position in API.RadioList, after
        ' FIRST_RADIO at 0.
        Using ssdr As SSDRlib = ConnectSSDR("3333-4444")
            Assert.True(ssdr.RadioConnected())
            Assert.Equal(1, ssdr.ConnectedRadioIndex)
            Assert.Equal("FLEX-6400 - N1CALL - Portable  (s/n 3333-4444)", ssdr.CurrentRadioInfo)
        End Using
    End Sub

    <Fact>
    Public Sub NoRadios_RetryThenClose_LeavesTheDialog()
        Dim intShown As Integer = 0
        Dim tmrUser As New Timer With {.Interval = 20}

        ' An empty radio string leaves API.Init with no radio to add, so SSDRlib finds none and
        ' shows its dialog.
        SetNetwork("")
        '-- the user answers each "No Radios Found!" dialog: Retry, then Close
        AddHandler tmrUser.Tick, Sub()
                                     For Each frm As Form In Application.OpenForms
                                         If (TypeOf frm Is SSDRlib AndAlso frm.Visible) Then
                                             intShown += 1
                                             '-- a third dialog: a radio shows up, so a failing run ends
                                             If (intShown > 2) Then SetNetwork(FIRST_RADIO) : API.Init()
                                             ' Controls.Find searches nested controls too (True),
                                             ' and (0) takes the first match, so the test fails
                                             ' with an index error if the dialog has no button of
                                             ' that name.
                                             DirectCast(frm.Controls.Find(If(intShown = 1, "btnRetry", "btnClose"), True)(0), Button).PerformClick()
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        tmrUser.Start()

        Using ssdr As New SSDRlib("Tests", "1.0.0", New Bitmap(50, 50), "", True, 1)
            tmrUser.Stop()
            ' Exactly two dialogs: Retry brings up a second one because the network is still
            ' empty, and Close ends the attempt without a radio.
            Assert.Equal(2, intShown)
            Assert.False(ssdr.RadioConnected())
        End Using
    End Sub

    <Fact>
    Public Sub RadioList_ARadioLeaving_KeepsTheConnectedOneForInfoAndReconnect()
        ' Three radios are on the network, so the one removed below is neither the only radio nor
        ' the connected one.
        SetNetwork(FIRST_RADIO & ";" & SECOND_RADIO & ";" & "FLEX-6700|N2CALL|Club|5555-6666")

        Using ssdr As New SSDRlib("Tests", "1.0.0", New Bitmap(50, 50), "3333-4444", True)
            API.RadioList.RemoveAt(0)
            ssdr.API_RadioRemoved()
            Assert.Equal("FLEX-6400 - N1CALL - Portable  (s/n 3333-4444)", ssdr.CurrentRadioInfo)

            '-- the link drops: the timer connects to the same radio again
            ssdr.CurrentRadio.Connected = False
            Assert.False(ssdr.CheckRadioConnection())
            Assert.Null(ssdr.CurrentRadio)
            WaitFor(Function() ssdr.RadioConnected())
            ' The reconnect must pick the same serial, not the radio now first in the list.
            Assert.Equal("3333-4444", ssdr.CurrentRadio.Serial)
        End Using
    End Sub

    <Fact>
    Public Sub CurrentVersion_IsTheSmartSDRItemCutToThreeParts()
        Using ssdr As SSDRlib = ConnectSSDR()
            ssdr.CurrentRadio.Versions = "PSoC-MBTRX=1.2.3.4#SmartSDR-MB=2.4.9.24#FPGA-MB=0.0.31.1"
            Assert.Equal("2.4.9", ssdr.CurrentVersion)

            ssdr.CurrentRadio.Versions = "FPGA-MB=0.0.31.1"
            Assert.Equal("", ssdr.CurrentVersion)

            ' Without a connection the version is empty even though the item is present.
            ssdr.CurrentRadio.Connected = False
            ssdr.CurrentRadio.Versions = "SmartSDR-MB=2.4.9.24"
            Assert.Equal("", ssdr.CurrentVersion)
        End Using
    End Sub

    <Fact>
    Public Sub Meters_SWRWhileTuning_VoltsByVersion_Temperature()
        Using ssdr As SSDRlib = ConnectSSDR(strAntenna:="14.2")
            WaitFor(Function() ssdr.Temperature > 0 AndAlso ssdr.Volts > 0)
            Assert.Equal(30.0F, ssdr.Temperature)
            Assert.Equal(13.8F, ssdr.Volts)

            '-- volts were reported four times too high before version 1.11.1
            ssdr.CurrentRadio.Versions = "SmartSDR-MB=1.10.16.174"
            WaitFor(Function() ssdr.Volts < 13)
            ' 13.8 / 4 = 3.45, compared to three decimals. Versions from 1.11.1 on, and 1.9.2,
            ' which is older, must give 13.8 and 3.45 again, so the comparison is numeric per part
            ' rather than a string match.
            Assert.Equal(3.45F, ssdr.Volts, 3)
            ssdr.CurrentRadio.Versions = "SmartSDR-MB=1.11.1.0"
            WaitFor(Function() ssdr.Volts > 13)
            Assert.Equal(13.8F, ssdr.Volts)
            ssdr.CurrentRadio.Versions = "SmartSDR-MB=1.9.2.100"
            WaitFor(Function() ssdr.Volts < 13)
            Assert.Equal(3.45F, ssdr.Volts, 3)

            '-- no SWR outside transmit
            ssdr("A"c) = 14.2
            Assert.Equal(0.0F, ssdr.SWR)

            ssdr.TunePower = 10
            ssdr.Tune = True
            Assert.True(ssdr.Tune)
            Assert.True(ssdr.CurrentRadio.Mox)
            Assert.Equal(10, ssdr.TunePower)
            Assert.InRange(ssdr.SWR, 1.0F, 1.01F)
            ssdr.Tune = False
            Assert.False(ssdr.CurrentRadio.Mox)

            ' At 18.1 MHz against resonance 14.2: X = 500 × (1.2746 − 0.7845) ≈ 245, G = 245 /
            ' √(100² + 245²) ≈ 0.926, and SWR = 1.926 / 0.074 ≈ 26, inside 10 to 100.
            ssdr("A"c) = 18.1
            ssdr.Tune = True
            Assert.InRange(ssdr.SWR, 10.0F, 100.0F)
            ssdr.Tune = False
        End Using
    End Sub

    <Fact>
    Public Sub Slices_ListSelectFrequencyAndTheTransmitSliceAfterTheTick()
        Using ssdr As SSDRlib = ConnectSSDR()
            Dim s As Slice = Nothing

            Assert.Equal({"A -- 14.100000 MHz"}, ssdr.ListOfSlices)
            Assert.True(ssdr.SelectSlice("A"c))
            Assert.Same(ssdr.CurrentRadio.SliceList(0), ssdr.CurrentSlice)
            Assert.Same(ssdr.CurrentSlice.Panadapter, ssdr.CurrentPanadapter)

            ssdr("A"c) = 7.05
            Assert.Equal(7.05, ssdr("A"c))
            Assert.Equal(7.05, ssdr.CurrentSlice.Freq)
            ' Reading a slice that does not exist gives 0.0 rather than an error.
            Assert.Equal(0.0, ssdr("B"c))

            Assert.Equal(0, ssdr.TXSliceIndex)
            Assert.Equal("A"c, ssdr.TXSliceName)
            Assert.Equal(0, ssdr.ActiveSliceIndex)
            Assert.Equal("A"c, ssdr.ActiveSliceName)
            Assert.True(ssdr.GetTXSlice(s))
            Assert.Same(ssdr.CurrentSlice, s)
            Assert.True(ssdr.GetActiveSlice(s))
            Assert.Same(ssdr.CurrentSlice, s)

            '-- the timer refreshes TransmitSlice once the slice list has changed
            WaitFor(Function() ssdr.TransmitSlice IsNot Nothing)
            Assert.Same(ssdr.CurrentSlice, ssdr.TransmitSlice)
            ' Once the timer has taken up the change, ListOfSlicesChanged must be false again.
            Assert.False(ssdr.ListOfSlicesChanged)
        End Using
    End Sub

    <Fact>
    Public Sub Slices_ErrorsNameWhatIsMissing()
        Using ssdr As SSDRlib = ConnectSSDR()
            Dim s As Slice = Nothing
            Dim strMsg As String = ""

            ' A letter and an index name the missing slice in the same message form. Only index 0
            ' exists, so "C" and 2 both fail.
            Assert.False(ssdr.SelectSlice("C"c, strMsg))
            Assert.Equal("Slice 'C' not found!", strMsg)
            Assert.False(ssdr.SelectSlice(2, strMsg))
            Assert.Equal("Slice '2' not found!", strMsg)

            ' With TransmitSlice or ActiveSlice cleared on the radio, the lookups fail even though
            ' slice A is still in the list; ActiveSliceIndex then gives −1.
            ssdr.CurrentRadio.TransmitSlice = Nothing
            Assert.False(ssdr.GetTXSlice(s, strMsg))
            Assert.StartsWith("No transmit slice found!", strMsg)

            ssdr.CurrentRadio.ActiveSlice = Nothing
            Assert.False(ssdr.GetActiveSlice(s, strMsg))
            Assert.StartsWith("No active slice found!", strMsg)
            Assert.Equal(-1, ssdr.ActiveSliceIndex)

            ' With the slice list empty, this message is given instead of the transmit-slice one,
            ' and the ByRef slice is left Nothing.
            ssdr.CurrentRadio.SliceList.Clear()
            Assert.False(ssdr.GetTXSlice(s, strMsg))
            Assert.StartsWith("No slices found!", strMsg)
            Assert.Null(s)
            Assert.False(ssdr.SelectSlice("A"c, strMsg))
            Assert.StartsWith("No slices found", strMsg)
        End Using
    End Sub

    <Fact>
    Public Sub Memories_AddSetListRemoveAndClear()
        Using ssdr As SSDRlib = ConnectSSDR()
            Dim mem As Memory = Nothing
            Dim mem2 As Memory = Nothing
            Dim strMsg As String = ""
            Dim intAdded As Integer = 0

            '-- the program tells SSDRlib when the radio has removed a memory
            AddHandler ssdr.MemoryRemoved, Sub() ssdr._memoryremoved = True
            AddHandler ssdr.MemoryAdded, Sub() intAdded += 1

            Assert.True(ssdr.AddMemory(mem))
            Assert.NotNull(mem)
            Assert.Equal(1, intAdded)
            Assert.Empty(ssdr.MemoryList)           'NO FREQUENCY YET

            ' values is only a carrier of properties. Assert.Same below shows SetMemoryProperties
            ' copies them onto mem, the object found by index, and does not store values itself.
            Dim values As New Memory(ssdr.CurrentRadio) With {
                .Name = "Repeater", .Freq = 146.94, .Mode = "FM", .RepeaterOffset = 0.6,
                .OffsetDirection = SSDRlib.OffsetDirectionFromString(SSDRlib.OFFSET_DOWN),
                .ToneMode = SSDRlib.ToneModeFromString(SSDRlib.TONE_TX), .ToneValue = "100.0"}
            Assert.True(ssdr.SetMemoryProperties(mem.Index, values))
            Dim listed As Memory = Assert.Single(ssdr.MemoryList)
            Assert.Same(mem, listed)
            Assert.Equal(146.94, listed.Freq)
            Assert.Equal(FMTXOffsetDirection.Down, listed.OffsetDirection)
            Assert.Equal(FMToneMode.CTCSS_TX, listed.ToneMode)

            ' No memory has index 99, so the call fails and must explain why.
            Assert.False(ssdr.SetMemoryProperties(99, values, strMsg))
            Assert.NotEqual("", strMsg)

            ' mem2 takes index 1 because mem still holds 0.
            Assert.True(ssdr.AddMemory(mem2))
            Assert.NotEqual(mem.Index, mem2.Index)
            Assert.True(ssdr.RemoveMemory(mem))
            Assert.Equal({mem2}, ssdr.CurrentRadio.MemoryList)
            Dim i As Integer = 0
            ' After mem is gone only mem2, index 1, is left, yet passing 0 empties the list, so
            ' this overload is expected to take a position in the list rather than a memory's
            ' Index.
            Assert.True(ssdr.RemoveMemory(i))
            Assert.Empty(ssdr.CurrentRadio.MemoryList)

            Assert.True(ssdr.AddMemory(mem))
            Assert.True(ssdr.AddMemory(mem2))
            Assert.True(ssdr.ClearMemories())
            Assert.Empty(ssdr.CurrentRadio.MemoryList)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveMemory_TimesOutWhenNobodyReportsTheRemoval()
        Using ssdr As SSDRlib = ConnectSSDR()
            Dim mem As Memory = Nothing
            Dim strMsg As String = ""

            ' No MemoryRemoved handler sets _memoryremoved in this test, so RemoveMemory waits for
            ' a report that never comes and must fail with the timeout message.
            Assert.True(ssdr.AddMemory(mem))
            Assert.False(ssdr.RemoveMemory(mem, strMsg))
            Assert.Equal("TIMEOUT ERROR:  RemoveMemory function timed out!", strMsg)
        End Using
    End Sub

    <Fact>
    Public Sub CWX_SendsEachCharacter_KeepsMacros_Erases()
        Using ssdr As SSDRlib = ConnectSSDR()
            Dim sent As New List(Of Integer)
            Dim strMacro As String = ""

            AddHandler ssdr.CharacterSent, Sub(i As Integer)
                                               SyncLock sent
                                                   sent.Add(i)
                                               End SyncLock
                                           End Sub
            ssdr.CWX_Speed = 400
            ssdr.CWX_Delay = 0

            Dim intFirst As Integer = ssdr.CWX_Send("CQ DX")
            WaitFor(Function() sent.Count = 5)
            Assert.Equal(Enumerable.Range(intFirst, 5), sent)

            Assert.True(ssdr.CWX_SetMacro(1, "TEST"))
            Assert.True(ssdr.CWX_GetMacro(1, strMacro))
            Assert.Equal("TEST", strMacro)
            Assert.Equal("TEST", ssdr.CWX_Macros(1))

            '-- the last two characters are erased before the delay runs out
            sent.Clear()
            ssdr.CWX_Delay = 300
            intFirst = ssdr.CWX_SendMacro(1)
            ssdr.CWX_Erase(2)
            WaitFor(Function() sent.Count = 2)
            ' This second, short wait only lets any extra characters arrive; the assertion then
            ' requires that none did.
            WaitFor(Function() sent.Count > 2, 0.3)
            Assert.Equal({intFirst, intFirst + 1}, sent)
        End Using
    End Sub

    <Fact>
    Public Sub FMConversions_MapTheSSDRStrings()
        ' Strings other than "DOWN" and "UP" map to Simplex, and anything but "CTCSS_TX" maps to
        ' Off. Converting back gives the upper-case names.
        Assert.Equal(FMTXOffsetDirection.Down, SSDRlib.OffsetDirectionFromString("DOWN"))
        Assert.Equal(FMTXOffsetDirection.Up, SSDRlib.OffsetDirectionFromString("UP"))
        Assert.Equal(FMTXOffsetDirection.Simplex, SSDRlib.OffsetDirectionFromString("anything"))
        Assert.Equal("DOWN", SSDRlib.OffsetDirectionToString(FMTXOffsetDirection.Down))
        Assert.Equal("UP", SSDRlib.OffsetDirectionToString(FMTXOffsetDirection.Up))
        Assert.Equal("SIMPLEX", SSDRlib.OffsetDirectionToString(FMTXOffsetDirection.Simplex))

        Assert.Equal(FMToneMode.CTCSS_TX, SSDRlib.ToneModeFromString("CTCSS_TX"))
        Assert.Equal(FMToneMode.Off, SSDRlib.ToneModeFromString("anything"))
        Assert.Equal("CTCSS_TX", SSDRlib.ToneModeToString(FMToneMode.CTCSS_TX))
        Assert.Equal("OFF", SSDRlib.ToneModeToString(FMToneMode.Off))
    End Sub

End Class
