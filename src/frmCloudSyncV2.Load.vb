' Sets up the cloud sync form when it loads and handles its small UI events. Load first gives the
' date, time and interval controls default values. It then reads each saved app setting and
' overwrites those controls, and starts or stops syncing according to the saved start type. After
' that it styles the two grids and calls SetConnection and ManageServices. Closing the window
' hides the form instead of ending it, and the three schedule radio buttons decide whether
' PanelBackupConfig is shown.
Imports NorreLor.mdlMain
Imports System.IO
Partial Public Class frmCloudSyncV2
    Inherits System.Windows.Forms.Form

    Private Sub dgvStatus_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvStatus.CellContentClick

    End Sub


    ''' <summary>
    ''' This handler runs whenever Checked changes in either direction, including when Load sets
    ''' Checked from the saved Schedule value.
    ''' </summary>
    Private Sub optBAckupinterval_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBAckupinterval.CheckedChanged
        PanelBackupConfig.Visible = True
    End Sub

    Private Sub opttwice_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opttwice.CheckedChanged
        PanelBackupConfig.Visible = False
    End Sub

    Private Sub optEvenings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEvenings.CheckedChanged
        PanelBackupConfig.Visible = False
    End Sub

    Private Sub frmCloudSyncV2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Unless blnCloseApp is set or Windows is shutting down or logging off, closing the window
        ' is cancelled and the form is only hidden, so the app keeps running and syncing in the
        ' background.
        If Not blnCloseApp And e.CloseReason <> CloseReason.WindowsShutDown Then e.Cancel = True
        ' Hide runs on every close request, including the ones that are not cancelled.
        Me.Hide()
    End Sub


    ''' <summary>
    ''' The window handle is created before Load runs. Load therefore restyles dgvUpload afterwards
    ''' and replaces the selection and row colors set here for the properties both set.
    ''' </summary>
    Private Sub frmCloudSyncV2_HandleCreated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.HandleCreated
        ''Set grid font and color scheme
        For Each col In dgvUpload.Columns
            col.HeaderCell.Style.BackColor = Color.FromArgb(38, 64, 81)
            col.HeaderCell.Style.ForeColor = Color.WhiteSmoke

        Next
        dgvUpload.DefaultCellStyle.SelectionBackColor = Color.FromArgb(253, 111, 81)
        dgvUpload.DefaultCellStyle.SelectionForeColor = Color.Black
        dgvUpload.RowsDefaultCellStyle.BackColor = Color.FromArgb(231, 207, 255)
        dgvUpload.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(237, 241, 208)
        dgvUpload.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
        dgvUpload.ColumnHeadersDefaultCellStyle.BackColor = Color.Black
        dgvUpload.BackgroundColor = Color.FromArgb(162, 212, 180)

    End Sub


    ''' <summary>
    ''' The three buttons only forward an ACTION value to TakeAction, which decides what each one
    ''' does.
    ''' </summary>
    Private Sub btnRefreshAllCompanies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshAllCompanies.Click
        TakeAction(ACTION.KEEPALL)
    End Sub

    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click

        TakeAction(ACTION.SETTINGS)
    End Sub
    Private Sub btnShowActiveCompanies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowActiveCompanies.Click

        TakeAction(ACTION.KEEPACTIVE)

    End Sub

    Private Sub frmCloudSyncV2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any exception in this block is logged. A failure part-way through leaves every later
        ' control at the defaults set above it.
        Try

            'panel client data
            ' Clears the selection highlight on every item. This does not change the check state.
            For i As Integer = 0 To clstTransactions.Items.Count - 1
                clstTransactions.SetSelected(i, False)
            Next

            ' The first item is checked until the saved Vouchers list below decides it. An empty
            ' list throws here, and that skips all saved settings below.
            clstTransactions.SetItemChecked(0, True) 'set first type to check

            ' These defaults are passed as the second argument to GetAppSettings in the reads
            ' further down, so they must be set before those reads.
            dtpSyncStartDate.Value = Date.Today

            ' This is the end date of the year running to 31 March. A day from April to December
            ' gives 31 March of the next year, and a day from January to 31 March gives 31 March
            ' of the current year. The + binds tighter than &, so the year is incremented before
            ' it is joined to the text.
            If Date.Today > CDate("31-Mar-" & Year(Date.Today)) And Date.Today <= CDate("31-Dec-" & Year(Date.Today)) Then
                dtpSyncEndDate.Value = CDate("31-Mar-" & Year(Date.Today) + 1)
            Else
                dtpSyncEndDate.Value = CDate("31-Mar-" & Year(Date.Today))
            End If


            ' A NumericUpDown throws if the value lies outside its Minimum and Maximum, and the
            ' catch would then skip every later step.
            UpDownHours.Value = 24

            dtpSyncStartTime.Value = CDate(Date.Today & " 11:00:00 AM") 'default sync time
            dtpSyncEndTime.Value = CDate(Date.Today & " 05:00:00 PM") 'default sync time

            'Check the current session
            SetConnection()

            ''start services
            strStartType = GetAppSettings("StartType", "Manual")
            ' Only the exact text Manual stops syncing. Any other stored StartType value turns the
            ' switch on and calls StartSync.
            If strStartType = "Manual" Then
                tsStartType.Checked = False
                StopAllSync()
            Else
                tsStartType.Checked = True
                StartSync(True, 0, True)
            End If

            ''frmCloudSyncV2 Tab Page 1
            ''Grab settings from file and populate controls
            PanelBackupConfig.Visible = False

            Dim strBackupSchedule As String
            strBackupSchedule = GetAppSettings("Schedule", "Evening")

            ' There is no Case Else, so an unrecognised Schedule leaves every option unchecked and
            ' the panel hidden. Setting Checked also fires the CheckedChanged handlers above.
            Select Case strBackupSchedule
                Case Is = "Evening"
                    optEvenings.Checked = True
                Case Is = "Twice"
                    opttwice.Checked = True
                Case Is = "Advanced"
                    optBAckupinterval.Checked = True : PanelBackupConfig.Visible = True

            End Select


            'Client data page
            Dim strSetting = GetAppSettings("SyncType", True)
            ' Only a stored value equal to False turns the switch off. Any other value leaves it
            ' checked.
            tsSyncData.Checked = True
            If strSetting = "False" Then
                tsSyncData.Checked = False
            End If


            Dim transArr() As String
            strSetting = GetAppSettings("Vouchers", "Sales")
            transArr = Split(strSetting, ",")
            ' Item 0 is unchecked here so that only the saved Vouchers list decides which items
            ' end up checked.
            clstTransactions.SetItemChecked(0, False)
            For i = 0 To transArr.GetUpperBound(0)

                For j As Integer = 0 To clstTransactions.Items.Count - 1

                    ' Each saved name is compared with the text of every item. Names that match no
                    ' item are ignored, and a repeated name just checks the same item again. For
                    ' example, "Sales,Purchase" checks exactly the items with those two texts.
                    If clstTransactions.Items.Item(j).ToString = transArr(i) Then

                        clstTransactions.SetItemChecked(j, True)

                    End If

                Next

            Next

            ' CDate throws on stored text it cannot read as a date. That jumps to the catch and
            ' leaves every later setting at its default.
            strSetting = GetAppSettings("SyncStartDate", dtpSyncStartDate.Value)
            dtpSyncStartDate.Value = CDate(strSetting)
            strSetting = GetAppSettings("SyncEndDate", dtpSyncEndDate.Value)
            dtpSyncEndDate.Value = CDate(strSetting)
            strSetting = GetAppSettings("SyncStartTime", dtpSyncStartTime.Value)
            dtpSyncStartTime.Value = CDate(strSetting)
            strSetting = GetAppSettings("SyncEndTime", dtpSyncEndTime.Value)
            dtpSyncEndTime.Value = CDate(strSetting)

            strSetting = GetAppSettings("SyncInterval", UpDownHours.Value)
            ' A saved interval outside the control's range throws here in the same way.
            UpDownHours.Value = CDec(strSetting)

            strSetting = GetAppSettings("SyncDays", "Monday;Tuesday;Wednesday;Thursday;Friday")
            ' The weekday default checks Monday to Friday. Any other string first clears all seven
            ' boxes, so only the days it lists end up checked.
            If strSetting = "Monday;Tuesday;Wednesday;Thursday;Friday" Then
                chkSunday.Checked = False
                chkMonday.Checked = True
                chkTuesday.Checked = True
                chkWednesday.Checked = True
                chkThursday.Checked = True
                chkFriday.Checked = True
                chkSaturday.Checked = False
            Else
                chkSunday.Checked = False
                chkMonday.Checked = False
                chkTuesday.Checked = False
                chkWednesday.Checked = False
                chkThursday.Checked = False
                chkFriday.Checked = False
                chkSaturday.Checked = False
            End If


            Dim daysArr() As String
            daysArr = Split(strSetting, ";")

            ' Each name separated by ";" checks its box. For example, "Saturday;Sunday" leaves
            ' just those two checked, and unknown names have no effect.
            For i = 0 To daysArr.GetUpperBound(0)

                If daysArr(i) = "Sunday" Then chkSunday.Checked = True
                If daysArr(i) = "Monday" Then chkMonday.Checked = True
                If daysArr(i) = "Tuesday" Then chkTuesday.Checked = True
                If daysArr(i) = "Wednesday" Then chkWednesday.Checked = True
                If daysArr(i) = "Thursday" Then chkThursday.Checked = True
                If daysArr(i) = "Friday" Then chkFriday.Checked = True
                If daysArr(i) = "Saturday" Then chkSaturday.Checked = True

            Next


        Catch ex As Exception
            ' The error is passed to AddLog with True as the second argument. The styling and
            ' startup blocks below still run.
            AddLog("Could not load saved settings : " & ex.Message, True)
        End Try

        ' Any exception in this styling block is swallowed without being logged.
        Try
            ''Set grid font and color scheme for uploads grid
            Me.dgvUpload.EnableHeadersVisualStyles = False

            For Each col In dgvUpload.Columns
                col.HeaderCell.Style.BackColor = Color.FromArgb(38, 64, 81)
                col.HeaderCell.Style.ForeColor = Color.WhiteSmoke
            Next

            ' A cell enters edit mode as soon as it gets focus.
            dgvUpload.EditMode = DataGridViewEditMode.EditOnEnter
            dgvUpload.DefaultCellStyle.SelectionBackColor = Color.FromArgb(204, 241, 197)
            dgvUpload.DefaultCellStyle.SelectionForeColor = Color.Black
            dgvUpload.RowHeadersDefaultCellStyle.SelectionBackColor = Color.Empty
            dgvUpload.RowsDefaultCellStyle.BackColor = Color.WhiteSmoke
            dgvUpload.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(231, 207, 255)
            dgvUpload.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
            dgvUpload.ColumnHeadersDefaultCellStyle.BackColor = Color.Black

            dgvUpload.RowHeadersVisible = False
            dgvUpload.BackgroundColor = Color.WhiteSmoke

            'Set grid font and color scheme for status grid
            Me.dgvStatus.EnableHeadersVisualStyles = False

            For Each col In dgvStatus.Columns
                col.HeaderCell.Style.BackColor = Color.FromArgb(38, 64, 81)
                col.HeaderCell.Style.ForeColor = Color.WhiteSmoke
            Next
            dgvStatus.EditMode = DataGridViewEditMode.EditOnEnter
            dgvStatus.DefaultCellStyle.SelectionBackColor = Color.FromArgb(253, 111, 81)
            dgvStatus.DefaultCellStyle.SelectionForeColor = Color.Black
            dgvStatus.RowHeadersDefaultCellStyle.SelectionBackColor = Color.Empty
            dgvStatus.RowsDefaultCellStyle.BackColor = Color.FromArgb(162, 212, 180)
            dgvStatus.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(237, 241, 208)
            dgvStatus.ColumnHeadersDefaultCellStyle.ForeColor = Color.White
            dgvStatus.ColumnHeadersDefaultCellStyle.BackColor = Color.Black

            dgvStatus.RowHeadersVisible = False
            dgvStatus.BackgroundColor = Color.FromArgb(162, 212, 180)

            ' AddTime sits inside the silent block, so a failure here is not logged.
            AddTime()
        Catch ex As Exception

        End Try

        Try
            Me.Font = New Font("Segoe UI", 13, FontStyle.Regular)

            ' This static switch turns off the cross-thread access check for every control in the
            ' process, not only this form.
            Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
            ' SetConnection was already called during the settings load, and that result was
            ' discarded. This second call stores its result in blnStartSync before ManageServices
            ' runs.
            blnStartSync = SetConnection()
            ManageServices()
        Catch ex As Exception
            AddLog("Could not start services : " & ex.Message, True)
        End Try
    End Sub

End Class
