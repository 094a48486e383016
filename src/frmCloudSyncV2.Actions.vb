' Runs the sync console's actions: handlers for the upload grid, the buttons, the tray menu and
' the settings page turn clicks into status values in the grid and into stored settings, and
' ManageServices turns those statuses into worker threads. A row's colStatus is the shared state:
' "Start" asks ManageServices to launch a clsUpload on its own thread and mark the row "Running",
' and "Stop" asks it to stop the matching worker and abort its thread. Workers, threads and row
' references sit in arrays indexed by upload-grid row. ManageServices acts only when the start
' type is not "Manual"; in Manual mode uploads run once through OneTimeUpload.
Imports DCSCustomControls
Imports System.Threading
Imports System.Collections.Generic
Imports System.ComponentModel

Partial Public Class frmCloudSyncV2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Walks every upload-grid row and carries out the command in its colStatus. It is the only
    ''' place here that creates or stops worker threads, so the handlers that set "Start" or "Stop"
    ''' call it afterwards. A row that reads "Running" is left alone, so repeated calls do not
    ''' launch a second worker for it.
    ''' </summary>
    Private Sub ManageServices()
        ' Manual mode runs uploads once through OneTimeUpload instead of through background
        ' workers, so nothing here applies.
        If Me.strStartType = "Manual" Then
            Exit Sub
        End If

        ' The loop runs to RowCount - 1. That can include the grid's blank new row, which the
        ' check below skips because its cells are empty.
        For intCount = 0 To dgvUpload.RowCount - 1
            ' An exception in one row is swallowed so the remaining rows are still handled.
            Try
                ' VB's And evaluates all four tests, which is harmless here because each test only
                ' reads a cell. A row is handled only when company, web DB, server and web server
                ' all hold values.
                If dgvUpload.Item("colCompany", intCount).Value IsNot Nothing And dgvUpload.Item("colWebDB", intCount).Value IsNot Nothing And dgvUpload.Item("colServer", intCount).Value IsNot Nothing And dgvUpload.Item("colWebServer", intCount).Value IsNot Nothing Then
                    ' Row references are cached by index so the worker and the column handlers can
                    ' write to the same rows later. The status row is assumed to sit at the same
                    ' index in dgvStatus.
                    dgrCompanyRow(intCount) = dgvUpload.Rows(intCount)
                    dgrStatusRow(intCount) = dgvStatus.Rows(intCount)
                    If Not dgrCompanyRow(intCount) Is Nothing And Not dgrStatusRow(intCount) Is Nothing Then

                        If dgrCompanyRow(intCount).Cells("colStatus").Value = "Idle" Then

                        End If

                        If dgrCompanyRow(intCount).Cells("colStatus").Value = "Start" Then
                            ' The worker gets the four connection values, the tray icon for
                            ' balloons, both rows and the interval in seconds. For example,
                            ' UpDownHours at 2 gives 2 * 60 * 60 = 7200.
                            clsUploads(intCount) = New clsUpload(dgrCompanyRow(intCount).Cells("colCompany").Value, dgrCompanyRow(intCount).Cells("colWebDB").Value, dgrCompanyRow(intCount).Cells("colServer").Value, dgrCompanyRow(intCount).Cells("colWebServer").Value, Me.nicCloudConsole, UpDownHours.Value * 60 * 60, dgrCompanyRow(intCount), dgrStatusRow(intCount))
                            UploadThreads(intCount) = New Thread(AddressOf clsUploads(intCount).StartUpload)
                            ' StartUpload connects on its own thread, so the window stays free and
                            ' a Stop can reach the worker while it connects.
                            UploadThreads(intCount).Start()
                            ' Switching to "Running" keeps the next call from starting this row
                            ' again.
                            dgrCompanyRow(intCount).Cells("colStatus").Value = "Running"
                        End If

                        If dgrCompanyRow(intCount).Cells("colStatus").Value = "Stop" Then
                            Dim intCount1 As Integer
                            ' Workers are found by their four connection values rather than by
                            ' this row's index. Every slot whose values match is stopped, so two
                            ' workers with identical values would both be stopped.
                            For intCount1 = 0 To clsUploads.GetUpperBound(0)

                                If dgvUpload.Item("colCompany", intCount).Value IsNot Nothing And dgvUpload.Item("colWebDB", intCount).Value IsNot Nothing And dgvUpload.Item("colServer", intCount).Value IsNot Nothing And dgvUpload.Item("colWebServer", intCount).Value IsNot Nothing Then
                                    If Not clsUploads(intCount1) Is Nothing Then
                                        If clsUploads(intCount1).mstrLocalDB = dgvUpload.Item("colCompany", intCount).Value And clsUploads(intCount1).mstrWebDB = dgvUpload.Item("colWebDB", intCount).Value And clsUploads(intCount1).mstrLocalServer = dgvUpload.Item("colServer", intCount).Value And clsUploads(intCount1).mstrWebServer = dgvUpload.Item("colWebServer", intCount).Value Then
                                            If Not clsUploads(intCount1) Is Nothing Then
                                                clsUploads(intCount1).StopUpload()
                                            End If
                                            If Not UploadThreads(intCount1) Is Nothing Then
                                                UploadThreads(intCount1).Abort()
                                                ' Only the thread slot is cleared. The clsUploads
                                                ' slot keeps the stopped object, so a later Stop
                                                ' with the same values calls StopUpload on it again.
                                                UploadThreads(intCount1) = Nothing
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If

                    End If
                End If
            Catch ex As Exception

            End Try

        Next
    End Sub

    ''' <summary>
    ''' Registers the running executable under the current user's Run key, named after the product,
    ''' so it starts at logon. The Process object built first is configured but never started.
    ''' </summary>
    Public Sub StartUp()

        Dim objProcess As New Process()
        objProcess.StartInfo.UseShellExecute = True
        objProcess.StartInfo.Verb = "runas"

        Using objRunKey = My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            ' SetValue overwrites an existing value of the same name, so repeated calls leave a
            ' single entry.
            objRunKey.SetValue(Application.ProductName, Application.ExecutablePath)
        End Using

    End Sub

    ''' <summary>
    ''' Switches tabs and filters the upload grid by row status according to ActionType. Values it
    ''' does not recognise change nothing.
    ''' </summary>
    Private Sub TakeAction(ByVal ActionType As Integer)
        Try
            If ActionType = ACTION.KEEPALL Then
                Me.TabControl1.SelectTab("tpgUpload")
                Me.TabControl1.TabPages("tpgUpload").Focus()

                For intCount = 0 To Me.dgvUpload.RowCount - 1
                    Me.dgvUpload.Rows(intCount).Visible = True
                Next
            ElseIf ActionType = ACTION.KEEPACTIVE Then
                Me.TabControl1.SelectTab("tpgUpload")
                Me.TabControl1.TabPages("tpgUpload").Focus()

                For intCount = 0 To Me.dgvUpload.RowCount - 1
                    ' Shows only rows whose workers are running or are about to start, and hides
                    ' every other row.
                    If Me.dgvUpload.Rows(intCount).Cells("colStatus").Value = "Running" Or Me.dgvUpload.Rows(intCount).Cells("colStatus").Value = "Start" Then
                        Me.dgvUpload.Rows(intCount).Visible = True
                    Else
                        Me.dgvUpload.Rows(intCount).Visible = False
                    End If
                Next
            ElseIf ActionType = 3 Then
                Me.TabControl1.SelectTab("tpgUpload")
                Me.TabControl1.TabPages("tpgUpload").Focus()

                For intCount = 0 To Me.dgvUpload.RowCount - 1
                    ' Shows idle, stopped and blank rows. Under VB's late-bound comparison, a cell
                    ' holding Nothing equals "", so rows that never had a status count as stopped.
                    If Me.dgvUpload.Rows(intCount).Cells("colStatus").Value = "Stop" Or Me.dgvUpload.Rows(intCount).Cells("colStatus").Value = "Idle" Or Me.dgvUpload.Rows(intCount).Cells("colStatus").Value = "" Then
                        Me.dgvUpload.Rows(intCount).Visible = True
                    Else
                        Me.dgvUpload.Rows(intCount).Visible = False
                    End If
                Next
            ElseIf ActionType = 4 Then
                Me.TabControl1.SelectTab("tpgStatus")
                Me.TabControl1.TabPages("tpgStatus").Focus()
            ElseIf ActionType = ACTION.SETTINGS Then
                Me.TabControl1.SelectTab("tpgSettings")
                Me.TabControl1.TabPages("tpgSettings").Focus()
            End If
        Catch ex As Exception
            ' Errors are reported through a tray balloon shown for 3000 ms rather than a dialog,
            ' because the window may be hidden.
            nicCloudConsole.ShowBalloonTip(3000, "NorreLor", ex.Message, ToolTipIcon.Error)
            Exit Sub
        End Try
    End Sub

    Private Sub tsStartType_CheckedChanged(sender As Object, e As EventArgs) Handles tsStartType.CheckedChanged

    End Sub

    ''' <summary>
    ''' Saves every setting on the page, then restarts syncing so the new values take effect. Each
    ''' setting is first updated; if the update returns False it is inserted; if both fail the
    ''' failure is logged and saving continues with the next setting.
    ''' </summary>
    Private Sub btnApplySettings_Click(sender As Object, e As EventArgs) Handles btnApplySettings.Click
        Dim intCount As Integer
        Dim strVouchers As String

        Try
            'To update Vouchers List
            strVouchers = ""
            ' Builds a comma-terminated list of the checked transaction names. For example, with
            ' items A and B checked it gives "A,B,".
            For intCount = 0 To Me.clstTransactions.Items.Count - 1
                If Me.clstTransactions.GetItemCheckState(intCount) = CheckState.Checked Then
                    strVouchers += Me.clstTransactions.Items(intCount).ToString() & ","
                End If
            Next
            ' With no voucher checked, the method returns before anything is saved, including the
            ' settings further down.
            If strVouchers = "" Then
                mdlMain.AddLog("Could not update voucher list due to incorrect settings. No vouchers selected.", True)
                MessageBox.Show("Please select atleast one voucher for uploading.", "NorreLor", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                If UpdateAppSettings("Vouchers", strVouchers) = False Then
                    If InsertAppSettings("Vouchers", strVouchers) = False Then
                        AddLog("Could not update VouchersList.", True)
                    End If
                End If
            End If

            'To update Start Upload
            If UpdateAppSettings("StartType", IIf(Me.tsStartType.Checked = False, "Manual", "Automatic")) = False Then
                If InsertAppSettings("StartType", IIf(Me.tsStartType.Checked = False, "Manual", "Automatic")) = False Then
                    AddLog("Could not update starttype.", True)
                End If
            End If

            ' The start type is read back from storage rather than from the toggle. If both writes
            ' failed, the previously stored value, or "Manual" by default, governs ManageServices.
            Me.strStartType = GetAppSettings("StartType", "Manual")
            Dim strSchedule As String

            ' IIf picks the first checked option in the order Evening, Twice, Advanced. With none
            ' checked the stored schedule is an empty string.
            strSchedule = IIf(Me.optEvenings.Checked = True, "Evening", IIf(Me.opttwice.Checked = True, "Twice", IIf(Me.optBAckupinterval.Checked = True, "Advanced", "")))
            If UpdateAppSettings("Schedule", strSchedule) = False Then
                If InsertAppSettings("Schedule", strSchedule) = False Then
                    AddLog("Could not update schedule.", True)
                End If
            End If

            'To update Uploads of data
            If UpdateAppSettings("SyncType", Me.tsSyncData.Checked) = False Then
                ' The toggle's Boolean is passed straight through; how it is turned into text is
                ' decided by the settings routines.
                If InsertAppSettings("SyncType", Me.tsSyncData.Checked) = False Then
                    AddLog("Could not update synctype.", True)
                End If
            End If

            'SyncStartDate
            If UpdateAppSettings("SyncStartDate", Me.dtpSyncStartDate.Value) = False Then
                If InsertAppSettings("SyncStartDate", Me.dtpSyncStartDate.Value) = False Then
                    AddLog("Could not update SyncStartDate.", True)
                End If
            End If

            'SyncEndDate
            If UpdateAppSettings("SyncEndDate", Me.dtpSyncEndDate.Value) = False Then
                If InsertAppSettings("SyncEndDate", Me.dtpSyncEndDate.Value) = False Then
                    AddLog("Could not update SyncEndDate.", True)
                End If
            End If

            If UpdateAppSettings("SyncStartTime", Me.dtpSyncStartTime.Value) = False Then
                If InsertAppSettings("SyncStartTime", Me.dtpSyncStartTime.Value) = False Then
                    AddLog("Could not update SyncStartTime.", True)
                End If
            End If

            If UpdateAppSettings("SyncEndTime", Me.dtpSyncEndTime.Value) = False Then
                If InsertAppSettings("SyncEndTime", Me.dtpSyncEndTime.Value) = False Then
                    AddLog("Could not update SyncEndTime.", True)
                End If
            End If

            ' The interval is stored in hours; ManageServices multiplies the control's value by
            ' 3600 when it starts a worker.
            If UpdateAppSettings("SyncInterval", Me.UpDownHours.Value) = False Then
                If InsertAppSettings("SyncInterval", Me.UpDownHours.Value) = False Then
                    AddLog("Could not update SyncInterval.", True)
                End If
            End If

            ' Days are semicolon-terminated in Sunday-to-Saturday order. For example, Monday and
            ' Friday give "Monday;Friday;". An empty list is still saved, unlike the voucher list.
            Dim strSyncDays As String
            strSyncDays = ""

            If chkSunday.Checked = True Then
                strSyncDays = strSyncDays & "Sunday" & ";"
            End If

            If Me.chkMonday.Checked = True Then
                strSyncDays = strSyncDays & "Monday" & ";"
            End If

            If Me.chkTuesday.Checked = True Then
                strSyncDays = strSyncDays & "Tuesday" & ";"
            End If

            If Me.chkWednesday.Checked = True Then
                strSyncDays = strSyncDays & "Wednesday" & ";"
            End If

            If Me.chkThursday.Checked = True Then
                strSyncDays = strSyncDays & "Thursday" & ";"
            End If

            If Me.chkFriday.Checked = True Then
                strSyncDays = strSyncDays & "Friday" & ";"
            End If

            If Me.chkSaturday.Checked = True Then
                strSyncDays = strSyncDays & "Saturday" & ";"
            End If

            If UpdateAppSettings("SyncDays", strSyncDays) = False Then
                If InsertAppSettings("SyncDays", strSyncDays) = False Then
                    AddLog("Could not update SyncDays.", True)
                End If
            End If

            ' RestartSync runs before ManageServices, so ManageServices sees the start type just
            ' saved and the row statuses the restart leaves.
            RestartSync()
            ManageServices()

            Me.TabControl1.SelectTab("tpgUpload")
            Me.TabControl1.TabPages("tpgUpload").Focus()

            ' tabPage1 is made visible only after every step above has succeeded.
            Me.tabPage1.Visible = True
        Catch ex As Exception
            ' Any error ends the method with a log entry. Settings saved before the failure stay
            ' saved.
            AddLog("Could not apply settings : " & ex.Message, True)
        End Try

    End Sub

    ''' <summary>
    ''' Starts every row, choosing the path from the stored start type. The toggle is set to match
    ''' that type, and setting it does not save anything because its CheckedChanged handler is
    ''' empty.
    ''' </summary>
    Private Sub btnStartAllSync_Click(sender As Object, e As EventArgs) Handles btnStartAllSync.Click
        If Me.strStartType = "Manual" Then
            Me.tsStartType.Checked = False
            StopAllSync()
            ManageServices()
            ' Runs a single upload pass through OneTimeUpload rather than starting background
            ' workers.
            OneTimeUpload(True, 0)
        Else
            Me.tsStartType.Checked = True
            ' StartSync prepares the rows, then ManageServices launches a thread for each row it
            ' marked "Start".
            StartSync(True, 0, False)
            ManageServices()
        End If
    End Sub

    Private Sub tsSyncData_CheckedChanged(sender As Object, e As EventArgs) Handles tsSyncData.CheckedChanged

    End Sub

    Private Sub clstTransactions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles clstTransactions.SelectedIndexChanged

    End Sub

    Private Sub btnStopAllSync_Click(sender As Object, e As EventArgs) Handles btnStopAllSync.Click
        ' ManageServices then stops the worker of each row whose status StopAllSync leaves at
        ' "Stop".
        StopAllSync()
        ManageServices()
    End Sub

    Private Sub dgvUpload_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvUpload.CellClick

    End Sub

    Private Sub dgvUpload_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvUpload.CellContentClick
        Try
            ' colStart works as a two-state toggle holding "4" or "<". The branches below swap its
            ' value and start or stop the current row.
            If dgvUpload.Rows(dgvUpload.CurrentRow.Index).Cells("colStart").Value = "4" Then
                If Me.strStartType = "Manual" Then
                    ' In Manual mode the toggle reads "<" only while OneTimeUpload runs. The call
                    ' blocks this thread until it returns, and then the toggle is set back to "4".
                    dgvUpload.Rows(dgvUpload.CurrentRow.Index).Cells("colStart").Value = "<"
                    ' DoEvents lets the grid repaint the new value before the blocking upload
                    ' begins.
                    Application.DoEvents()
                    OneTimeUpload(False, e.RowIndex)
                    dgvUpload.Rows(dgvUpload.CurrentRow.Index).Cells("colStart").Value = "4"
                    Application.DoEvents()
                    Exit Sub
                Else
                    ' Unlike the Manual branch, this path does not exit. The column checks below
                    ' still run for the clicked cell.
                    dgvUpload.Rows(dgvUpload.CurrentRow.Index).Cells("colStart").Value = "<"
                    Application.DoEvents()
                    StartSync(False, e.RowIndex, False)
                    ManageServices()
                End If
            ElseIf dgvUpload.Rows(dgvUpload.CurrentRow.Index).Cells("colStart").Value = "<" Then
                dgvUpload.Rows(dgvUpload.CurrentRow.Index).Cells("colStart").Value = "4"
                Application.DoEvents()

                ' Setting "Stop" makes ManageServices stop and abort the worker whose four values
                ' match this row.
                dgvUpload.Item("colStatus", Me.dgvUpload.CurrentCell.RowIndex).Value = "Stop"
                ' Connection settings use the key
                ' "Connection^^^company^^^server^^^webDB^^^webServer". The value repeats those
                ' four fields, then adds status at index 4, last-uploaded at 5 and last upload
                ' status at 6. For example, "A^^^S^^^W^^^WS^^^Stop" splits into five fields, with
                ' index 4 being "Stop". The row slot is filled here, as ManageServices fills it.
                dgrCompanyRow(dgvUpload.CurrentCell.RowIndex) = dgvUpload.Rows(dgvUpload.CurrentCell.RowIndex)
                ' The value written here has only five fields, so a later read of it finds no
                ' last-uploaded or last-status field.
                If UpdateAppSettings("Connection" & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colCompany").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colServer").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colWebServer").Value, dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colCompany").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colServer").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colWebServer").Value & "^^^" & "Stop") = False Then
                    If InsertAppSettings("Connection" & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colCompany").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colServer").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colWebServer").Value, dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colCompany").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colServer").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colWebServer").Value & "^^^" & "Stop") = False Then
                        AddLog("Stop Sync : Could not stop upload for " & dgrCompanyRow(dgvUpload.CurrentCell.RowIndex).Cells("colCompany").Value, True)
                    End If
                End If
                ' The worker is stopped only when the start type is not Manual; in Manual mode
                ' ManageServices returns at once.
                ManageServices()
                ' As in Manual mode, the column checks below would start the stopped row again.
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        ' Column 6 queues a stopped or idle row to start, and column 7 stops a running one. Both
        ' first write the connection setting, then read it back to refresh the grid.
        If e.ColumnIndex = 6 Then
            Try
                If Me.dgvUpload.CurrentCell.RowIndex >= 0 And Me.dgvUpload.CurrentCell.ColumnIndex = 6 Then
                    ' Rows already running or about to start are ignored, so a second click does
                    ' not rewrite their setting.
                    If Not Me.dgvUpload("colStatus", Me.dgvUpload.CurrentCell.RowIndex).Value.ToString() = "Running" And Not Me.dgvUpload("colStatus", Me.dgvUpload.CurrentCell.RowIndex).Value.ToString() = "Start" Then
                        ' The setting is stored as "Running" with the last-upload values from the
                        ' status grid, so fields 5 and 6 survive. For example,
                        ' "A^^^S^^^W^^^WS^^^Running^^^T^^^OK" splits into seven fields with an
                        ' upper bound of 6.
                        UpdateAppSettings("Connection" & "^^^" & dgvUpload("colCompany", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colServer", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebDB", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebServer", dgvUpload.CurrentCell.RowIndex).Value.ToString(), dgvUpload("colCompany", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colServer", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebDB", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebServer", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & "Running" & "^^^" & dgvStatus("colStatusLastUploaded", dgvUpload.CurrentCell.RowIndex).Value & "^^^" & dgvStatus("colStatusLastUploadStatus", dgvUpload.CurrentCell.RowIndex).Value)
                        Dim strStatus As String = GetAppSettings("Connection" & "^^^" & dgvUpload("colCompany", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colServer", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebDB", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebServer", dgvUpload.CurrentCell.RowIndex).Value.ToString(), "")
                        If strStatus <> "" Then
                            ' Each field is copied only when the split reaches its index. For
                            ' example, a five-field value has an upper bound of 4, so only the
                            ' status is refreshed.
                            If strStatus.Split(New String() {"^^^"}, StringSplitOptions.None).GetUpperBound(0) < 4 Then
                            Else
                                ' A stored "Running" is shown as "Start". The next ManageServices
                                ' call then launches the worker and marks the row "Running"; no
                                ' worker is started in this handler.
                                dgvUpload("colStatus", Me.dgvUpload.CurrentCell.RowIndex).Value = IIf(strStatus.Split(New String() {"^^^"}, StringSplitOptions.None)(4) = "Running", "Start", strStatus.Split(New String() {"^^^"}, StringSplitOptions.None)(4))
                            End If

                            If strStatus.Split(New String() {"^^^"}, StringSplitOptions.None).GetUpperBound(0) < 5 Then
                            Else
                                ' This writes through the cached row in dgrStatusRow. If
                                ' ManageServices has not filled that slot yet, the resulting
                                ' exception is swallowed by the Catch below.
                                dgrStatusRow(Me.dgvUpload.CurrentCell.RowIndex).Cells("colStatusLastUploaded").Value = strStatus.Split(New String() {"^^^"}, StringSplitOptions.None)(5)
                            End If

                            If strStatus.Split(New String() {"^^^"}, StringSplitOptions.None).GetUpperBound(0) < 6 Then
                            Else
                                dgrStatusRow(Me.dgvUpload.CurrentCell.RowIndex).Cells("colStatusLastUploadStatus").Value = strStatus.Split(New String() {"^^^"}, StringSplitOptions.None)(6)
                            End If
                            ' The clicked cell is locked after the row is queued.
                            Me.dgvUpload.CurrentCell.ReadOnly = True
                        End If

                    End If
                End If
            Catch ex As Exception

            End Try
        ElseIf e.ColumnIndex = 7 Then
            Try
                If Me.dgvUpload.CurrentCell.RowIndex >= 0 And Me.dgvUpload.CurrentCell.ColumnIndex = 7 Then
                    ' Only rows that are running or about to start can be stopped from this
                    ' column.
                    If Me.dgvUpload("colStatus", Me.dgvUpload.CurrentCell.RowIndex).Value.ToString() = "Running" Or Me.dgvUpload("colStatus", Me.dgvUpload.CurrentCell.RowIndex).Value.ToString() = "Start" Then

                        ' After a successful write the value has five fields, so the reads below
                        ' refresh only the status. If the write fails, the older stored value is
                        ' read back instead.
                        UpdateAppSettings("Connection" & "^^^" & dgvUpload("colCompany", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colServer", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebDB", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebServer", dgvUpload.CurrentCell.RowIndex).Value.ToString(), dgvUpload("colCompany", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colServer", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebDB", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebServer", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & "Stop")
                        Dim strStatus As String = GetAppSettings("Connection" & "^^^" & dgvUpload("colCompany", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colServer", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebDB", dgvUpload.CurrentCell.RowIndex).Value.ToString() & "^^^" & dgvUpload("colWebServer", dgvUpload.CurrentCell.RowIndex).Value.ToString(), "")
                        ' An empty result splits into a single element with an upper bound of 0,
                        ' so no cell is changed.
                        If strStatus.Split(New String() {"^^^"}, StringSplitOptions.None).GetUpperBound(0) < 4 Then
                        Else
                            dgvUpload("colStatus", Me.dgvUpload.CurrentCell.RowIndex).Value = strStatus.Split(New String() {"^^^"}, StringSplitOptions.None)(4)
                        End If

                        If strStatus.Split(New String() {"^^^"}, StringSplitOptions.None).GetUpperBound(0) < 5 Then
                        Else
                            dgrStatusRow(Me.dgvUpload.CurrentCell.RowIndex).Cells("colStatusLastUploaded").Value = strStatus.Split(New String() {"^^^"}, StringSplitOptions.None)(5)
                        End If

                        If strStatus.Split(New String() {"^^^"}, StringSplitOptions.None).GetUpperBound(0) < 6 Then
                        Else
                            dgrStatusRow(Me.dgvUpload.CurrentCell.RowIndex).Cells("colStatusLastUploadStatus").Value = strStatus.Split(New String() {"^^^"}, StringSplitOptions.None)(6)
                        End If

                    End If
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub


    Private Sub LabelDCS5_Click(sender As Object, e As EventArgs) Handles LabelDCS5.Click
        Try

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnMinimizeToTray_Click(sender As Object, e As EventArgs) Handles btnMinimizeToTray.Click
        ' Minimize to Sys tray: hides the window as closing it does; the tray menu's Open shows it.
        Me.Hide()
    End Sub

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        ' Shows the window again after it was hidden by minimizing to the tray or by closing.
        Me.Show()
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        ' Application.Exit raises FormClosing, so blnCloseApp is set first to let the window close;
        ' the message loop then ends and Main returns. The tray icon is disposed here: Mono's
        ' NotifyIcon is not held by components, and left to its finalizer it reaches X11 at shutdown.
        blnCloseApp = True
        nicCloudConsole.Dispose()
        Application.Exit()
    End Sub

    Private Sub RestartStripMenuItem_Click(sender As Object, e As EventArgs) Handles RestartStripMenuItem.Click
        ' Unlike Apply, this handler does not call ManageServices afterwards.
        RestartSync()
    End Sub

    Private Sub RemoveFromStartupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveFromStartupToolStripMenuItem.Click

    End Sub

End Class
