' Holds the SWR plotter's setup parameters and band limit table, and measures SWR at a frequency
' through the SSDR object. Each setup property reads or writes a string row in the "Setup" table
' of dsSetup through SetupDataParameter, passing a DEFAULT_ constant as the fallback, and some
' setters also update frmSWRPlotter6k. LoadSetupFile and LoadBandLimitsFile each create their file
' from defaults when it is missing and then load it. Band limits are stored as pipe-separated text
' lines under one header line, and SaveBandLimitsDataTable writes them back from dtBandLimits.
' GetSWR tunes to a frequency, waiting with TimeDelay(Delay) between steps, and formats the
' reading as text.
Imports System.Globalization
Imports System.IO
Imports SSDRlib

Module modSWRPlotter6k
    Friend Const DEFAULT_AutoConnect As Boolean = True
    Friend Const DEFAULT_Delay As Decimal = 0.25D
    Friend Const DEFAULT_ITU_Region As Integer = 2
    Friend Const DEFAULT_MaxSWR As Double = 5
    Friend Const DEFAULT_NrPoints As Integer = 10
    Friend Const DEFAULT_PowerLevel As Integer = 5
    ''' <summary>
    ''' Passed to frmSWRPlotter6k.ClearPlot as the plot number when the NrPoints setter clears every
    ''' plot.
    ''' </summary>
    Friend Const ALL_PLOTS As Integer = -1
    ''' <summary>
    ''' Upper cap on NrPoints, applied both when the value is stored and again when it is read back.
    ''' </summary>
    Friend Const MAX_NR_POINTS As Integer = 35

    '-- SETUP parameters:
    Friend dsSetup As DataSet
    ''' <summary>
    ''' Band limits table written out by SaveBandLimitsDataTable, with columns Region, Band,
    ''' LowLimit and HighLimit.
    ''' </summary>
    Friend dtBandLimits As New DataTable
    Friend SetupFileName As String
    Friend BandLimitsFileName As String

    ''' <summary>
    ''' Listed from the longest wavelength to the shortest, which is the same Band DESC order
    ''' SaveBandLimitsDataTable sorts by.
    ''' </summary>
    Friend BandList As Integer() = {160, 80, 40, 30, 20, 17, 15, 12, 10, 6, 4}    '-- Frequency band designators
    ''' <summary>
    ''' The ITU_Region setter ignores any value that is not in this list.
    ''' </summary>
    Friend RegionList As Integer() = {1, 2, 3}                                    '-- ITU Region list 

    '--------------------------------------------------------------------------------------------------------------
    '-- SETUP parameters
    '--------------------------------------------------------------------------------------------------------------
    '-- This parameter, if True, tells the app to auto-reconnect at start-up
    Friend Property AutoConnect As Boolean
        Get
            ' The value is stored as the text "True" or "False" from Boolean.ToString, which CBool
            ' converts back.
            Return CBool(modSWRPlotter6k.SetupDataParameter(NameOf(AutoConnect), DEFAULT_AutoConnect.ToString))
        End Get
        Set(value As Boolean)
            modSWRPlotter6k.SetupDataParameter(NameOf(AutoConnect)) = value.ToString
        End Set
    End Property

    '---------------------------------------------------------------
    Friend Property Delay As Decimal
        Get
            ' AllowDecimalPoint accepts digits with the current culture's decimal separator,
            ' matching what value.ToString writes in the setter.
            Return Decimal.Parse(SetupDataParameter(NameOf(Delay), DEFAULT_Delay.ToString),
                                 NumberStyles.AllowDecimalPoint)
        End Get
        Set(value As Decimal)
            SetupDataParameter(NameOf(Delay)) = value.ToString
        End Set
    End Property

    '--------------------------------------------------------------------------------------------------------------
    '-- This parameter tells the plot window which region to use for the frequency points
    Friend Property ITU_Region As Integer
        Get
            Return CInt(SetupDataParameter(NameOf(ITU_Region), DEFAULT_ITU_Region.ToString))
        End Get
        Set(value As Integer)
            ' A region outside 1 to 3 is silently dropped: nothing is stored and the form is not
            ' told.
            If RegionList.Contains(value) Then
                SetupDataParameter(NameOf(ITU_Region)) = value.ToString
                ' The plot window is updated straight away so its frequency points follow the new
                ' region.
                frmSWRPlotter6k.SetITUregion(value)
            End If
        End Set
    End Property

    '-- MaxSWR is used to limit the y-axis display maximum value in the SWR plotter
    Friend Property MaxSWR As Double
        Get
            Return Double.Parse(SetupDataParameter(NameOf(MaxSWR), DEFAULT_MaxSWR.ToString), NumberStyles.AllowDecimalPoint)
        End Get
        Set(value As Double)
            SetupDataParameter(NameOf(MaxSWR)) = value.ToString
        End Set
    End Property

    '-----------------------------------------------------------------------------
    '-- This paramter tells how many points to calculate across the band
    Friend Property NrPoints As Integer
        Get
            ' Clamps again on read, so a larger number edited into the setup file still yields at
            ' most 35.
            Return Math.Min(Integer.Parse(SetupDataParameter(NameOf(NrPoints), DEFAULT_NrPoints.ToString)),
                            MAX_NR_POINTS)
        End Get
        Set(value As Integer)
            ' For example, setting 50 stores "35", while setting 20 stores "20".
            If value > MAX_NR_POINTS Then
                SetupDataParameter(NameOf(NrPoints)) = MAX_NR_POINTS.ToString
            Else
                SetupDataParameter(NameOf(NrPoints)) = value.ToString
            End If
            ' Changing the point count invalidates every existing plot, so all of them are
            ' cleared.
            frmSWRPlotter6k.ClearPlot(ALL_PLOTS, True)
        End Set
    End Property

    '-- This parameter is the power level setting
    Friend Property PowerLevel As Integer
        Get
            ' Val reads only the leading numeric part, so "12x" gives 12 and text with no leading
            ' digits gives 0 rather than throwing.
            Return CInt(Val(SetupDataParameter(NameOf(PowerLevel), DEFAULT_PowerLevel.ToString)))
        End Get
        Set(value As Integer)
            SetupDataParameter(NameOf(PowerLevel)) = CStr(value)
        End Set
    End Property

    '------------------------------------------------------------------
    '-- Parameter functions to get/set values in the 'dsSetup' dataset
    Private Property SetupDataParameter(strParameter As String, Optional strDefault As String = Nothing) As String
        Get
            ' Looks up the row whose ParameterName matches strParameter and returns its
            ' ParameterValue, with strDefault as the fallback. On failure it shows a message box
            ' and returns the marker text "***ERROR***".
            Dim msg = ""
            Dim strValue = ""
            If Not GetDataSetValue(dsSetup, "Setup", "ParameterName", strParameter,
                                    "ParameterValue", strValue, strDefault, msg) Then
                MsgBox("Error getting '" & strParameter & "' value!" & vbCrLf & vbCrLf &
                               msg, MsgBoxStyle.Exclamation, "ERROR SETTING SETUP PARAMETER!")
                Return "***ERROR***"
            End If
            Return strValue
        End Get
        Set(value As String)
            Dim msg = ""
            ' Writes value into the matching Setup row; a failure is reported in a message box and
            ' is not passed back to the caller.
            If Not SetDataSetValue(dsSetup, "Setup", "ParameterName", strParameter, "ParameterValue",
                                     value, msg) Then
                MsgBox("Error setting '" & strParameter & "' value!" & vbCrLf & vbCrLf &
                        msg, MsgBoxStyle.Exclamation, "ERROR SETTING SETUP PARAMETER!")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gives one fixed color for each plot number from 0 to 4; any other number returns the
    ''' default, empty Color.
    ''' </summary>
    Friend ReadOnly Property PlotColor(PlotNr As Integer) As Color
        Get
            Dim colr As Color
            Select Case PlotNr
                Case 0
                    colr = Color.Red
                Case 1
                    colr = Color.Green
                Case 2
                    colr = Color.Blue
                Case 3
                    colr = Color.Brown
                Case 4
                    colr = Color.Purple
            End Select
            Return colr
        End Get
    End Property

    Friend Function CreateDefaultBandLimitsFile(strFileName As String,
                                                Optional ByRef ErrMsg As String = "") As Boolean

        Try
            Dim s As String = My.Resources.BandLimits

            '-- replace all CR-LF characters. That will make each line be defined with just a "~"
            s = Replace(s, vbCrLf, "~")
            s = Replace(s, vbCr, "~")
            s = Replace(s, vbLf, "~")

            Dim lines = Split(s, "~")

            ' Any existing file is removed, so the embedded BandLimits resource fully replaces it.
            If File.Exists(strFileName) Then File.Delete(strFileName)
            File.WriteAllLines(strFileName, lines)
            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try
    End Function

    Friend Function CreateSetupFile(strSetupFile As String, Optional ByRef ErrMsg As String = "") As Boolean
        Try

            Dim dt As New DataTable("Setup")
            Dim dCol As DataColumn

            dCol = New DataColumn("ParameterName", Type.GetType("System.String"))
            dt.Columns.Add(dCol)
            dCol = New DataColumn("ParameterValue", Type.GetType("System.String"))
            dt.Columns.Add(dCol)

            ' Seeds one row per setup parameter with its default, in the same string form the
            ' property setters store.
            dt.Rows.Add(NameOf(AutoConnect), DEFAULT_AutoConnect.ToString)
            dt.Rows.Add(NameOf(Delay), DEFAULT_Delay.ToString)
            dt.Rows.Add(NameOf(ITU_Region), CStr(DEFAULT_ITU_Region))
            dt.Rows.Add(NameOf(MaxSWR), CStr(DEFAULT_MaxSWR))
            dt.Rows.Add("MainWindowPosition", "0,0")
            dt.Rows.Add(NameOf(NrPoints), CStr(DEFAULT_NrPoints))
            dt.Rows.Add(NameOf(PowerLevel), CStr(DEFAULT_PowerLevel))
            dt.Rows.Add("SetupWindowPosition", "0,0")

            Dim ds As New DataSet
            ds.DataSetName = "SWRplotter_Setup_Data"
            ds.Tables.Add(dt)
            ' Marks the seeded rows as unchanged before the dataset is saved.
            ds.AcceptChanges()

            ' The data folder is created first, because SaveXMLdata writes into it.
            If Not My.Computer.FileSystem.DirectoryExists(MyDataPath) Then
                My.Computer.FileSystem.CreateDirectory(MyDataPath)
            End If

            Return SaveXMLdata(strSetupFile, ds, ErrMsg)

        Catch ex As Exception
            ErrMsg = "FUNCTION:  CreateSetupFile -- " & ex.Message & vbCrLf
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The object GetSWR uses to set the slice frequency, switch Tune on and off, and read SWR.
    ''' </summary>
    Friend SSDR As SSDRlib

    Friend Function GetSWR(dblFreq As Double, ByRef avgSWR As Single,
                        Optional ByRef strSWR As String = "", Optional ByRef ErrMsg As String = "") As Boolean
        Try
            ' Sets the frequency first, then pauses so the change can settle before Tune is
            ' switched on.
            SSDR.CurrentSlice.Freq = dblFreq
            TimeDelay(Delay)
            SSDR.Tune = True
            TimeDelay(Delay)

            '-- get the average value for the SWR
            For i As Integer = 1 To DEFAULT_NrPoints
                avgSWR = SSDR.SWR
                If avgSWR > 0 Then Exit For
                TimeDelay(Delay)
            Next

            If avgSWR < 10.0 Then
                ' The frequency is right-aligned in 6 characters and the SWR in 4, so 7.15 MHz at
                ' 1.5 gives " 7.150 MHz = 1.50:1".
                strSWR = Microsoft.VisualBasic.Right(Space(6) & Format(dblFreq, "#0.000"), 6) & " MHz = " & Microsoft.VisualBasic.Right(Space(4) & Format(avgSWR, "#0.00"), 4) & ":1"
            Else
                strSWR = Microsoft.VisualBasic.Right(Space(6) & Format(dblFreq, "#0.000"), 6) & " MHz = >10:1"
            End If
            ' Tune is switched off on success here and also in the Catch block.
            SSDR.Tune = False
            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            ' SSDR may be Nothing if the failure happened before it existed, so it is checked
            ' before Tune is switched off.
            If Not IsNothing(SSDR) Then SSDR.Tune = False
            avgSWR = 0
            strSWR = ""
            Return False
        End Try
    End Function

    Friend Function LoadBandLimitsFile(strFileName As String, ByRef dt As DataTable, Optional ByRef ErrMsg As String = "") As Boolean

        Try
            If Not My.Computer.FileSystem.FileExists(strFileName) Then

                If Not CreateDefaultBandLimitsFile(strFileName, ErrMsg) _
                    Then Throw New ApplicationException("Error creating default band limits file!" & vbCrLf & vbCrLf & ErrMsg)
            End If

            ' A new table is always built, so any table the caller passed in is replaced, and it
            ' is set to Nothing on failure.
            dt = New DataTable("BandLimits")

            dt.Columns.Add("Region", GetType(Integer))
            dt.Columns.Add("Band", GetType(Integer))
            dt.Columns.Add("LowLimit", GetType(Double))
            dt.Columns.Add("HighLimit", GetType(Double))
            dt.AcceptChanges()

            Dim lines = File.ReadAllLines(strFileName)
            Dim items() As String

            ' Starts at index 1 to skip the header line. Each later line is
            ' "Region|Band|Low|High", with the limits in invariant-culture format, so
            ' "2|40|7.0|7.3" becomes Region 2, Band 40, 7.0, 7.3.
            For i As Integer = 1 To lines.Length - 1
                items = Split(lines(i), "|")
                dt.Rows.Add(Integer.Parse(items(0)), Integer.Parse(items(1)),
                            Double.Parse(items(2), CultureInfo.InvariantCulture), Double.Parse(items(3), CultureInfo.InvariantCulture))
            Next
            dt.AcceptChanges()

            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            dt = Nothing
            Return False
        End Try
    End Function

    Friend Function LoadSetupFile(strFileName As String, Optional ByRef ErrMsg As String = "") As Boolean
        Try

            If Not My.Computer.FileSystem.FileExists(strFileName) Then
                If Not CreateSetupFile(strFileName, ErrMsg) Then Throw New ApplicationException("Error creating setup data file!" & vbCrLf & vbCrLf & ErrMsg)
            End If

            ' The setup properties all read dsSetup, so this load needs to succeed before any of
            ' them is used.
            If Not LoadXMLdata(strFileName, dsSetup, Nothing, ErrMsg) Then Throw New ApplicationException("Error loading setup data!" & vbCrLf & vbCrLf & ErrMsg)

            Return True

        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try
    End Function

    '-- uses the dtBandLimits data table
    Public Function SaveBandLimitsDataTable(strFilePath As String, Optional ByRef ErrMsg As String = "") As Boolean
        Try
            Dim rg As Integer = 0
            Dim band As Integer = 0
            Dim bdLow As Double = 0
            Dim bdHigh As Double = 0

            ' The empty filter selects every row, sorted by region and then from band 160 down to
            ' band 4.
            Dim lstSorted = dtBandLimits.Select("", "Region ASC, Band DESC")
            ' Sized to Length + 1, so slot 0 holds the header line and row i goes into slot i + 1.
            Dim items(lstSorted.Length) As String

            items(0) = "Region,Band,LowLimit,HighLimit"

            For i = 0 To lstSorted.Length - 1
                Dim s(3) As String
                rg = CInt(lstSorted(i)("Region"))
                s(0) = rg.ToString

                band = CInt(lstSorted(i)("Band"))
                s(1) = band.ToString

                bdLow = CDbl(lstSorted(i)("LowLimit"))
                ' Invariant culture keeps "." as the decimal separator, which is the format
                ' LoadBandLimitsFile parses.
                s(2) = bdLow.ToString(CultureInfo.InvariantCulture)

                bdHigh = CDbl(lstSorted(i)("HighLimit"))
                s(3) = bdHigh.ToString(CultureInfo.InvariantCulture)

                items(i + 1) = Join(s, "|")
            Next

            ' The old file is deleted first, because AppendAllLines would otherwise add these
            ' lines after the existing content.
            If File.Exists(strFilePath) Then File.Delete(strFilePath)
            File.AppendAllLines(strFilePath, items)
            Return True
        Catch ex As Exception
            ErrMsg = ex.Message
            Return False
        End Try
    End Function


End Module
