Imports Flex.Smoothlake.FlexLib

''' <summary>
''' Wraps a FlexLib radio connection in a Windows Forms dialog and exposes the connected radio's
''' meters, slices, memories and CW keyer to a host program. The constructor initializes the API,
''' waits for radios to be discovered, and picks one by serial number, by auto-connect, or by the
''' user's choice in the dialog. It then connects and starts a 100 ms timer that watches the link,
''' reconnects or raises FatalError when it is lost, and recomputes the transmit slice after slice
''' events set a flag. Radio, slice and CWX events reach the WithEvents fields and are re-raised as
''' this class's own events or cached in properties. Most members read through CurrentRadio,
''' CurrentSlice or CurrentCWX, so SelectRadio or ConnectToRadio, and SelectSlice for slice members,
''' must have run first.
''' </summary>
Public Class SSDRlib

    ''' <summary>
    ''' Failures here do not throw: they raise FatalError and close the form. strName is used both
    ''' as the API program name and in the dialog text. intTimeOut is in seconds and bounds each
    ''' discovery and reconnect wait.
    ''' </summary>
    Public Sub New(strName As String,
                   strVersion As String,
                   imgLogo As Image,
                   Optional ByVal strSerialNumber As String = "",
                   Optional ByVal boolAutoConnect As Boolean = False,
                   Optional ByVal intTimeOut As Integer = 15)

        ' Set True only when the user presses Retry in the no-radios dialog, which repeats the
        ' discovery wait.
        Dim boolRetry As Boolean
        Dim strErrMsg As String
        Dim DoneTime As Date

        InitializeComponent()

        'INITIALIZE API
        API.ProgramName = strName
        API.Init()

        ' These handlers keep ListOfRadios and ConnectedRadioIndex in step with discovery for the
        ' life of the object, not just during startup.
        AddHandler API.RadioAdded, AddressOf API_RadioAdded
        AddHandler API.RadioRemoved, AddressOf API_RadioRemoved

        AutoConnect = boolAutoConnect
        SerialNumber = strSerialNumber
        TimeOut = intTimeOut
        ' imgLogo must not be Nothing, because FormatConnectPanel reads its Height and Width to
        ' scale it.
        FormatConnectPanel(imgLogo, strName, strVersion)
        ' With auto-connect there is no manual choice, so the Connect button is hidden.
        btnConnect.Visible = Not AutoConnect
        ' Fills the "<name>" placeholder in the no-radios text with the program name.
        lblNoRadiosText2.Text = Replace(lblNoRadiosText2.Text, "<name>", strName)

        boolRetry = False

        Do
            boolRetry = False

            'WAIT FOR RADIOS TO SHOW UP ON THE NETWORK
            DoneTime = DateAdd(DateInterval.Second, TimeOut, Now())
            ' Polls while pumping window messages so the form stays responsive. The wait ends at
            ' the first discovered radio or after TimeOut seconds, e.g. 15 s by default.
            While (API.RadioList.Count = 0 And Now < DoneTime)
                Application.DoEvents()
            End While

            'NO RADIOS FOUND
            If (API.RadioList.Count = 0) Then

                'WAIT FOR USER RESPONSE
                DisplayMode = enumDisplayMode.NoRadios
                ' Modal wait: Retry sets DialogResult.Retry, Cancel sets Cancel, and Close sets
                ' Abort. Setting DialogResult ends ShowDialog.
                ShowDialog()

                'USER SELECTED RETRY
                Select Case DialogResult
                    ' Cancel raises FatalError but does not leave the constructor. The loop ends
                    ' and selection below still runs with an empty radio list.
                    Case Windows.Forms.DialogResult.Cancel
                        Dim FatalError As New FatalErrorEventArgs

                        FatalError.Message = "No radios found!"
                        RaiseEvent FatalError(Me, FatalError)

                    ' Only Retry loops back for another TimeOut-second discovery wait. Abort from
                    ' the Close button falls through like Cancel, without the event.
                    Case Windows.Forms.DialogResult.Retry
                        boolRetry = True
                End Select

            Else
                boolRetry = False

            End If

        Loop While (boolRetry)

        'IF SERIAL NUMBER IS SPECIFIED, FIND THAT RADIO AND CONNECT TO IT
        SelectedRadio = -1 'DEFAULT = NONE SELECTED

        If (SerialNumber <> "") Then
            ' FindRadio waits up to another TimeOut seconds and writes -1 back into SelectedRadio
            ' when the serial is not found.
            If (FindRadio(SerialNumber, SelectedRadio) = False) Then

                'RADIO NOT FOUND
                DisplayMode = enumDisplayMode.NoRadios
                ' SelectedRadio is still -1 here, so the check below raises "No radios selected!"
                ' whichever button closes this dialog.
                ShowDialog()
            End If

            'IF AUTO-CONNECT, CONNECT TO FIRST RADIO
        ElseIf (AutoConnect = True) Then
            ' Index 0 is the first entry of API.RadioList at this moment.
            SelectedRadio = 0

            'IF NO SERIAL NUMBER SPECIFIED, DISPLAY LIST OF AVAILABLE RADIOS AND LET USER SELECT
        Else
            ' The list is built in API.RadioList order, so a list box index equals an
            ' API.RadioList index. btnConnect_Click relies on that when it stores SelectedIndex in
            ' SelectedRadio.
            GetListOfRadios(ListOfRadios)
            lstRadios.Items.AddRange(ListOfRadios.ToArray)

            'WAIT FOR USER TO SELECT RADIO
            DisplayMode = enumDisplayMode.Connect
            ShowDialog()
        End If

        'IF RADIO NOT SELECTED, RAISE ERROR AND EXIT
        If (SelectedRadio = -1 OrElse DialogResult = Windows.Forms.DialogResult.Cancel) Then
            ' Reached when nothing was chosen, or when the dialog ended with Cancel. That includes
            ' a Cancel left over from the no-radios dialog.
            Dim FatalError As New FatalErrorEventArgs

            FatalError.Message = "No radios selected!"
            RaiseEvent FatalError(Me, FatalError)
            ' Leaving here means the timer is never enabled, so no connection monitoring takes
            ' place.
            Me.Close()
            Exit Sub
        End If

        'CONNECT TO SELECTED RADIO
        strErrMsg = ""

        ' ConnectToRadio sets CurrentRadio, ConnectedRadioIndex and CurrentCWX even if the Connect
        ' call itself then fails.
        If (Not ConnectToRadio(SelectedRadio, strErrMsg)) Then

            'FAILED TO CONNECT
            Dim FatalError As New FatalErrorEventArgs
            FatalError.Message = strErrMsg

            RaiseEvent FatalError(Me, FatalError)
            Me.Close()
            Exit Sub
        End If

        'INITIALIZE TIMER
        tmrSSDR.Interval = 100
        ' The timer starts only after a successful connection; each tick disables it until the
        ' tick finishes.
        tmrSSDR.Enabled = True

    End Sub

    ''' <summary>
    ''' Assigning any of these rebinds the Handles clauses below to the new object. SelectRadio sets
    ''' the radio and CWX; SelectSlice sets the slice and panadapter.
    ''' </summary>
    Public WithEvents CurrentRadio As Radio = Nothing,
                      CurrentSlice As Slice = Nothing,
                      CurrentPanadapter As Panadapter = Nothing,
                      CurrentCWX As CWX = Nothing

#Region "PRIVATE DECLARATIONS"

    ''' <summary>
    ''' String forms used by the offset and tone converters; matching against them is exact and
    ''' case-sensitive.
    ''' </summary>
    Public Const OFFSET_DOWN = "DOWN",
                OFFSET_SIMPLEX = "SIMPLEX",
                OFFSET_UP = "UP",
                TONE_OFF = "OFF",
                TONE_TX = "CTCSS_TX"

    Public MyName As String = ""

    Public Radios As New List(Of Radio)
    Private AutoConnect As Boolean = False
    ''' <summary>
    ''' True only while ConnectToRadio runs. During that time the timer skips its connection checks,
    ''' and CheckRadioConnection reports success.
    ''' </summary>
    Private ConnectionInProgress As Boolean = False
    ''' <summary>
    ''' Holds display strings for the radio list box, rebuilt by GetListOfRadios whenever discovery
    ''' changes.
    ''' </summary>
    Private ListOfRadios As ArrayList = New ArrayList
    Private NrSMeter As Integer = 0
    Private SerialNumber As String = ""
    ''' <summary>
    ''' Seconds used for the discovery wait, FindRadio and the reconnect loop in the timer.
    ''' </summary>
    Private TimeOut As Integer = 15
    Private WithEvents tmrSSDR As New Timer

#End Region

#Region "EVENTS WRAPPER"

    ''' <summary>
    ''' RemoveMemory polls this for up to one second after each removal and resets it to False on
    ''' every exit. This class never sets it True.
    ''' </summary>
    Public _memoryremoved As Boolean = False ' MUST BE PUBLIC BECAUSE WILL BE SET IN MAIN PROGRAM

    ''' <summary>
    ''' Index into API.RadioList, with -1 meaning none. Discovery handlers recompute it with
    ''' IndexOf, which yields -1 if the current radio has left the list.
    ''' </summary>
    Public Property ConnectedRadioIndex As Integer = -1
    Private propListOfSlicesChanged As Boolean = False
    ''' <summary>
    ''' Set by the discovery handlers and cleared by the timer after it refreshes the visible form.
    ''' </summary>
    Public Property RadioListChanged As Boolean = False
    ''' <summary>
    ''' An index into both the list box and API.RadioList; -1 means no radio was chosen.
    ''' </summary>
    Public Property SelectedRadio As Integer
    Public Property SentCharacterIndex As Integer = -1
    Public Property SMeter As Single
    ''' <summary>
    ''' Count of positive SWR readings folded into propSWR since the last reset.
    ''' </summary>
    Private NrSWR As Integer = 0
    ''' <summary>
    ''' Running mean of SWR readings. It is weighted by NrSWR, so it is discarded as soon as NrSWR
    ''' returns to 0.
    ''' </summary>
    Private propSWR As Single = 0
    Public Property Temperature As Single
    Public Property TransmitSlice As Slice = Nothing
    Public Property Volts As Single

    Public Event CharacterSent(ByVal CharacterIndex As Integer)
    Public Event MemoryAdded(ByRef m As Memory)
    Public Event MemoryListChanged()
    Public Event MemoryRemoved(ByRef m As Memory)
    Public Event SliceAdded()
    Public Event SliceListChanged()
    Public Event SliceRemoved()
    Public Event FatalError As EventHandler(Of FatalErrorEventArgs)

    Private Enum enumDisplayMode
        Connect
        NoRadios
    End Enum

    Public Enum FMTXOffsetDirection
        Down
        Simplex
        Up
    End Enum

    Public Enum FMToneMode
        Off
        CTCSS_TX
    End Enum

    ''' <summary>
    ''' Resizes the form to the chosen panel, moves that panel to the origin and hides the other
    ''' one. Set it before ShowDialog so the dialog opens at the right size.
    ''' </summary>
    Private WriteOnly Property DisplayMode As enumDisplayMode
        Set(value As enumDisplayMode)

            Select Case value
                Case enumDisplayMode.Connect
                    Me.ClientSize = pnlConnect.Size
                    pnlConnect.Location = New Point(0, 0)
                    pnlConnect.Visible = True
                    pnlNoRadios.Visible = False

                Case enumDisplayMode.NoRadios
                    Me.ClientSize = pnlNoRadios.Size
                    pnlNoRadios.Location = New Point(0, 0)
                    pnlConnect.Visible = False
                    pnlNoRadios.Visible = True

                ' Only reached by a value outside the enum's two members.
                Case Else
                    Dim FatalError As New FatalErrorEventArgs

                    FatalError.Message = "Invalid display mode!"
                    RaiseEvent FatalError(Me, FatalError)
                    Me.Close()

            End Select

        End Set
    End Property

    ''' <summary>
    ''' ConnectedRadioIndex is refreshed because discovery can shift positions in API.RadioList.
    ''' </summary>
    Public Sub API_RadioAdded()
        If (Not IsNothing(CurrentRadio)) Then ConnectedRadioIndex = API.RadioList.IndexOf(CurrentRadio)
        GetListOfRadios(ListOfRadios)
        RadioListChanged = True
    End Sub

    Public Sub API_RadioRemoved()
        If (Not IsNothing(CurrentRadio)) Then ConnectedRadioIndex = API.RadioList.IndexOf(CurrentRadio)
        GetListOfRadios(ListOfRadios)
        RadioListChanged = True
    End Sub

    Public Sub CWX_CharSent(ByVal i As Integer) Handles CurrentCWX.CharSent
        RaiseEvent CharacterSent(i)
    End Sub

    Public Sub RADIO_MemoryAdded(ByVal m As Memory) Handles CurrentRadio.MemoryAdded
        RaiseEvent MemoryAdded(m)
    End Sub

    Public Sub RADIO_MemoryRemoved(ByVal m As Memory) Handles CurrentRadio.MemoryRemoved
        RaiseEvent MemoryRemoved(m)
    End Sub

    ''' <summary>
    ''' The flag makes the next timer tick rescan for the transmit slice; the two events let the
    ''' host update its own slice display.
    ''' </summary>
    Public Sub RADIO_SliceAdded(ByVal slc As Slice) Handles CurrentRadio.SliceAdded
        ListOfSlicesChanged = True
        RaiseEvent SliceAdded()
        RaiseEvent SliceListChanged()
    End Sub

    Public Sub RADIO_SliceRemoved(ByVal slc As Slice) Handles CurrentRadio.SliceRemoved
        ListOfSlicesChanged = True
        RaiseEvent SliceRemoved()
        RaiseEvent SliceListChanged()
    End Sub

    ''' <summary>
    ''' Readings arriving while not transmitting are dropped, so the average only reflects transmit
    ''' conditions.
    ''' </summary>
    Public Sub RADIO_SWRDataReady(ByVal lclSWR As Single) Handles CurrentRadio.SWRDataReady
        If (CurrentRadio.Mox = True) Then
            SWR = lclSWR
        End If
    End Sub

    Public Sub RADIO_PATempDataReady(ByVal lclTemp As Single) Handles CurrentRadio.PATempDataReady
        Temperature = lclTemp
    End Sub

    ''' <summary>
    ''' Uses CurrentVersion, which is trimmed to at most three parts so Version.TryParse accepts it.
    ''' </summary>
    Public Sub RADIO_VoltsDataReady(ByVal lclVolts As Single) Handles CurrentRadio.VoltsDataReady
        Dim verRadio As Version = Nothing

        ' An unparseable version or one below 1.11.1 gets the raw value divided by 4, e.g. 54.4
        ' becomes 13.6. From 1.11.1 on, the value passes through unchanged.
        If (Not Version.TryParse(CurrentVersion, verRadio) OrElse verRadio < New Version(1, 11, 1)) Then
            Volts = lclVolts / 4
        Else
            Volts = lclVolts
        End If
    End Sub

    Public Sub SLICE_SMeterDataReady(ByVal lclSMeter As Single) Handles CurrentSlice.SMeterDataReady
        SMeter = lclSMeter
    End Sub

#End Region

#Region "HANDLE MY EVENTS"

    ''' <summary>
    ''' Cancel is what the constructor and timer test for to treat the dialog as abandoned.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form ends ShowDialog, so this closes the dialog with Abort.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        DialogResult = Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when no row is highlighted, which the callers treat as no radio
    ''' selected. Hide also ends the modal ShowDialog.
    ''' </summary>
    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        SelectedRadio = lstRadios.SelectedIndex
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub btnRetry_Click(sender As Object, e As EventArgs) Handles btnRetry.Click
        DialogResult = Windows.Forms.DialogResult.Retry
    End Sub

    Private Sub lstRadios_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstRadios.SelectedIndexChanged
        SelectedRadio = lstRadios.SelectedIndex
    End Sub

#End Region

#Region "RADIO-SPECIFIC READ-ONLY PROPERTIES"

    ''' <summary>
    ''' Returns -1 unless a connected radio has an active slice.
    ''' </summary>
    Public ReadOnly Property ActiveSliceIndex As Integer
        Get
            Dim intIndex As Integer = -1

            If ((Not IsNothing(CurrentRadio)) _
                        AndAlso CurrentRadio.Connected _
                        AndAlso (Not IsNothing(CurrentRadio.ActiveSlice))) Then

                intIndex = CurrentRadio.ActiveSlice.Index
            End If

            Return intIndex
        End Get
    End Property

    Public ReadOnly Property ActiveSliceName As Char
        Get
            Dim chrName As Char = "?"

            If ((Not IsNothing(CurrentRadio)) _
                        AndAlso CurrentRadio.Connected _
                        AndAlso (Not IsNothing(CurrentRadio.ActiveSlice))) Then

                ' Slice index 0 maps to 'A', 1 to 'B', and so on via character code 65 + index.
                chrName = Chr(CurrentRadio.ActiveSlice.Index + 65)
            End If

            Return chrName
        End Get
    End Property

    ''' <summary>
    ''' Empty string when no radio is connected; otherwise, for example, "Model - Callsign -
    ''' Nickname  (s/n Serial)".
    ''' </summary>
    Public ReadOnly Property CurrentRadioInfo As String
        Get
            If (ConnectedRadioIndex = -1) Then
                Return ""

            Else
                Return API.RadioList(ConnectedRadioIndex).Model _
                        & " - " & API.RadioList(ConnectedRadioIndex).Callsign _
                        & " - " & API.RadioList(ConnectedRadioIndex).Nickname _
                        & "  (s/n " & API.RadioList(ConnectedRadioIndex).Serial & ")"
            End If
        End Get
    End Property

    Public ReadOnly Property CurrentRadioModel As String
        Get
            If (ConnectedRadioIndex = -1) Then
                Return ""

            Else
                Return API.RadioList(ConnectedRadioIndex).Model
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string when not connected, or when no matching entry has a value.
    ''' </summary>
    Public ReadOnly Property CurrentVersion As String
        Get
            Dim i As Integer,
                strVersions() As String,
                strPair() As String

            'ADAPTED FROM FLEX CODE IN RADIO.RADCOMMANDTOKEN

            If (IsNothing(CurrentRadio) = True _
                        OrElse CurrentRadio.Connected = False) Then

                Return String.Empty
            End If

            ' Versions is a '#'-separated list of "name=value" entries; the first entry whose name
            ' starts with the pattern below wins.
            strVersions = Split(CurrentRadio.Versions, "#")
            For i = 0 To strVersions.Length - 1

                If (strVersions(i) Like "SmartSDR*") Then

                    strPair = Split(strVersions(i), "=")
                    ' An entry without '=' yields a single element, so no value can be read.
                    If (strPair.Length < 2) Then

                        Return String.Empty
                    Else

                        While (strPair(1).Count(Function(c) c = ".") > 2)

                            strPair(1) = Microsoft.VisualBasic.Left(strPair(1), strPair(1).Length - 1)

                        End While

                        Return strPair(1)
                    End If

                End If

            Next

            Return String.Empty

        End Get
    End Property

    ''' <summary>
    ''' Needs CurrentCWX, which SelectRadio sets; before that this throws.
    ''' </summary>
    Public ReadOnly Property CWX_Macros As String()
        Get
            Return CurrentCWX.Macros
        End Get
    End Property

    ''' <summary>
    ''' Each entry is the slice letter, " -- " and the slice's ToString. With zero slices, ReDim
    ''' with upper bound -1 gives an empty array.
    ''' </summary>
    Public ReadOnly Property ListOfSlices As String()
        Get
            Dim strList() As String
            Dim cnt As Integer

            cnt = CurrentRadio.SliceList.Count

            ReDim strList(cnt - 1)

            For i As Integer = 0 To cnt - 1
                strList(i) = Chr(65 + CurrentRadio.SliceList(i).Index) _
                                & " -- " _
                                & CurrentRadio.SliceList(i).ToString
            Next

            Return strList

        End Get

    End Property

    ''' <summary>
    ''' The setter is private; the slice event handlers set it, and the timer clears it once the
    ''' transmit slice is rebuilt.
    ''' </summary>
    Public Property ListOfSlicesChanged As Boolean
        Get
            Return Me.propListOfSlicesChanged
        End Get

        Private Set(ByVal value As Boolean)
            Me.propListOfSlicesChanged = value
        End Set
    End Property

    ''' <summary>
    ''' Needs CurrentSlice from SelectSlice; throws before a slice is selected.
    ''' </summary>
    Public ReadOnly Property MaximumPanadapterBandwidth As Double
        Get
            Return CurrentSlice.Panadapter.MaxBandwidth
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list each call that keeps only memories with a frequency above zero.
    ''' </summary>
    Public ReadOnly Property MemoryList As List(Of Memory)
        Get
            Dim l As New List(Of Memory)

            For Each m As Memory In CurrentRadio.MemoryList
                If (m.Freq > 0) Then
                    l.Add(m)

                End If

            Next

            Return l

        End Get
    End Property

    Public ReadOnly Property MinimumPanadapterBandwidth As Double
        Get
            Return CurrentSlice.Panadapter.MinBandwidth
        End Get
    End Property

    ''' <summary>
    ''' Default property, so the host can write obj("A") to read or set the frequency of slice A.
    ''' </summary>
    Default Public Property SliceFrequency(ByVal strSlice As Char) As Double

        Get
            For Each s As Slice In CurrentRadio.SliceList
                If (Chr(65 + s.Index) = strSlice) Then
                    ' Returns the first slice whose letter matches; an unknown letter yields 0
                    ' rather than an error.
                    Return s.Freq

                End If

            Next

            'SLICE CHARACTER NOT FOUND
            Return 0
        End Get

        Set(value As Double)
            ' Every slice with the matching letter is set; an unknown letter changes nothing and
            ' raises no error.
            For Each s As Slice In CurrentRadio.SliceList
                If (Chr(65 + s.Index) = strSlice) Then
                    s.Freq = value

                End If

            Next

        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when not transmitting. Otherwise it blocks the caller, pumping messages, until 20
    ''' readings are averaged or transmit ends, over at most three passes.
    ''' </summary>
    Public Property SWR As Single
        Get
            If (CurrentRadio.Mox = False) Then
                Return 0    'USER NOT IN TRANSMIT MODE

            Else

                'GIVE IT A CHANCE TO READ THE SWR METER IF NOT DONE ALREADY
                For j As Integer = 1 To 3
                    While (NrSWR < 20 And CurrentRadio.Mox = True)
                        Application.DoEvents()
                    End While

                    ' A positive mean ends the wait early; with no readings at all, 0 is returned
                    ' after the passes.
                    If (propSWR > 0) Then Exit For              'VALID SWR VALUE HAS BEEN READ

                Next

                'RESET READ COUNTER, RETURN SWR
                NrSWR = 0
                Return propSWR
            End If
        End Get

        Private Set(value As Single)
            If (value > 0) Then
                ' Incremental mean, e.g. NrSWR=2, propSWR=1.5 and value 1.8 give (3.0+1.8)/3 =
                ' 1.6, with NrSWR becoming 3.
                propSWR = ((NrSWR * propSWR) + value) / (NrSWR + 1)
                NrSWR += 1
            End If
        End Set
    End Property

    Public Property Tune As Boolean
        Get
            If (IsNothing(CurrentRadio) = True) Then
                Return False
            Else
                Return CurrentRadio.TXTune
            End If
        End Get

        Set(value As Boolean)
            If (IsNothing(CurrentRadio) = False) Then
                ' The setter ignores values not above zero, so the restart of the average comes
                ' from zeroing NrSWR.
                SWR = 0
                NrSWR = 0
                CurrentRadio.TXTune = value
            End If
        End Set
    End Property

    Public Property TunePower As Integer
        Get
            If (IsNothing(CurrentRadio) = True) Then
                ' -1 signals that no radio is selected, since a real power value is never
                ' negative.
                Return -1
            Else
                Return CurrentRadio.TunePower
            End If
        End Get

        Set(value As Integer)
            If (IsNothing(CurrentRadio) = False) Then
                CurrentRadio.TunePower = value
            End If
        End Set
    End Property

    Public ReadOnly Property TXSliceIndex As Integer
        Get
            Dim intIndex As Integer = -1

            If ((Not IsNothing(CurrentRadio)) _
                        AndAlso CurrentRadio.Connected _
                        AndAlso (CurrentRadio.SliceList.Count > 0) _
                        AndAlso (Not IsNothing(CurrentRadio.TransmitSlice))) Then

                ' Same rule as ActiveSliceIndex, but it also requires at least one slice.
                intIndex = CurrentRadio.TransmitSlice.Index
            End If

            Return intIndex
        End Get
    End Property

    Public ReadOnly Property TXSliceName As Char
        Get
            Dim chrName As Char = "?"

            If ((Not IsNothing(CurrentRadio)) _
                        AndAlso CurrentRadio.Connected _
                        AndAlso (CurrentRadio.SliceList.Count > 0) _
                        AndAlso (Not IsNothing(CurrentRadio.TransmitSlice))) Then

                chrName = Chr(CurrentRadio.TransmitSlice.Index + 65)
            End If

            Return chrName
        End Get
    End Property

#End Region

#Region "CWX-SPECIFIC READ-ONLY PROPERTIES"

    ''' <summary>
    ''' Both CWX settings pass straight through to CurrentCWX and throw before SelectRadio has run.
    ''' </summary>
    Public Property CWX_Delay As Integer
        Get
            Return CurrentCWX.Delay
        End Get

        Set(value As Integer)
            CurrentCWX.Delay = value
        End Set
    End Property

    Public Property CWX_Speed As Integer
        Get
            Return CurrentCWX.Speed
        End Get

        Set(value As Integer)
            CurrentCWX.Speed = value
        End Set
    End Property

#End Region

#Region "FATAL ERROR EVENTS"

    ''' <summary>
    ''' Lets derived classes raise FatalError with their own message.
    ''' </summary>
    Protected Overridable Sub OnFatalError(ByVal e As FatalErrorEventArgs)
        RaiseEvent FatalError(Me, e)
    End Sub

#End Region

#Region "TIMER EVENTS"

    ''' <summary>
    ''' Runs every 100 ms once started. It disables itself on entry so nested ShowDialog and
    ''' busy-wait loops cannot re-enter it.
    ''' </summary>
    Private Sub tmrSSDR_Tick(sender As Object, e As System.EventArgs) Handles tmrSSDR.Tick
        Dim SSDRTime As Date

        tmrSSDR.Enabled = False

        'REFRESH CONNECT SCREEN IF RADIO LIST CHANGED
        If (RadioListChanged And Me.Visible) Then
            ' Repaints the dialog only if it is on screen, so a visible radio list reflects
            ' discovery changes.
            Me.Refresh()
            RadioListChanged = False
        End If

        'MAKE SURE WE HAVE A CONNECTED RADIO
        If (ConnectionInProgress = False) Then

            'NO CURRENT RADIO SELECTED
            If (IsNothing(CurrentRadio)) Then

                'NO RADIO SELECTED
                If (ConnectedRadioIndex = -1) Then
                    ' Reached when no radio object exists and no index is known, so the user is
                    ' asked to pick one again.
                    GetListOfRadios(ListOfRadios)
                    lstRadios.Items.AddRange(ListOfRadios.ToArray)

                    'WAIT FOR USER TO SELECT RADIO
                    DisplayMode = enumDisplayMode.Connect
                    ShowDialog()

                    'IF RADIO NOT SELECTED, RAISE ERROR AND EXIT
                    If (SelectedRadio = -1 OrElse DialogResult = Windows.Forms.DialogResult.Cancel) Then
                        ' As in the constructor, an abandoned or empty choice raises FatalError,
                        ' and the timer stays disabled.
                        Dim FatalError As New FatalErrorEventArgs

                        FatalError.Message = "No radios selected!"
                        RaiseEvent FatalError(Me, FatalError)
                        Me.Close()
                        Exit Sub
                    End If

                    'SELECTED RADIO PREVIOUSLY CONNECTED
                Else
                    ' Restores the radio after CheckRadioConnection cleared CurrentRadio, using
                    ' the index kept from the last selection.
                    CurrentRadio = API.RadioList(ConnectedRadioIndex)

                End If

            End If

            'IF RADIO NO LONGER CONNECTED, WAIT FOR TIMEOUT PERIOD, TRY TO RECONNECT
            If (CurrentRadio.Connected = False) Then
                ' Retries Connect back to back for up to TimeOut seconds, blocking the UI thread
                ' for that time.
                SSDRTime = Now().Add(New TimeSpan(0, 0, TimeOut))

                'GIVE IT UNTIL TIMEOUT TO RECONNECT TO RADIO
                While (Now() < SSDRTime) And (CurrentRadio.Connected = False)
                    CurrentRadio.Connect()
                End While

                'EXIT PROGRAM IF RECONNECT NOT SUCCESSFUL
                If (CurrentRadio.Connected = False) Then
                    tmrSSDR.Enabled = False

                    'EXIT PROGRAM
                    Dim FatalError As New FatalErrorEventArgs

                    FatalError.Message = "Connection to radio lost!"
                    RaiseEvent FatalError(Me, FatalError)
                    ' The return skips the re-enable at the end, so monitoring stops for good.
                    Me.Close()

                    Exit Sub
                End If

            End If

        End If

        'IF LIST OF SLICES CHANGED, UPDATE TRANSMIT SLICE
        If (ListOfSlicesChanged) Then
            ' Rebuilt from scratch. If no slice is flagged for transmit it stays Nothing; if
            ' several are flagged, the last in SliceList wins.
            TransmitSlice = Nothing

            If (CurrentRadio.SliceList.Count > 0) Then
                For Each s As Slice In CurrentRadio.SliceList
                    If (s.IsTransmitSlice = True) Then
                        TransmitSlice = s
                    End If
                Next
            End If

            ListOfSlicesChanged = False
        End If

        ' Re-enabled only on normal completion; every early exit above leaves the timer off.
        tmrSSDR.Enabled = True
    End Sub

#End Region

#Region "ADDITIONAL FUNCTIONS"

    ''' <summary>
    ''' Asks the radio to create a memory and waits up to 5 s for it to assign an index. It then
    ''' returns the radio's own Memory object for that index through mem.
    ''' </summary>
    Public Function AddMemory(ByRef mem As Memory,
                              Optional ByRef ErrMsg As String = "") As Boolean

        Dim lclMemory As Memory
        Dim DoneTime As Date

        Try
            'CREATE TEMPORARY MEMORY ITEM AND WRITE IT TO RADIO
            lclMemory = New Memory(CurrentRadio)
            lclMemory.RequestMemoryFromRadio()

            DoneTime = DateAdd(DateInterval.Second, 5, Now())
            While (lclMemory.Index = -1 And Now() < DoneTime)
                Application.DoEvents()
            End While

            ' A lookup that returns Nothing is reported as a timeout, and the Catch sets mem to
            ' Nothing.
            mem = CurrentRadio.FindMemoryByIndex(lclMemory.Index)
            If (IsNothing(mem)) Then
                Throw New ApplicationException("TIMEOUT ERROR:  AddMemory function timed out!")
            End If

            Return True

        Catch ex As Exception
            ErrMsg = ex.Message

            mem = Nothing
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Side effect: a disconnected radio clears CurrentRadio. The next timer tick then restores it
    ''' from ConnectedRadioIndex and attempts reconnection.
    ''' </summary>
    Public Function CheckRadioConnection(Optional ByRef strMsg As String = "") As Boolean
        Try
            If (ConnectionInProgress = True) Then
                strMsg = "Connection in progress."
                Return True
            End If

            If (IsNothing(CurrentRadio)) Then
                strMsg = "No current radio!"
                Return False
            End If


            If (CurrentRadio.Connected = False) Then
                CurrentRadio = Nothing

                strMsg = "Radio not connected!"
                Return False
            End If

            strMsg = "RADIO:  " & CurrentRadio.Serial
            Return True

        Catch ex As Exception
            strMsg = "Error checking radio connection -- " & ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Stops at the first failure; memories removed before it stay removed.
    ''' </summary>
    Public Function ClearMemories(Optional ByRef ErrMsg As String = "") As Boolean
        Try
            Dim strList As ArrayList,
                lclMem As Memory

            ' Indexes are collected first, so removals happen without enumerating MemoryList while
            ' it changes.
            strList = New ArrayList
            For Each mem As Memory In CurrentRadio.MemoryList
                strList.Add(mem.Index)
            Next

            For Each i As Object In strList
                ' The boxed index is converted implicitly by the call.
                lclMem = CurrentRadio.FindMemoryByIndex(i)
                lclMem.Remove()
            Next

            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try

    End Function

    Public Function ConnectToRadio(ByVal Index As Integer,
            Optional ByRef ErrMsg As String = "") As Boolean
        Dim ConnectionSuccessful As Boolean = False

        ' Set for the whole attempt and cleared on both success and failure, because the Catch
        ' swallows every exception.
        ConnectionInProgress = True

        Try
            'SELECT RADIO
            If (SelectRadio(Index, ErrMsg) = False) Then
                Throw New Exception(ErrMsg)
            End If

            ' The Boolean result of Connect decides success; a failure here still leaves
            ' CurrentRadio pointing at the chosen radio.
            If CurrentRadio.Connect = False Then
                Throw New Exception("Connection failed.")
            End If

            ConnectionSuccessful = True

        Catch ex As Exception
            ErrMsg = ex.Message
            ConnectionSuccessful = False

        End Try

        ConnectionInProgress = False
        Return ConnectionSuccessful

    End Function

    ''' <summary>
    ''' The CWX passthroughs below all need CurrentCWX from SelectRadio and throw before it.
    ''' </summary>
    Public Function CWX_GetMacro(ByVal intIndex As Integer,
                                 ByRef strMacro As String) As Boolean
        Return CurrentCWX.GetMacro(intIndex, strMacro)
    End Function

    Public Function CWX_GetTXFrequency(ByVal intIndex As Integer,
                                       ByRef strMacro As String) As Double
        Return CurrentCWX.getTXFrequency
    End Function

    Public Function CWX_Send(ByVal strText As String) As Integer
        Return CurrentCWX.Send(strText)
    End Function

    Public Function CWX_Send(ByVal strText As String,
                             ByVal block As Integer) As Integer
        Return CurrentCWX.Send(strText, block)
    End Function

    Public Function CWX_SendMacro(ByVal intIndex As Integer) As Integer
        Return CurrentCWX.SendMacro(intIndex)
    End Function

    Public Function CWX_SetMacro(ByVal intIndex As Integer,
                                 ByVal strMacro As String) As Boolean
        Return CurrentCWX.SetMacro(intIndex, strMacro)
    End Function

    ''' <summary>
    ''' TXslice receives the radio's transmit slice, or Nothing with a message when there are no
    ''' slices or none is set to transmit.
    ''' </summary>
    Public Function GetTXSlice(ByRef TXslice As Slice,
                               Optional ByRef ErrMsg As String = "") As Boolean
        Try
            If (CurrentRadio.SliceList.Count = 0) Then
                Throw New Exception("No slices found!" & vbNewLine _
                                    & "Add a slice receiver on the SmartSDR client.")

            Else
                TXslice = CurrentRadio.TransmitSlice

                If (IsNothing(TXslice)) Then
                    Throw New Exception("No transmit slice found!" & vbNewLine _
                                        & "Select a transmit slice on the SmartSDR client.")
                End If

            End If

            Return True


        Catch ex As Exception
            TXslice = Nothing
            ErrMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ActiveSlice is set to Nothing and ErrMsg filled when the radio has no active slice.
    ''' </summary>
    Public Function GetActiveSlice(ByRef ActiveSlice As Slice,
                               Optional ByRef ErrMsg As String = "") As Boolean
        Try
            If (IsNothing(CurrentRadio.ActiveSlice)) Then
                Throw New Exception("No active slice found!" & vbNewLine _
                                    & "Select a slice on the SmartSDR client.")

            Else
                ActiveSlice = CurrentRadio.ActiveSlice

            End If

            Return True


        Catch ex As Exception
            ActiveSlice = Nothing
            ErrMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Any string other than OFFSET_DOWN or OFFSET_UP maps to Simplex, including unknown or
    ''' differently cased text.
    ''' </summary>
    Public Shared Function OffsetDirectionFromString(ByVal Direction As String) _
            As Flex.Smoothlake.FlexLib.FMTXOffsetDirection

        Select Case Direction
            Case OFFSET_DOWN
                Return Flex.Smoothlake.FlexLib.FMTXOffsetDirection.Down
            Case OFFSET_UP
                Return Flex.Smoothlake.FlexLib.FMTXOffsetDirection.Up
            Case Else
                Return Flex.Smoothlake.FlexLib.FMTXOffsetDirection.Simplex
        End Select

    End Function

    ''' <summary>
    ''' Values other than Down and Up map to OFFSET_SIMPLEX, so the round trip through both
    ''' converters is stable.
    ''' </summary>
    Public Shared Function OffsetDirectionToString(ByVal Direction As Flex.Smoothlake.FlexLib.FMTXOffsetDirection) _
            As String

        Select Case Direction
            Case Flex.Smoothlake.FlexLib.FMTXOffsetDirection.Down
                Return OFFSET_DOWN
            Case Flex.Smoothlake.FlexLib.FMTXOffsetDirection.Up
                Return OFFSET_UP
            Case Else
                Return OFFSET_SIMPLEX
        End Select

    End Function

    ''' <summary>
    ''' Only a present radio's own Connected flag counts; no selected radio counts as not connected.
    ''' </summary>
    Public Function RadioConnected() As Boolean
        If IsNothing(CurrentRadio) = True Then
            Return False
        Else
            Return CurrentRadio.Connected
        End If
    End Function

    ''' <summary>
    ''' Success depends on the host setting _memoryremoved within one second of the Remove call.
    ''' </summary>
    Public Function RemoveMemory(ByRef mem As Memory,
                                 Optional ByRef ErrMsg As String = "") As Boolean
        Dim TimeOutTime As Date

        Try
            mem.Remove()

            TimeOutTime = DateAdd(DateInterval.Second, 1, Now())
            Do
                Application.DoEvents()
            Loop Until (_memoryremoved = True Or Now() > TimeOutTime)

            If (_memoryremoved = False) Then
                Throw New ApplicationException("TIMEOUT ERROR:  RemoveMemory function timed out!")
            End If

            _memoryremoved = False
            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            _memoryremoved = False
            Return False

        End Try

    End Function

    ''' <summary>
    ''' i is a position in MemoryList, not the memory's Index; an out-of-range position is caught
    ''' and reported in ErrMsg.
    ''' </summary>
    Public Function RemoveMemory(ByRef i As Integer,
                                  Optional ByRef ErrMsg As String = "") As Boolean
        Dim TimeOutTime As Date

        Try
            Dim m As Memory = CurrentRadio.MemoryList(i)

            m.Remove()

            TimeOutTime = DateAdd(DateInterval.Second, 1, Now())
            Do
                Application.DoEvents()
            Loop Until (_memoryremoved = True Or Now() > TimeOutTime)

            If (_memoryremoved = False) Then
                Throw New ApplicationException("TIMEOUT ERROR:  RemoveMemory function timed out!")
            End If

            _memoryremoved = False
            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            _memoryremoved = False
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Selecting does not connect. An index out of API.RadioList range is caught, leaving the
    ''' previous selection unchanged.
    ''' </summary>
    Public Function SelectRadio(ByVal Index As Integer,
            Optional ByRef ErrMsg As String = "") As Boolean

        Try
            CurrentRadio = API.RadioList(Index)
            ConnectedRadioIndex = Index

            'GET CWX OBJECT FOR RADIO
            CurrentCWX = CurrentRadio.GetCWX

            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False

        End Try

    End Function
    ''' <summary>
    ''' The letter is matched through character code 65 + slice index, so 'A' selects index 0. On
    ''' success, the slice's panadapter also becomes CurrentPanadapter.
    ''' </summary>
    Public Function SelectSlice(ByVal strSlice As Char,
                     Optional ByRef ErrMsg As String = "") As Boolean
        Dim strTempMsg As String

        Try
            'CHECK FOR VALID RADIO
            If (IsNothing(CurrentRadio) = True) Then
                Throw New Exception("No radio selected!")
            End If

            strTempMsg = ""
            ' CheckRadioConnection clears CurrentRadio when the link is down, which lets the timer
            ' reconnect later.
            If (CheckRadioConnection(strTempMsg) = False) Then
                Throw New Exception(strTempMsg)
            End If

            'CHECK FOR INPUT SLICE
            If (IsNothing(strSlice)) Then
                Throw New Exception("No slice specified!")

                'CHECK FOR EXISTING SLICES
            ElseIf (CurrentRadio.SliceList.Count = 0) Then
                Throw New Exception("No slices foundd!")
            End If

            'FIND SELECTED SLICE
            For Each s As Slice In CurrentRadio.SliceList
                If (strSlice = Chr(s.Index + 65)) Then
                    CurrentSlice = s
                    CurrentPanadapter = CurrentSlice.Panadapter

                    Return True
                End If
            Next


            'IF GOT HERE, SLICE AINT THERE
            ErrMsg = "Slice '" & strSlice & "' not found!"
            Return False


        Catch ex As Exception
            ' Any failure clears the slice and panadapter selections, so later slice members do
            ' not use stale objects. A simple not-found leaves them as they were.
            CurrentSlice = Nothing
            CurrentPanadapter = Nothing

            ErrMsg = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Matches by numeric slice index; unlike the letter overload, it leaves CurrentPanadapter
    ''' unchanged.
    ''' </summary>
    Public Function SelectSlice(ByVal intSlice As Integer,
                               Optional ByRef ErrMsg As String = "") As Boolean
        Dim strTempMsg As String

        Try
            'CHECK FOR VALID RADIO
            If (IsNothing(CurrentRadio) = True) Then
                Throw New Exception("No radio selected!")
            End If

            strTempMsg = ""
            If (CheckRadioConnection(strTempMsg) = False) Then
                Throw New Exception(strTempMsg)
            End If

            'CHECK FOR INPUT SLICE
            If (IsNothing(intSlice)) Then
                Throw New Exception("No slice specified!")

                'CHECK FOR EXISTING SLICES
            ElseIf (CurrentRadio.SliceList.Count = 0) Then
                Throw New Exception("No slices foundd!")
            End If

            'FIND SELECTED SLICE
            For Each s As Slice In CurrentRadio.SliceList
                If (intSlice = s.Index) Then
                    CurrentSlice = s
                    Return True
                End If
            Next


            'IF GOT HERE, SLICE AINT THERE
            ErrMsg = "Slice '" & intSlice.ToString & "' not found!"
            Return False


        Catch ex As Exception
            CurrentSlice = Nothing
            ErrMsg = ex.Message
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Copies every listed field from _mem onto the radio's memory with index _index. An exception
    ''' partway through leaves the fields before it already written.
    ''' </summary>
    Public Function SetMemoryProperties(ByVal _index As Integer, ByVal _mem As Memory,
            Optional ByRef ErrMsg As String = "") As Boolean

        Try
            Dim lclMemory As Memory

            'FIND MEMORY TO BE UPDATED
            lclMemory = CurrentRadio.FindMemoryByIndex(_index)

            'SET PROPERTIES OF MEMORY TO BE UPDATED
            lclMemory.Owner = _mem.Owner
            lclMemory.Group = _mem.Group
            lclMemory.Freq = _mem.Freq
            lclMemory.Name = _mem.Name
            lclMemory.Mode = _mem.Mode
            lclMemory.Step = _mem.Step
            lclMemory.OffsetDirection = _mem.OffsetDirection
            lclMemory.RepeaterOffset = _mem.RepeaterOffset
            lclMemory.ToneMode = _mem.ToneMode
            lclMemory.ToneValue = _mem.ToneValue
            lclMemory.RFPower = _mem.RFPower
            lclMemory.RXFilterLow = _mem.RXFilterLow
            lclMemory.RXFilterHigh = _mem.RXFilterHigh
            lclMemory.SquelchOn = _mem.SquelchOn
            lclMemory.SquelchLevel = _mem.SquelchLevel
            lclMemory.RTTYMark = _mem.RTTYMark
            lclMemory.RTTYShift = _mem.RTTYShift
            lclMemory.DIGLOffset = _mem.DIGLOffset
            lclMemory.DIGUOffset = _mem.DIGUOffset

            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Only TONE_TX maps to CTCSS_TX; any other text turns the tone off.
    ''' </summary>
    Public Shared Function ToneModeFromString(ByVal Mode As String) _
            As Flex.Smoothlake.FlexLib.FMToneMode

        Select Case Mode
            Case TONE_TX
                Return Flex.Smoothlake.FlexLib.FMToneMode.CTCSS_TX
            Case Else
                Return Flex.Smoothlake.FlexLib.FMToneMode.Off
        End Select

    End Function

    ''' <summary>
    ''' Values other than CTCSS_TX map to TONE_OFF.
    ''' </summary>
    Public Shared Function ToneModeToString(ByVal Mode As Flex.Smoothlake.FlexLib.FMToneMode) _
            As String

        Select Case Mode
            Case Flex.Smoothlake.FlexLib.FMToneMode.CTCSS_TX
                Return TONE_TX
            Case Else
                Return TONE_OFF
        End Select

    End Function

#Region "CWX PASSTHRU FUNCTIONS"

    Public Sub CWX_ClearBuffer()
        CurrentCWX.ClearBuffer()
    End Sub

    Public Sub CWX_Erase(ByVal NrChar As Integer)
        CurrentCWX.Erase(NrChar)
    End Sub

#End Region


#Region "SSDRLIB PRIVATE FUNCTIONS"

    ''' <summary>
    ''' Polls API.RadioList for an exact serial match until found or TimeOut seconds pass. Index
    ''' stays -1 when nothing matches.
    ''' </summary>
    Private Function FindRadio(strSerNr As String, ByRef Index As Integer) As Boolean
        Dim DoneTime As Date

        Index = -1

        'WAIT FOR TIMEOUT PERIOD OR UNTIL RADIO FOUND
        DoneTime = DateAdd(DateInterval.Second, TimeOut, Now())
        While (Index = -1 And Now() < DoneTime)
            If (API.RadioList.Count <> 0) Then
                Index = API.RadioList.FindIndex(Function(x) x.Serial = strSerNr)
            End If
            Application.DoEvents()
        End While

        Return (Index >= 0)
    End Function

    Private Sub FormatConnectPanel(ProgramLogo As Image, ProgramName As String, ProgramVersion As String)
        ' Scales the logo to 100 px height, keeping its aspect. For example, a 150x120 image gives
        ' ww = 150 * (100/120) = 125.
        Dim h As Integer = ProgramLogo.Height,
            w As Integer = ProgramLogo.Width,
            hh As Integer = 100,
            ww As Integer = w * (hh / h)

        'SIZE AND POSITION LOGO
        picLogo.Size = New Size(ww, hh)
        picLogo.Location = New Point(16, 16)
        picLogo.Image = ProgramLogo

        'SIZE AND POSITION NAME PANEL
        pnlTitle.Location = New Point((picLogo.Right + 6), 16)
        ' The title and version panels take the width right of the logo, leaving a 16 px right
        ' margin. Their labels are 12 px narrower than the panels.
        pnlTitle.Width = pnlConnect.ClientSize.Width - pnlTitle.Left - 16
        lblTitle.Width = pnlTitle.Width - 12
        lblTitle.Text = ProgramName

        'SIZE AND POSITION VERSION PANEL
        pnlVersion.Location = New Point((picLogo.Right + 6), 80)
        pnlVersion.Width = pnlConnect.Width - pnlVersion.Left - 16
        lblVersion.Width = pnlVersion.Width - 12
        lblVersion.Text = ProgramVersion

    End Sub

    ''' <summary>
    ''' Sets the form size, panel visibility and which button Enter presses for the given mode.
    ''' </summary>
    Private Sub FormatDisplay(Mode As enumDisplayMode)
        Select Case Mode
            Case enumDisplayMode.Connect
                Me.ClientSize = pnlConnect.Size
                pnlConnect.Visible = True
                pnlNoRadios.Visible = False

                Me.AcceptButton = btnConnect

            Case enumDisplayMode.NoRadios
                Me.ClientSize = pnlConnect.Size
                pnlConnect.Visible = True
                pnlNoRadios.Visible = False

                Me.AcceptButton = btnClose


        End Select

    End Sub

    ''' <summary>
    ''' Clears and refills the caller's list in API.RadioList order, e.g. "Model - Callsign -
    ''' Nickname - s/n: Serial". Any exception is returned through ErrMsg with a False result.
    ''' </summary>
    Private Function GetListOfRadios(ByRef strList As ArrayList,
                        Optional ByRef ErrMsg As String = "") As Boolean

        Try
            strList.Clear()
            For Each r As Radio In API.RadioList
                strList.Add(r.Model & " - " & r.Callsign & " - " & r.Nickname & " - s/n: " & r.Serial)

            Next

            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try

    End Function

#End Region

#End Region

End Class
