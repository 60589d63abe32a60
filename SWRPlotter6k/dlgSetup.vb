Option Strict Off
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms

Friend Class dlgSetup

    ''' <summary>
    ''' Starts at -1, which matches no region, so the first timer tick always fills the grid and
    ''' colours the region buttons.
    ''' </summary>
    Dim intActiveRegion As Integer = -1

    ''' <summary>
    ''' The button text and colour follow this value only after the AutoConnect setter runs.
    ''' </summary>
    Dim propAutoConnect As Boolean = True

    ''' <summary>
    ''' 0.25 lies inside udDelay's designer range of 0.10 to 5.00, in steps of 0.05.
    ''' </summary>
    Friend Property Delay As Decimal = DEFAULT_Delay

    Friend Property ErrorMessage As String = ""

    Friend Property ITURegion As Integer = DEFAULT_ITU_Region

    Friend Property NrPoints As Integer = DEFAULT_NrPoints

    Friend Property PowerLevel As Integer = DEFAULT_PowerLevel

    Private Sub dlgSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Runs on every close path, and Load restores this position because StartPosition is
        ' Manual.
        My.Settings.SetupWindowPosition = Me.Location
        My.Settings.Save()

    End Sub

    Private Sub dlgSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Set up the DataGridView
        Call SetupDataGridView()

        ' Populate the datagridview
        Me.BandLimits = dtBandLimits

        ' Populate Power Setting
        Me.udPower.Value = Me.PowerLevel

        ' Populate the number of points
        Me.udPoints.Maximum = MAX_NR_POINTS
        ' NumericUpDown throws if Value is outside Minimum..Maximum, so the stored count is capped
        ' at 35 first.
        Me.udPoints.Value = Math.Min(Me.NrPoints, MAX_NR_POINTS)

        ' Set Delay    
        Me.udDelay.Value = Me.Delay

        ' set the form postion according to the settings
        Me.Location = My.Settings.SetupWindowPosition

        ' enable the timer to update the datagridview
        Me.tmrSetup.Enabled = True

    End Sub

    Private Sub btnAutoconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoconnect.Click

        Me.AutoConnect = Not (Me.AutoConnect)

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' set return code
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

        ' done
        Me.Close()

    End Sub

    Private Sub btnRegion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegion3.Click, btnRegion2.Click, btnRegion1.Click

        ' save the current region (as shown in the datagridview) back to the Band Limits datatable
        If Not SaveRegion(Me.ITURegion, Me.BandLimits, Me.ErrorMessage) Then
            MsgBox(Me.ErrorMessage, MsgBoxStyle.Exclamation, "ERROR SAVING BAND LIMITS!")
            Exit Sub
        End If

        ' select the new region based upon the button clicked
        Me.ITURegion = CInt(Replace(sender.name, "btnRegion", ""))

    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click

        If MsgBox("WARNING:  You are about to reset all settings and band limits to their default values!" + vbNewLine + vbNewLine + "Are you certain that you wish to do this?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "CONFIRM RESET TO DEFAULTS!") = MsgBoxResult.Yes Then

            ' set dialog return and close
            Me.DialogResult = System.Windows.Forms.DialogResult.Retry
            ' Retry is how the caller tells a reset apart from Save (OK) and Cancel.
            Me.Close()

        End If

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' save the form settings
        Me.PowerLevel = CInt(Me.udPower.Value)
        ' udPoints has no decimal places, so CInt only converts the type.
        Me.NrPoints = CInt(Me.udPoints.Value)
        Me.Delay = Me.udDelay.Value

        ' save the current region (as shown in the datagridview) back to the Band Limits datatable
        If Not SaveRegion(Me.ITURegion, Me.BandLimits, Me.ErrorMessage) Then
            MsgBox(Me.ErrorMessage, MsgBoxStyle.Exclamation, "ERROR SAVING BAND LIMITS!")
            Exit Sub
        End If

        ' close the form
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub tmrSetup_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSetup.Tick

        Dim strControl As String
        Dim intX As Integer

        ' The grid is rebuilt only when the region changes. Region buttons only set ITURegion, and
        ' this tick does the redraw.
        If Me.intActiveRegion <> Me.ITURegion Then

            ' Set up the datagridview for the current Region
            Call PopulateDataGridView(Me.ITURegion)

            ' Update the region buttons
            For intX = 1 To 3

                ' calculate the name of the control to address
                strControl = "btnRegion" + intX.ToString

                ' if the button should be highlighted, set its color accordingly
                If intX = Me.ITURegion Then
                    ' Buttons are looked up by name, so renaming a region button breaks this loop
                    ' as well as the click handler.
                    Me.grpRegion.Controls(strControl).BackColor = Color.Aquamarine
                Else
                    Me.grpRegion.Controls(strControl).BackColor = Color.Gainsboro
                End If

            Next intX

            ' save the current active region for the next call
            Me.intActiveRegion = Me.ITURegion

        End If

    End Sub

    Friend Property AutoConnect() As Boolean

        Get

            Return propAutoConnect

        End Get

        Set(ByVal Value As Boolean)

            propAutoConnect = Value
            If Value = True Then
                Me.btnAutoconnect.BackColor = Color.PaleGreen
                Me.btnAutoconnect.Text = "On"
            Else
                Me.btnAutoconnect.BackColor = Color.Pink
                Me.btnAutoconnect.Text = "Off"
            End If

        End Set

    End Property

    Friend Property BandLimits As DataTable

    Private Sub PopulateDataGridView(ByVal intRegion As Integer)

        Dim dr As DataRow
        Dim dRows() As DataRow
        Dim intBand As Integer = 0
        Dim dblLow As Double = 0
        Dim dblHigh As Double = 0
        Dim objItems() As Object
        Dim strItem(2) As Object
        Dim intX As Integer
        Dim strFilter As String
        Dim strSort As String

        ' Reset the Rows Collection for the datagridview
        Me.dgvBandLimits.Rows.Clear()

        ' setup a query into the dataset to sort bands in descending order
        strFilter = "Region = " & intRegion
        ' Bands are in metres, so descending order lists the lowest frequencies first, e.g. 160m
        ' before 2m.
        strSort = "Band DESC"

        ' get a collection of dataRows
        dRows = dtBandLimits.Select(strFilter, strSort)

        ' iterate through the collection to generate a row for each one
        For intX = 0 To dRows.Length - 1

            ' select the next row of data from the result set
            dr = dRows(intX)

            ' itemize this DataRow
            objItems = dr.ItemArray

            ' collect the discrete values
            intBand = CInt(objItems(1))
            ' Column positions are fixed: Region, Band, low limit, high limit. SaveRegion writes
            ' them back in the same order.
            dblLow = CDbl(objItems(2))
            dblHigh = CDbl(objItems(3))

            ' set the values to the grid's strings 
            strItem(0) = CStr(intBand) & "m"
            ' Three decimals, e.g. 14.35 becomes "14.350". SaveRegion reads this text back with
            ' CDbl in the same culture.
            strItem(1) = dblLow.ToString("0.000")
            strItem(2) = dblHigh.ToString("0.000")

            ' add the band limit to the grid
            Me.dgvBandLimits.Rows.Add(strItem)

        Next intX

    End Sub

    Private Function SaveRegion(ByVal intRegion As Integer, ByRef dt As DataTable, Optional ByRef ErrMsg As String = "") As Boolean

        ' saves the current region data from the datagrid_view {as shown} back to the Band Limits DataTable

        Dim strFilter As String
        Dim objRows As DataRow()
        Dim intBand As Integer
        Dim strRegion As String = intRegion.ToString
        Dim dblHigh As Double
        Dim dblLow As Double

        Try

            ' Fetch the band limits data from the data grid
            For Each dgvr As DataGridViewRow In Me.dgvBandLimits.Rows

                ' read the band, high and low limits
                intBand = CInt(Replace(CStr(dgvr.Cells(0).Value), "m", ""))
                dblLow = CDbl(dgvr.Cells(1).Value)
                dblHigh = CDbl(dgvr.Cells(2).Value)

                ' select the row from the datatable
                strFilter = "Region=" & strRegion & " AND Band=" & intBand.ToString

                ' Exactly one row is expected for each region and band. If none matches, the index
                ' fails and the error is caught below.
                objRows = dt.Select(strFilter)

                ' Set the data values
                objRows(0).ItemArray = New Object() {intRegion, intBand, dblLow, dblHigh}

            Next
            ' Marks every row unchanged, so the table keeps no pending edits after a save.
            dt.AcceptChanges()

            Return True

        Catch ex As Exception

            ' Any bad cell text or missing row ends up here. Rows written before the failure keep
            ' their new values, and AcceptChanges is skipped.
            ErrMsg = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Only Load calls this. A second call would add the three columns again.
    ''' </summary>
    Private Sub SetupDataGridView()

        ' Set the default style for the column header
        Me.dgvBandLimits.ColumnHeadersDefaultCellStyle.BackColor = Color.Navy
        Me.dgvBandLimits.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        Me.dgvBandLimits.ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 10, FontStyle.Bold)
        Me.dgvBandLimits.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Band Column
        Dim colBand As New DataGridViewTextBoxColumn
        colBand.Name = "colBand"
        colBand.HeaderText = "Band"
        colBand.DataPropertyName = "Band"
        colBand.Width = 60
        ' Read-only because SaveRegion uses the band text to find the table row.
        colBand.ReadOnly = True  ' to be readonly (not changed)
        Me.dgvBandLimits.Columns.Add(colBand)

        ' Low Limit
        Dim colLowLimit As New DataGridViewTextBoxColumn
        colLowLimit.Name = "colLowLimit"
        colLowLimit.HeaderText = "Low Limit" & vbNewLine & "(MHz)"
        colLowLimit.DataPropertyName = "LowLimit"
        colLowLimit.Width = 120
        Me.dgvBandLimits.Columns.Add(colLowLimit)

        ' High Limit
        Dim colHighLimit As New DataGridViewTextBoxColumn

        colHighLimit.Name = "colHighLimit"
        colHighLimit.HeaderText = "High Limit" & vbNewLine & "(MHz)"
        colHighLimit.DataPropertyName = "HighLimit"
        colHighLimit.Width = 120
        Me.dgvBandLimits.Columns.Add(colHighLimit)

        ' set the grid lines to show cell borders
        Me.dgvBandLimits.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
        Me.dgvBandLimits.CellBorderStyle = DataGridViewCellBorderStyle.Single
        Me.dgvBandLimits.GridColor = Color.Black

        ' turn off the row header (to the left  of each row)
        Me.dgvBandLimits.RowHeadersVisible = False

        ' set the selection mode to disable row selection - only cells
        Me.dgvBandLimits.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' disable multi-select
        Me.dgvBandLimits.MultiSelect = False

        ' Set the row formatting for all the rows
        Me.dgvBandLimits.RowsDefaultCellStyle.BackColor = SystemColors.Control
        Me.dgvBandLimits.RowsDefaultCellStyle.ForeColor = SystemColors.ControlText
        Me.dgvBandLimits.RowsDefaultCellStyle.Font = New Font("Arial", 10, FontStyle.Regular)
        Me.dgvBandLimits.RowsDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

    End Sub

End Class
