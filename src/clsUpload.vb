Imports System.Data
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
''' <summary>
''' Pushes changed data from a local company database to a web database on a timed schedule,
''' reporting progress into two grid rows, a log and a tray balloon. The constructor reads settings
''' and runs one schedule check. StartUpload attaches the timer handler once both connections are
''' open. Each tick re-reads settings, uses the schedule and the last-uploaded time to decide
''' whether an upload is due, and calls UploadData, which works through the sync-status table
''' section by section. StopUpload and the close flag end the cycle.
''' </summary>
Public Class clsUpload
    ''' <summary>
    ''' Server and database names for both ends. EstablishConnections builds both connection strings
    ''' from these four fields, and the log and balloon messages quote them, so they must be set
    ''' before any connection is made; the constructor sets them first.
    ''' </summary>
    Public mstrLocalDB As String
    Public mstrWebDB As String
    Public mstrLocalServer As String
    Public mstrWebServer As String
    ''' <summary>
    ''' Local connection that UploadData reads from. The marker and status queries and the
    ''' per-section view queries are opened on it and walked with eof and MoveNext.
    ''' EstablishConnections replaces the instance rather than reopening it.
    ''' </summary>
    Dim mcnLocal As New sqlControl
    ''' <summary>
    ''' Second connection to the same local database. Inside the section loops the status rows are
    ''' marked 'Done' through this object while mcnLocal is still positioned on the view rows being
    ''' copied, so those updates stay off the connection whose current result drives the loop.
    ''' </summary>
    Dim mcnLocalUpdate As New sqlControl
    ''' <summary>
    ''' Connection to the web database; it receives table creation, deletes, inserts and updates.
    ''' Its state is checked before each upload, and a closed or broken state triggers
    ''' EstablishConnections.
    ''' </summary>
    Dim mcnWeb As New sqlControl
    ''' <summary>
    ''' Grid row whose colProgress cell carries text that begins with a percentage, such as "45 %
    ''' Completed". Many steps read the leading number back with Val, so the text has to keep
    ''' starting with the number.
    ''' </summary>
    Dim mdgvRow As DataGridViewRow
    ''' <summary>
    ''' Grid row holding colStatusStatus, colStatusLastUploadStatus and colStatusLastUploaded. The
    ''' last one is written on a successful upload and read back by the timer handler to decide
    ''' whether a scheduled slot has already run, so its text must stay parseable by CDate.
    ''' </summary>
    Dim mdgvStatus As DataGridViewRow
    ''' <summary>
    ''' Schedule timer; the constructor sets a 60000 ms (one minute) interval. UploadData disables
    ''' it for the length of a run and enables it again on its exits, except the stop-flag return,
    ''' so ticks do not pile up while data is being copied.
    ''' </summary>
    Dim tmr As New System.Timers.Timer
    Dim mNotiIcon As New NotifyIcon
    ''' <summary>
    ''' Guard against overlapping ticks. It is set at the start of tmr_TimerTick and cleared on
    ''' every exit path of that handler after the guard, so a tick that arrives while the previous
    ''' one is still uploading returns at once.
    ''' </summary>
    Dim blnTimerInProgress As Boolean = False
    Public mblnOneTimeSync As Boolean
    ''' <summary>
    ''' Set by StopUpload. The next tick that gets past the overlap guard sees it, shows "Closed
    ''' thread" and calls StopUpload again instead of uploading.
    ''' </summary>
    Dim blnCloseThread As Boolean
    ''' <summary>
    ''' TripleDES provider used by Base64Decrypt. SetKey must run before CreateDecryptor so that Key
    ''' and IV come from TruncateHash rather than from the values the provider generated for itself.
    ''' </summary>
    Dim TripleDes As New TripleDESCryptoServiceProvider
    Private timeforupload As DateTime
    ''' <summary>
    ''' Schedule settings, loaded by the constructor and reloaded at the start of each tick through
    ''' GetAppSettings with the defaults shown there. Vouchers and SyncDays are later wrapped in
    ''' delimiters for whole-item matching; the date and time strings are parsed with CDate when
    ''' they are compared.
    ''' </summary>
    Dim StartType, Schedule, SyncType, Vouchers, SyncStartDate, SyncEndDate As String
    Dim SyncStartTime, SyncEndTime, SyncInterval, SyncDays As String
    ''' <summary>
    ''' Replaces the three connection objects with new ones built from the server and database
    ''' fields and returns an error text. The text is "" when no failure was detected; otherwise it
    ''' holds one "server : Connection could not be established ; " fragment per failed connection,
    ''' so callers only compare it with "". The two local objects have their own Try blocks, so a
    ''' local failure does not stop the web attempt. A web failure goes to the outer handler, which
    ''' logs, shows a balloon and appends " Connection error".
    ''' </summary>
    Function EstablishConnections() As String

        Dim strError As String = "" ' Error if any connection not established
        Try
            AddLog("Establishing Connections", False)
            AddLog("Connecting " & mstrLocalServer & " to Company : " & mstrLocalDB, False)
            ' Closes the previous local connections before they are replaced. Errors are swallowed
            ' because a connection that was never opened may throw here, and that must not block
            ' reconnecting.
            Try
                mcnLocal.connection.Close()
                mcnLocalUpdate.connection.Close()
            Catch ex As Exception

            End Try
            Try
                mcnLocal.ShowExceptionAutomatically = False
                ' Builds a fresh SQL Server connection string for the local database and then
                ' hands the notify icon to the new object. If construction throws, the inner check
                ' reads Exception on whichever object mcnLocal still refers to, and any failure in
                ' that check is itself ignored.
                mcnLocal = New sqlControl("Data Source=" & mstrLocalServer & ";Initial Catalog=" & mstrLocalDB & ";User ID=sa;Password=YOUR_DB_PASSWORD")
                mcnLocal.nicBalloon = mNotiIcon
            Catch ex As Exception
                Try
                    If mcnLocal.Exception <> "" Then
                        AddLog("Unable to connect " & mstrLocalServer & " to Company : " & mstrLocalDB, True)
                        strError = strError & mstrLocalServer & " : Connection could not be established ; "
                    End If
                Catch exx As Exception
                End Try
            End Try

            Try
                mcnLocalUpdate.ShowExceptionAutomatically = False
                ' Same steps for the second local connection. Its failure is reported with the
                ' same message as mcnLocal, so two local-server fragments in the result mean both
                ' local objects failed.
                mcnLocalUpdate = New sqlControl("Data Source=" & mstrLocalServer & ";Initial Catalog=" & mstrLocalDB & ";User ID=sa;Password=YOUR_DB_PASSWORD")
                mcnLocalUpdate.nicBalloon = mNotiIcon
            Catch ex As Exception
                Try
                    If mcnLocalUpdate.Exception <> "" Then
                        AddLog("Unable to connect " & mstrLocalServer & " to Company : " & mstrLocalDB, True)
                        strError = strError & mstrLocalServer & " : Connection could not be established ; "
                    End If
                Catch exx As Exception
                End Try
            End Try

            AddLog("Connecting " & mstrWebServer & " to Company : " & mstrWebDB, False)
            Try
                mcnWeb.connection.Close()
            Catch ex As Exception

            End Try
            mcnWeb.ShowExceptionAutomatically = False
            ' Unlike the local objects, the web object is checked through its Exception text after
            ' construction rather than by a catch; a non-empty text adds the web server's
            ' fragment.
            mcnWeb = New sqlControl("Data Source=" & mstrWebServer & ";Initial Catalog=" & mstrWebDB & ";User ID=sa;Password=YOUR_DB_PASSWORD")
            mcnWeb.nicBalloon = mNotiIcon
            If mcnWeb.Exception <> "" Then
                AddLog("Unable to connect " & mstrWebServer & " to Company : " & mstrWebDB, True)
                strError = strError & mstrWebServer & " : Connection could not be established ; "
            End If

            ' An empty string means all three objects were created without a recorded failure.
            ' UploadData and StartUpload treat anything else as a connection problem.
            Return strError
        Catch ex As Exception
            AddLog("Unable to establish connection " & mstrWebServer & " to Company : " & mstrWebDB, True)
            mNotiIcon.ShowBalloonTip(3000, "NorreLor", "Unable to establish connection " & mstrWebServer & " to Company : " & mstrWebDB, ToolTipIcon.Error)
            Return strError & " Connection error "
        End Try

    End Function
    ''' <summary>
    ''' Makes sure connections exist. Only when EstablishConnections reported nothing and both the
    ''' web and the main local connection are open does it enable the timer and attach tmr_TimerTick
    ''' to Elapsed. Otherwise it leaves the timer as it was and writes "Connection closed" into both
    ''' grid rows.
    ''' </summary>
    Public Sub StartUpload()
        Try
            Dim strError As String = ""
            If mcnLocal Is Nothing Or mcnWeb Is Nothing Then
                strError = EstablishConnections()
            End If
            ' Objects created by the field initialisers have no connection string yet, so an empty
            ' string here means EstablishConnections has not run, and it is called now. If both
            ' checks are true, the second call's result replaces strError.
            If mcnLocal.connection.ConnectionString = "" Or mcnWeb.connection.ConnectionString = "" Then
                strError = EstablishConnections()
            End If
            If strError = "" And mcnWeb.connection.State = ConnectionState.Open And mcnLocal.connection.State = ConnectionState.Open Then
                tmr.Enabled = True
                AddHandler tmr.Elapsed, AddressOf tmr_TimerTick
            Else
                AddLog("Connection is closed for either local or server, Error : " & strError, True)
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Connection closed. Check error log"
                mdgvRow.Cells("colProgress").Value = Val(mdgvRow.Cells("colProgress").Value) & "Connection closed. Check error log"
            End If
        Catch ex As Exception
            AddLog("StartUpload failed : " & ex.Message, True)
            mNotiIcon.ShowBalloonTip(3000, "NorreLor", "StartUpload failed : " & ex.Message, ToolTipIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Sets blnCloseThread first, then disables the timer and detaches the handler, so the next
    ''' tick that starts finds the flag set. Failures are logged and shown as a balloon rather than
    ''' raised.
    ''' </summary>
    Public Sub StopUpload()
        Try
            blnCloseThread = True
            tmr.Enabled = False
            RemoveHandler tmr.Elapsed, AddressOf tmr_TimerTick
        Catch ex As Exception
            AddLog("StopUpload failed : " & ex.Message, True)
            mNotiIcon.ShowBalloonTip(3000, "NorreLor", "StopUpload failed : " & ex.Message, ToolTipIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Runs one upload pass and returns True only when it reaches the end of the sections. In order
    ''' it reconnects if needed, disables the timer, checks both connections, and reads the
    ''' application marker and stop flag from tblMobileSyncStatus. It then makes sure the web tables
    ''' exist, turns status rows into per-section flags, and copies Users, Sales, Purchase,
    ''' StockJournal, Analysis, Stock, UserLog, Ledger and Order data. An exception is caught at the
    ''' end and reported as partial or failed; the timer is re-enabled and False returned.
    ''' </summary>
    Public Function UploadData() As Boolean
        Dim strUniqueIds As String = ""
        Try
            ' A closed or broken state on either end causes a full reconnect. If
            ' EstablishConnections reports an error, the run ends with False before the timer is
            ' touched, so the timer's enabled state is left as it was.
            If mcnWeb.connection.State = ConnectionState.Closed Or mcnWeb.connection.State = ConnectionState.Broken Or mcnLocal.connection.State = ConnectionState.Closed Or mcnLocal.connection.State = ConnectionState.Broken Then
                Dim strConnError = EstablishConnections()
                If strConnError <> "" Then
                    mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Connection error"
                    mdgvRow.Cells("colProgress").Value = "0 % Connection could not be established"
                    mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                    AddLog(strConnError, True)
                    System.Windows.Forms.Application.DoEvents()
                    Return False
                End If
            End If
            Dim blnUploadSales, blnUploadPurchase, blnUploadStockJournal, blnUploadStock, blnUploadAccount, blnClearAll, blnUser, blnAnalysis, blnLog, blnDaySummary, blnOrder As Boolean
            ' Val reads the leading number of the progress text, so "1 % Upload in progress"
            ' becomes 1 and the status cell shows "1 %". The later progress updates follow the
            ' same pattern.
            mdgvRow.Cells("colProgress").Value = "1 % Upload in progress"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            System.Windows.Forms.Application.DoEvents()

            ' Disabled for the whole run so Elapsed does not fire again while this pass is copying
            ' rows. The other return paths re-enable it, except the stop-flag return further down.
            tmr.Enabled = False

            mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Started Upload"
            mdgvRow.Cells("colProgress").Value = "5 % Completed; Started Upload"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' Any state other than Open, including Connecting or a busy Executing or Fetching
            ' state, is treated as unusable. The run ends here with the timer re-enabled so the
            ' next tick can retry.
            If mcnLocal.connection.State = ConnectionState.Closed Or mcnLocal.connection.State = ConnectionState.Broken Or mcnLocal.connection.State = ConnectionState.Connecting Or mcnLocal.connection.State = ConnectionState.Executing Or mcnLocal.connection.State = ConnectionState.Fetching Then
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Incorrect local company settings"
                mdgvRow.Cells("colProgress").Value = "10 % Completed; Incorrect local company settings"
                mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                AddLog(mdgvRow.Cells("colProgress").Value, True)
                System.Windows.Forms.Application.DoEvents()
                tmr.Enabled = True
                Return False
            End If

            ' Reads the application marker row. Only the first returned row is used: its TableName
            ' decides which application this database belongs to, and its status can stop
            ' uploading. With no row, stat stays empty, which ends the run below.
            mcnLocal.Open("select TableName,status from tblMobileSyncStatus where TableName='NorreLor' or TableName='RestaurantUpload'")
            Dim stat As String = ""
            Dim strApp As String = ""
            If mcnLocal.eof = False Then
                stat = mcnLocal.Item("status")
                strApp = mcnLocal.Item("TableName")
                mdgvRow.Cells("colProgress").Value = "15 % Completed"
                mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                AddLog(mdgvRow.Cells("colProgress").Value, True)
                System.Windows.Forms.Application.DoEvents()
            Else
                mdgvRow.Cells("colProgress").Value = "15 % Service stopped by admin"
                mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                AddLog(mdgvRow.Cells("colProgress").Value, True)
                System.Windows.Forms.Application.DoEvents()
            End If
            ' A marker status of 'Stoped' or a manual start type removes the application's value
            ' from the current user's Windows Run key, so it no longer starts at logon. If the key
            ' or the value is absent, the exception is caught and the grid shows "Invalid service
            ' registry entry" instead.
            If stat = "Stoped" Or StartType = "Manual" Then
                Try
                    My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True).DeleteValue(Application.ProductName)
                Catch ex As Exception
                    mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Invalid service registry entry"
                    mdgvRow.Cells("colProgress").Value = "20 % Invalid service registry entry"
                    mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                End Try
            End If
            ' Returns without re-enabling the timer. After a stop flag or a missing marker row,
            ' scheduled ticks do not fire again until StartUpload enables the timer.
            If stat = "Stoped" Or stat = "" Then
                Return False
            End If

            ' Same state test as on the local side, but applied after the stop check, so a stopped
            ' service returns before the web connection is examined.
            If mcnWeb.connection.State = ConnectionState.Closed Or mcnWeb.connection.State = ConnectionState.Broken Or mcnWeb.connection.State = ConnectionState.Connecting Or mcnWeb.connection.State = ConnectionState.Executing Or mcnWeb.connection.State = ConnectionState.Fetching Then
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Incorrect web company settings"
                mdgvRow.Cells("colProgress").Value = "25 % Invalid server settings"
                mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                AddLog(mdgvRow.Cells("colProgress").Value, True)
                System.Windows.Forms.Application.DoEvents()
                tmr.Enabled = True
                Return False
            End If
            mdgvRow.Cells("colProgress").Value = "30 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            ' Leading and trailing commas let CreateTables test membership with InStr on ",name,",
            ' so one table name does not match inside a longer one.
            Dim strAllTables As String = ",tblMobileSales,tblMobilePurchase,tblMobileStockJournal,tblUserMaster,tblAnalysis,tblStock,tblUserLog,tblLedger,tblMobileOrder,"
            Dim available As String = ""


            ' Lists which of the nine web tables already exist. The loop builds the same
            ' comma-wrapped form, e.g. ",tblStock,tblLedger," when only those two exist, and
            ' CreateTables then attempts the other seven. With no rows, available stays "" and
            ' CreateTables attempts all nine.
            mcnWeb.Open("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME in (N'tblMobileSales',N'tblMobilePurchase',N'tblMobileStockJournal',N'tblUserMaster',N'tblAnalysis',N'tblStock',N'tblUserLog',N'tblLedger',N'tblMobileOrder')")
            If mcnWeb.eof = False Then '---- if all tables exist then alter table
                Do While mcnWeb.eof = False
                    available = available & "," & mcnWeb.fields("TABLE_NAME").ToString
                    mcnWeb.MoveNext()
                Loop
                available = available & ","
                CreateTables(strAllTables, available)
            Else
                CreateTables(strAllTables, available) ' create all tables
            End If
            mdgvRow.Cells("colProgress").Value = "35 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' Wraps the comma-separated selection so Contains(",Sales,") matches whole entries:
            ' "Sales,Orders" becomes ",Sales,Orders,". An empty selection stays empty and is
            ' rejected just below.
            If Vouchers <> "" Then Vouchers = "," & Vouchers & ","

            If Vouchers = "" Then 'No vouchers are selected for uploading
                MessageBox.Show("Voucher is not selected for uploading, Select vouchers from settings tab")
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Incorrect voucher settings. Check settings tab."
                mdgvRow.Cells("colProgress").Value = "35 % Incorrect voucher settings"
                mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                AddLog(mdgvRow.Cells("colProgress").Value, True)
                System.Windows.Forms.Application.DoEvents()
                tmr.Enabled = True
                Return False
            End If

            Dim strApplication As String = ""
            Dim strAction As String
            ' Collects the status rows whose section is marked changed (case-insensitive) or
            ' blank, plus the two marker rows. DISTINCT on TableName and status collapses many
            ' changed rows for one section into one, so a section's flag is set once however many
            ' records changed.
            mcnLocal.Open("select distinct TableName,status from tblMobileSyncStatus Where tablename='NorreLor' or tablename='RestaurantUpload' or upper(status)='CHANGED' or status=''")
            Do While mcnLocal.eof = False
                strAction = mcnLocal.Item("TableName")
                ' Marker rows set strApplication, which later picks the password decoding and the
                ' ledger query. The other names set a section flag only when the row is changed or
                ' blank and the section appears in Vouchers.
                Select Case strAction
                    Case "NorreLor"
                        strApplication = "NorreLor"
                    Case "RestaurantUpload"
                        strApplication = "RestaurantUpload"
                    Case "Clear All"
                        ' Clear All does not depend on the voucher list: a changed or blank Clear
                        ' All row triggers the rebuild of the web tables below.
                        If mcnLocal.Item("status").ToUpper = "CHANGED" Or mcnLocal.Item("status") = "" Then blnClearAll = True
                    Case "User"
                        If (mcnLocal.Item("status").ToUpper = "CHANGED" Or mcnLocal.Item("status") = "") And (Vouchers.Contains(",User,") Or Vouchers = "") Then blnUser = True
                    Case "StockJournal"
                        If (mcnLocal.Item("status").ToUpper = "CHANGED" Or mcnLocal.Item("status") = "") And (Vouchers.Contains(",DeliveryNote/ReceiptNote/Other Stock,") Or Vouchers = "") Then blnUploadStockJournal = True
                    Case "Order"
                        If (mcnLocal.Item("status").ToUpper = "CHANGED" Or mcnLocal.Item("status") = "") And (Vouchers.Contains(",Orders,") Or Vouchers = "") Then blnOrder = True
                    Case "Stock"
                        If (mcnLocal.Item("status").ToUpper = "CHANGED" Or mcnLocal.Item("status") = "") And (Vouchers.Contains(",Stock,") Or Vouchers = "") Then blnUploadStock = True
                    Case "Accounts"
                        If (mcnLocal.Item("status").ToUpper = "CHANGED" Or mcnLocal.Item("status") = "") And (Vouchers.Contains(",Accounts,") Or Vouchers = "") Then blnUploadAccount = True
                    Case "Sales"
                        If (mcnLocal.Item("status").ToUpper = "CHANGED" Or mcnLocal.Item("status") = "") And (Vouchers.Contains(",Sales,") Or Vouchers = "") Then blnUploadSales = True
                    Case "Purchase"
                        If (mcnLocal.Item("status").ToUpper = "CHANGED" Or mcnLocal.Item("status") = "") And (Vouchers.Contains(",Purchase,") Or Vouchers = "") Then blnUploadPurchase = True
                End Select
                mcnLocal.MoveNext()
                System.Windows.Forms.Application.DoEvents()
            Loop

            ' These three flags are not driven by status rows and follow the voucher selection
            ' alone, so Analysis and UserActivities are re-uploaded on each run where they are
            ' selected.
            If Vouchers.Contains(",Analysis,") Or Vouchers = "" Then blnAnalysis = True
            If Vouchers.Contains(",DaySummary,") Or Vouchers = "" Then blnDaySummary = True
            If Vouchers.Contains(",UserActivities,") Or Vouchers = "" Then blnLog = True
            ' Back-fills every null EntryDate in the local tblLedger with a fixed date on each
            ' run. This happens before any section is copied and whichever sections are selected.
            mcnLocal.Execute("Update tblLedger Set EntryDate='01-Jan-1900' Where EntryDate is Null")

            mdgvRow.Cells("colProgress").Value = "40 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' Calls CreateTables with an empty exclusion list and the delete flag, so the dropped
            ' web tables are created again empty. The Clear All status row is then marked Done so
            ' the rebuild does not repeat on the next run.
            If blnClearAll Then
                CreateTables(strAllTables, "", True)
                mdgvRow.Cells("colProgress").Value = "40 % (All data cleared from server)"
                AddLog(mdgvRow.Cells("colProgress").Value, True)
                System.Windows.Forms.Application.DoEvents()
                mcnLocal.Execute("update tblMobileSyncStatus set status='Done' , SyncStatus = 0  where TableName='Clear All'")
            End If

            mdgvRow.Cells("colProgress").Value = "45 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' Users are replaced wholesale: the web user table is emptied, then each active local
            ' user (status=1) is inserted with its decoded password. The User status row is marked
            ' Done only after the loop, so a failure midway leaves it pending for the next run.
            If blnUser Then
                mcnLocal.Open("select UserID,UserName,PWD,GroupID from tblUserMaster where status=1")
                Dim ExportPass As String
                mcnWeb.Execute("Delete From tblUserMaster")
                Do While mcnLocal.eof = False
                    ' A user whose name and stored value are both "admin" (case-insensitive) is
                    ' exported as "admin" without decoding. Otherwise strApplication chooses
                    ' Base64Decrypt or AsciiDecrypt.
                    If mcnLocal.Item("UserName").ToLower = "admin" And mcnLocal.Item("PWD").ToLower = "admin" Then
                        ExportPass = "admin"
                    Else
                        If strApplication = "NorreLor" Then
                            ExportPass = Base64Decrypt(mcnLocal.Item("PWD"))
                        End If
                        If strApplication = "RestaurantUpload" Then
                            ExportPass = AsciiDecrypt(mcnLocal.Item("PWD"))
                        End If
                    End If

                    mcnWeb.AddParam("@UserName", mcnLocal.Item("UserName"))
                    ' Appending "" turns an unassigned ExportPass (Nothing) into an empty string
                    ' before it becomes a parameter. UserName and Password go in as parameters,
                    ' while UserID and GroupID are inlined through Val, which yields 0 for
                    ' non-numeric text.
                    mcnWeb.AddParam("@Password", ExportPass & "")
                    mcnWeb.Execute("insert into tblUserMaster(UserID,UserName,Password,GroupID,status)values(" & Val(mcnLocal.Item("UserID")) & ",@UserName,@Password," & Val(mcnLocal.Item("GroupID")) & ",1)")

                    mcnLocal.MoveNext()
                    mdgvRow.Cells("colProgress").Value = "45 % (User : " & mcnLocal.CurrentRow & " / " & mcnLocal.RecordCount & ")"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                Loop
                mcnLocal.Execute("update tblMobileSyncStatus set status='Done' , SyncStatus = 0  where TableName='User'")
            End If

            strUniqueIds = ""
            mdgvRow.Cells("colProgress").Value = "50 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' Replays the sales change log from VwMSSales in UniqueId order, so later actions for
            ' the same invoice apply after earlier ones. "1Insert" adds rows; "2Update" deletes
            ' the web rows for refid and VchTypeID and then reinserts; "3Delete" only deletes.
            ' Rows whose invid is 0 are not inserted, but their status row is still marked Done.
            If blnUploadSales Then
                mcnLocal.Open("select UniqueId  ,refid, Action ,InvID ,Invdate , InvNo, CustomerName, " & " OrderTableName, SalesMan, VchTypeID, ParentID, VchTYpe, " & " Costcenter, Area, CategoryName, ManufacturerName,ItemName , " & "Qty, Cancelled , TotalValue,TaxMode,GSTType,BillType, IBillAmt, Email, MobileNo,LID," & " TaxAmt,Taxper, CustomerEntryDate,ROL ,  QOH ,blnhold from VwMSSales  order by uniqueid ")
                Do While mcnLocal.eof = False
                    ' Builds a comma list of processed UniqueIds, e.g. "12,13,17". The list
                    ' carries on through the Purchase section because it is reset only before
                    ' Sales.
                    If strUniqueIds = "" Then
                        strUniqueIds = mcnLocal.Item("UniqueId")
                    Else
                        strUniqueIds = strUniqueIds & "," & mcnLocal.Item("UniqueId")
                    End If
                    ' Trim of Action & "" treats a null action as empty, so such a row matches no
                    ' branch. In the inserts, text fields passed through Replace have single
                    ' quotes doubled, numbers go through Val, and dates are reformatted as
                    ' dd-MMM-yyyy so the month is spelled out.
                    If Trim(mcnLocal.Item("Action") & "") = "1Insert" Then
                        If Val(mcnLocal.Item("invid") & "") = 0 Then

                        Else
                            mcnWeb.Execute _
                       ("insert into tblMobileSales(InvID ,Invdate,InvNo,CustomerName,SalesMan,Costcenter,Area,CategoryName,ManufacturerName,ItemName,Qty,Cancelled,TotalValue,TaxMode,GSTType,BillType,IBillAmt,Email,MobileNo,TaxAmt,TaxPer,LID,CustomerEntryDate,ROL,QOH,VchTypeID,VchType,ParentID,blnHold,TableName)values(" & Val(mcnLocal.Item("InvID")) & ",'" & Format(CDate(mcnLocal.Item("Invdate")), "dd-MMM-yyyy") & "','" & mcnLocal.Item("InvNo") & "','" & mcnLocal.Item("CustomerName").Replace("'", "''") & "','" & mcnLocal.Item("SalesMan").Replace("'", "''") & "','" & mcnLocal.Item("Costcenter").Replace("'", "''") & "','" & mcnLocal.Item("Area").Replace("'", "''") & "','" & mcnLocal.Item("CategoryName").Replace("'", "''") & "','" & mcnLocal.Item("ManufacturerName").Replace("'", "''") & "','" & mcnLocal.Item("ItemName").Replace("'", "''") & "'," & Val(mcnLocal.Item("Qty").Replace("'", "''")) & "," & Val(mcnLocal.Item("Cancelled")) & "," & Val(mcnLocal.Item("TotalValue")) & ",'" & mcnLocal.Item("TaxMode") & "','" & mcnLocal.Item("GSTType") & "','" & mcnLocal.Item("BillType") & "'," & Val(mcnLocal.Item("IBillAmt")) & ",'" & mcnLocal.Item("Email") & "','" & mcnLocal.Item("MobileNo") & "'," & Val(mcnLocal.Item("TaxAmt")) & "," & Val(mcnLocal.Item("TaxPer")) & "," & Val(mcnLocal.Item("LID")) & ",'" & Format(CDate(mcnLocal.Item("CustomerEntryDate")), "dd-MMM-yyyy") & "'," & Val(mcnLocal.Item("ROL")) & "," & Val(mcnLocal.Item("QOH")) & "," & Val(mcnLocal.Item("VchTypeID")) & ",'" & mcnLocal.Item("VchType") & "'," & Val(mcnLocal.Item("ParentID")) & "," & Val(mcnLocal.Item("blnHold")) & ",'" & mcnLocal.Item("OrderTableName") & "')")
                        End If
                    End If

                    ' An update is applied as delete-then-insert. The delete is keyed on refid,
                    ' while the inserted row carries InvID, so an update whose invid is 0 leaves
                    ' that invoice removed from the web table.
                    If Trim(mcnLocal.Item("Action") & "") = "2Update" Then
                        mcnWeb.Execute _
                       ("Delete From tblMobileSales where InvID =" & Val(mcnLocal.Item("refid") & "") & " and VchTypeID =" & Val(mcnLocal.Item("VchTypeID") & ""))
                        If Val(mcnLocal.Item("invid") & "") = 0 Then

                        Else
                            mcnWeb.Execute _
                          ("insert into tblMobileSales(InvID ,Invdate,InvNo,CustomerName,SalesMan,Costcenter,Area,CategoryName,ManufacturerName,ItemName,Qty,Cancelled,TotalValue,TaxMode,GSTType,BillType,IBillAmt,Email,MobileNo,TaxAmt,TaxPer,LID,CustomerEntryDate,ROL,QOH,VchTypeID,VchType,ParentID,blnHold,TableName)values(" & Val(mcnLocal.Item("InvID")) & ",'" & Format(CDate(mcnLocal.Item("Invdate")), "dd-MMM-yyyy") & "','" & mcnLocal.Item("InvNo") & "','" & mcnLocal.Item("CustomerName").Replace("'", "''") & "','" & mcnLocal.Item("SalesMan").Replace("'", "''") & "','" & mcnLocal.Item("Costcenter").Replace("'", "''") & "','" & mcnLocal.Item("Area").Replace("'", "''") & "','" & mcnLocal.Item("CategoryName").Replace("'", "''") & "','" & mcnLocal.Item("ManufacturerName").Replace("'", "''") & "','" & mcnLocal.Item("ItemName").Replace("'", "''") & "'," & Val(mcnLocal.Item("Qty").Replace("'", "''")) & "," & Val(mcnLocal.Item("Cancelled")) & "," & Val(mcnLocal.Item("TotalValue")) & ",'" & mcnLocal.Item("TaxMode") & "','" & mcnLocal.Item("GSTType") & "','" & mcnLocal.Item("BillType") & "'," & Val(mcnLocal.Item("IBillAmt")) & ",'" & mcnLocal.Item("Email") & "','" & mcnLocal.Item("MobileNo") & "'," & Val(mcnLocal.Item("TaxAmt")) & "," & Val(mcnLocal.Item("TaxPer")) & "," & Val(mcnLocal.Item("LID")) & ",'" & Format(CDate(mcnLocal.Item("CustomerEntryDate")), "dd-MMM-yyyy") & "'," & Val(mcnLocal.Item("ROL")) & "," & Val(mcnLocal.Item("QOH")) & "," & Val(mcnLocal.Item("VchTypeID")) & ",'" & mcnLocal.Item("VchType") & "'," & Val(mcnLocal.Item("ParentID")) & "," & Val(mcnLocal.Item("blnHold")) & ",'" & mcnLocal.Item("OrderTableName") & "')")
                        End If

                    End If

                    If Trim(mcnLocal.Item("Action") & "") = "3Delete" Then
                        mcnWeb.Execute _
                       ("Delete From tblMobileSales where InvID =" & Val(mcnLocal.Item("refid") & "") & " and VchTypeID =" & Val(mcnLocal.Item("VchTypeID") & ""))
                    End If

                    ' Marks the matching status row Done through the second local connection. Here
                    ' refid and VchTypeID are concatenated as they come from the view rather than
                    ' through Val.
                    mcnLocalUpdate.Execute("update tblMobileSyncStatus set status='Done' , syncStatus =0 where TableName='Sales' " & _
                                           "and RefiD =  " & mcnLocal.Item("Refid") & " and Vchtypeid = " & mcnLocal.Item("VchTypeID"))
                    mcnLocal.MoveNext()
                    mdgvRow.Cells("colProgress").Value = "50 % (Sales : " & mcnLocal.CurrentRow & " / " & mcnLocal.RecordCount & ")"
                    mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                Loop
                mcnLocal.Close()
            End If

            ' Same replay scheme as Sales, read from VwMSPurchase into tblMobilePurchase. The
            ' purchase query does not read OrderTableName, and the insert fills no TableName
            ' column.
            If blnUploadPurchase Then
                mdgvRow.Cells("colProgress").Value = "55 % Completed"
                mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                AddLog(mdgvRow.Cells("colProgress").Value, True)
                System.Windows.Forms.Application.DoEvents()
                mcnLocal.Open("select UniqueId  ,refid, Action,InvID ,Invdate , InvNo, SupplierName, " & " SalesMan, VchTypeID, ParentID, VchTYpe, " & " Costcenter, area, CategoryName,  ManufacturerName,ItemName , " & "Qty, Cancelled , TotalValue,TaxMode,GSTType,BillType, IBillAmt, Email, MobileNo,LID," & " TaxAmt,Taxper,  CustomerEntryDate,ROL ,  QOH ,blnhold  from VwMSPurchase order by uniqueid ")

                Do While mcnLocal.eof = False
                    If strUniqueIds = "" Then
                        strUniqueIds = mcnLocal.Item("UniqueId")
                    Else
                        strUniqueIds = strUniqueIds & "," & mcnLocal.Item("UniqueId")
                    End If
                    If Trim(mcnLocal.Item("Action")) = "1Insert" Then
                        If Val(mcnLocal.Item("invid") & "") = 0 Then

                        Else
                            mcnWeb.Execute("insert into tblMobilePurchase(InvID,Invdate,InvNo,SupplierName,SalesMan,Costcenter,Area,CategoryName,ManufacturerName,ItemName,Qty,Cancelled,TotalValue,TaxMode,GSTType,BillType,IBillAmt,Email,MobileNo,TaxAmt,TaxPer,LID,CustomerEntryDate,ROL,QOH,VchTypeID,VchType,ParentID,blnHold)values(" & Val(mcnLocal.Item("InvID")) & ",'" & Format(CDate(mcnLocal.Item("Invdate")), "dd-MMM-yyyy") & "','" & mcnLocal.Item("InvNo") & "','" & mcnLocal.Item("SupplierName").Replace("'", "''") & "','" & mcnLocal.Item("SalesMan").Replace("'", "''") & "','" & mcnLocal.Item("Costcenter").Replace("'", "''") & "','" & mcnLocal.Item("Area").Replace("'", "''") & "','" & mcnLocal.Item("CategoryName").Replace("'", "''") & "','" & mcnLocal.Item("ManufacturerName").Replace("'", "''") & "','" & mcnLocal.Item("ItemName").Replace("'", "''") & "'," & Val(mcnLocal.Item("Qty").Replace("'", "''")) & "," & Val(mcnLocal.Item("Cancelled")) & "," & Val(mcnLocal.Item("TotalValue")) & ",'" & mcnLocal.Item("TaxMode") & "','" & mcnLocal.Item("GSTType") & "','" & mcnLocal.Item("BillType") & "'," & Val(mcnLocal.Item("IBillAmt")) & ",'" & mcnLocal.Item("Email") & "','" & mcnLocal.Item("MobileNo") & "'," & Val(mcnLocal.Item("TaxAmt")) & "," & Val(mcnLocal.Item("TaxPer")) & "," & Val(mcnLocal.Item("LID")) & ",'" & Format(CDate(mcnLocal.Item("CustomerEntryDate")), "dd-MMM-yyyy") & "'," & Val(mcnLocal.Item("ROL")) & "," & Val(mcnLocal.Item("QOH")) & "," & Val(mcnLocal.Item("VchTypeID")) & ",'" & mcnLocal.Item("VchType") & "'," & Val(mcnLocal.Item("ParentID")) & "," & Val(mcnLocal.Item("blnHold")) & ")")
                        End If

                    End If

                    If Trim(mcnLocal.Item("Action")) = "2Update" Then
                        mcnWeb.Execute("Delete From tblMobilePurchase where InvID =" & Val(mcnLocal.Item("refid") & "") & " and VchTypeID =" & Val(mcnLocal.Item("VchTypeID") & ""))
                        If Val(mcnLocal.Item("invid") & "") = 0 Then

                        Else
                            mcnWeb.Execute _
                         ("insert into tblMobilePurchase(InvID,Invdate,InvNo,SupplierName,SalesMan,Costcenter,Area,CategoryName,ManufacturerName,ItemName,Qty,Cancelled,TotalValue,TaxMode,GSTType,BillType,IBillAmt,Email,MobileNo,TaxAmt,TaxPer,LID,CustomerEntryDate,ROL,QOH,VchTypeID,VchType,ParentID,blnHold)values(" & Val(mcnLocal.Item("InvID")) & ",'" & Format(CDate(mcnLocal.Item("Invdate")), "dd-MMM-yyyy") & "','" & mcnLocal.Item("InvNo") & "','" & mcnLocal.Item("SupplierName").Replace("'", "''") & "','" & mcnLocal.Item("SalesMan").Replace("'", "''") & "','" & mcnLocal.Item("Costcenter").Replace("'", "''") & "','" & mcnLocal.Item("Area").Replace("'", "''") & "','" & mcnLocal.Item("CategoryName").Replace("'", "''") & "','" & mcnLocal.Item("ManufacturerName").Replace("'", "''") & "','" & mcnLocal.Item("ItemName").Replace("'", "''") & "'," & Val(mcnLocal.Item("Qty").Replace("'", "''")) & "," & Val(mcnLocal.Item("Cancelled")) & "," & Val(mcnLocal.Item("TotalValue")) & ",'" & mcnLocal.Item("TaxMode") & "','" & mcnLocal.Item("GSTType") & "','" & mcnLocal.Item("BillType") & "'," & Val(mcnLocal.Item("IBillAmt")) & ",'" & mcnLocal.Item("Email") & "','" & mcnLocal.Item("MobileNo") & "'," & Val(mcnLocal.Item("TaxAmt")) & "," & Val(mcnLocal.Item("TaxPer")) & "," & Val(mcnLocal.Item("LID")) & ",'" & Format(CDate(mcnLocal.Item("CustomerEntryDate")), "dd-MMM-yyyy") & "'," & Val(mcnLocal.Item("ROL")) & "," & Val(mcnLocal.Item("QOH")) & "," & Val(mcnLocal.Item("VchTypeID")) & ",'" & mcnLocal.Item("VchType") & "'," & Val(mcnLocal.Item("ParentID")) & "," & Val(mcnLocal.Item("blnHold")) & ")")
                        End If
                    End If

                    If Trim(mcnLocal.Item("Action")) = "3Delete" Then
                        mcnWeb.Execute("Delete From tblMobilePurchase where InvID =" & Val(mcnLocal.Item("refid") & "") & " and VchTypeID =" & Val(mcnLocal.Item("VchTypeID") & ""))
                    End If
                    ' Unlike the other replay sections, the status row is marked Done only when
                    ' RecordCount on the web object is above zero after the last statement issued
                    ' for this row.
                    If mcnWeb.RecordCount > 0 Then
                        mcnLocalUpdate.Execute("update tblMobileSyncStatus set status='Done' , syncStatus =0 where TableName='Purchase' " & _
                                               "and RefiD =  " & Val(mcnLocal.Item("refid") & "") & " and Vchtypeid = " & Val(mcnLocal.Item("VchTypeID") & ""))
                    End If

                    mcnLocal.MoveNext()
                    mdgvRow.Cells("colProgress").Value = "55 % (Purchase : " & mcnLocal.CurrentRow & " / " & mcnLocal.RecordCount & ")"
                    mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End If
            mdgvRow.Cells("colProgress").Value = "60 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()
            ' Stock journal rows replay the same way, without collecting UniqueIds and without
            ' blnHold.
            If blnUploadStockJournal Then

                mcnLocal.Open("select uniqueid, refid, Action,InvID, Invdate , InvNo,SupplierName, " & " SalesMan, VchTypeID, ParentID, VchTYpe, Costcenter, Area, CategoryName, " & " ManufacturerName,ItemName , Qty, Cancelled , TotalValue,TaxMode,GSTType,BillType, IBillAmt, Email, MobileNo,LID," & " TaxAmt,Taxper, CustomerEntryDate,ROL ,  QOH " & " from VwMSStockJournal order by uniqueid ")

                Do While mcnLocal.eof = False
                    If Trim(mcnLocal.Item("Action")) = "1Insert" Then
                        If Val(mcnLocal.Item("invid") & "") = 0 Then

                        Else
                            mcnWeb.Execute _
                            ("insert into tblMobileStockJournal(InvId,Invdate,InvNo,SupplierName,SalesMan,Costcenter,Area,CategoryName,ManufacturerName,ItemName,Qty,Cancelled,TotalValue,TaxMode,GSTType,BillType,IBillAmt,Email,MobileNo,TaxAmt,TaxPer,LID,CustomerEntryDate,ROL,QOH,VchTypeID,VchType,ParentID)values(" & Val(mcnLocal.Item("InvID")) & ",'" & Format(CDate(mcnLocal.Item("Invdate")), "dd-MMM-yyyy") & "','" & mcnLocal.Item("InvNo") & "','" & mcnLocal.Item("SupplierName").Replace("'", "''") & "','" & mcnLocal.Item("SalesMan").Replace("'", "''") & "','" & mcnLocal.Item("Costcenter").Replace("'", "''") & "','" & mcnLocal.Item("Area").Replace("'", "''") & "','" & mcnLocal.Item("CategoryName").Replace("'", "''") & "','" & mcnLocal.Item("ManufacturerName").Replace("'", "''") & "','" & mcnLocal.Item("ItemName").Replace("'", "''") & "'," & Val(mcnLocal.Item("Qty").Replace("'", "''")) & "," & Val(mcnLocal.Item("Cancelled")) & "," & Val(mcnLocal.Item("TotalValue")) & ",'" & mcnLocal.Item("TaxMode") & "','" & mcnLocal.Item("GSTType") & "','" & mcnLocal.Item("BillType") & "'," & Val(mcnLocal.Item("IBillAmt")) & ",'" & mcnLocal.Item("Email") & "','" & mcnLocal.Item("MobileNo") & "'," & Val(mcnLocal.Item("TaxAmt")) & "," & Val(mcnLocal.Item("TaxPer")) & "," & Val(mcnLocal.Item("LID")) & ",'" & Format(CDate(mcnLocal.Item("CustomerEntryDate")), "dd-MMM-yyyy") & "'," & Val(mcnLocal.Item("ROL")) & "," & Val(mcnLocal.Item("QOH")) & "," & Val(mcnLocal.Item("VchTypeID")) & ",'" & mcnLocal.Item("VchType") & "'," & Val(mcnLocal.Item("ParentID")) & ")")
                        End If

                    End If

                    If Trim(mcnLocal.Item("Action")) = "2Update" Then
                        mcnWeb.Execute _
                       ("Delete From tblMobileStockJournal where InvID =" & Val(mcnLocal.Item("refid") & "") & " and VchTypeID =" & Val(mcnLocal.Item("VchTypeID") & ""))
                        If Val(mcnLocal.Item("invid") & "") = 0 Then

                        Else
                            mcnWeb.Execute _
                            ("insert into tblMobileStockJournal(InvId,Invdate,InvNo,SupplierName,SalesMan,Costcenter,Area,CategoryName,ManufacturerName,ItemName,Qty,Cancelled,TotalValue,TaxMode,GSTType,BillType,IBillAmt,Email,MobileNo,TaxAmt,TaxPer,LID,CustomerEntryDate,ROL,QOH,VchTypeID,VchType,ParentID)values(" & Val(mcnLocal.Item("InvID")) & ",'" & Format(CDate(mcnLocal.Item("Invdate")), "dd-MMM-yyyy") & "','" & mcnLocal.Item("InvNo") & "','" & mcnLocal.Item("SupplierName").Replace("'", "''") & "','" & mcnLocal.Item("SalesMan").Replace("'", "''") & "','" & mcnLocal.Item("Costcenter").Replace("'", "''") & "','" & mcnLocal.Item("Area").Replace("'", "''") & "','" & mcnLocal.Item("CategoryName").Replace("'", "''") & "','" & mcnLocal.Item("ManufacturerName").Replace("'", "''") & "','" & mcnLocal.Item("ItemName").Replace("'", "''") & "'," & Val(mcnLocal.Item("Qty").Replace("'", "''")) & "," & Val(mcnLocal.Item("Cancelled")) & "," & Val(mcnLocal.Item("TotalValue")) & ",'" & mcnLocal.Item("TaxMode") & "','" & mcnLocal.Item("GSTType") & "','" & mcnLocal.Item("BillType") & "'," & Val(mcnLocal.Item("IBillAmt")) & ",'" & mcnLocal.Item("Email") & "','" & mcnLocal.Item("MobileNo") & "'," & Val(mcnLocal.Item("TaxAmt")) & "," & Val(mcnLocal.Item("TaxPer")) & "," & Val(mcnLocal.Item("LID")) & ",'" & Format(CDate(mcnLocal.Item("CustomerEntryDate")), "dd-MMM-yyyy") & "'," & Val(mcnLocal.Item("ROL")) & "," & Val(mcnLocal.Item("QOH")) & "," & Val(mcnLocal.Item("VchTypeID")) & ",'" & mcnLocal.Item("VchType") & "'," & Val(mcnLocal.Item("ParentID")) & ")")
                        End If


                    End If

                    If Trim(mcnLocal.Item("Action")) = "3Delete" Then
                        mcnWeb.Execute _
                       ("Delete From tblMobileStockJournal where InvID =" & Val(mcnLocal.Item("refid") & "") & " and VchTypeID =" & Val(mcnLocal.Item("VchTypeID") & ""))
                    End If

                    mcnLocalUpdate.Execute("update tblMobileSyncStatus set status='Done' , syncStatus =0 where TableName='StockJournal' " & _
                                          "and RefiD =  " & mcnLocal.Item("refid") & " and Vchtypeid = " & mcnLocal.Item("VchTypeID"))
                    mcnLocal.MoveNext()
                    mdgvRow.Cells("colProgress").Value = "60 % (StockJournal : " & mcnLocal.CurrentRow & " / " & mcnLocal.RecordCount & ")"
                    mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End If
            mdgvRow.Cells("colProgress").Value = "65 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' The analysis view is copied as a full snapshot: the web table is emptied first, then
            ' each row is inserted, and the '1Insert' constant is not used. The amounts are sent
            ' as quoted strings, which SQL Server converts into the float and numeric columns.
            If blnAnalysis Then
                mcnLocal.Open("select '1Insert' as Action ,Invdate , VchType , CASH ,CREDIT, MIXED , TotalInv from VwMSAAnalysis" & " ORDER BY ACTION ")
                mcnWeb.Execute("delete from tblAnalysis")
                Do While mcnLocal.eof = False
                    mcnWeb.Execute _
                    ("insert into tblAnalysis(Invdate , VchType , CASH ,CREDIT, MIXED ,TotalInvoices)values('" & Format(CDate(mcnLocal.Item("Invdate")), "dd-MMM-yyyy") & "','" & mcnLocal.Item("VchType") & "','" & mcnLocal.Item("CASH") & "','" & mcnLocal.Item("Credit") & "','" & mcnLocal.Item("Mixed") & "','" & mcnLocal.Item("TotalInv") & "')")
                    mcnLocal.MoveNext()
                    mdgvRow.Cells("colProgress").Value = "65 % (Analysis : " & mcnLocal.CurrentRow & " / " & mcnLocal.RecordCount & ")"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End If
            mdgvRow.Cells("colProgress").Value = "70 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' Upsert per item and cost centre: an UPDATE keyed on ItemId and CCID runs first, and
            ' when RecordCount reports no rows touched, the same values are inserted. Text fields
            ' go in as parameters; ids and numbers go in as quoted literals.
            If blnUploadStock Then
                mcnLocal.Open("select  CID , MNFID, Manufacturer,Category, ItemId, ItemCode ,Itemname ,  ccid, CostCentre ,TotalQty ,  vALUE  from VwMSStock ")
                Do While mcnLocal.eof = False
                    For Each strField As String In {"ItemCode", "Itemname", "CostCentre", "Category", "Manufacturer"}
                        mcnWeb.AddParam("@" & strField, mcnLocal.Item(strField))
                    Next
                    mcnWeb.Execute("Update tblStock set CategoryId='" & mcnLocal.Item("CID") & "',MNFID='" & mcnLocal.Item("MNFID") & "',ItemCode=@ItemCode,ItemName=@Itemname,CCName=@CostCentre,TotalQty='" & mcnLocal.Item("TotalQty") & "',Value='" & mcnLocal.Item("vALUE") & "',Category=@Category,Manufacturer=@Manufacturer Where ItemId='" & mcnLocal.Item("ItemId") & "' and CCID='" & mcnLocal.Item("ccid") & "'")
                    ' The parameters are added again because the insert is a separate Execute from
                    ' the update above.
                    If mcnWeb.RecordCount <= 0 Then
                        For Each strField As String In {"ItemCode", "Itemname", "CostCentre", "Category", "Manufacturer"}
                            mcnWeb.AddParam("@" & strField, mcnLocal.Item(strField))
                        Next
                        mcnWeb.Execute _
                      ("insert into tblStock(CategoryId,MNFID,ItemId,ItemCode,ItemName,CCID,CCName,TotalQty,Value,Category,Manufacturer)values('" & mcnLocal.Item("CID") & "','" & mcnLocal.Item("MNFID") & "','" & mcnLocal.Item("ItemId") & "',@ItemCode,@Itemname,'" & mcnLocal.Item("ccid") & "',@CostCentre,'" & mcnLocal.Item("TotalQty") & "','" & mcnLocal.Item("vALUE") & "',@Category,@Manufacturer)")
                    End If
                    ' Marks the Stock status rows for this ItemId Done whatever their cost centre.
                    mcnLocalUpdate.Execute("update tblMobileSyncStatus set status='Done' , " & " syncStatus =0 where TableName='Stock' " & "and ItemId='" & mcnLocal.Item("ItemId") & "' ")
                    System.Windows.Forms.Application.DoEvents()
                    mcnLocal.MoveNext()
                    mdgvRow.Cells("colProgress").Value = "70 % (Stock : " & mcnLocal.CurrentRow & " / " & mcnLocal.RecordCount & ")"
                    mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End If

            mdgvRow.Cells("colProgress").Value = "75 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' UserLog is replaced wholesale from VwMSUserActivity; the local Insert count is
            ' stored in the web column named new.
            If blnLog Then
                mcnLocal.Open(" Select UserName, date, " & " [Delete], [Insert],  [Update], " & " [Cancel],  [Print] from VwMSUserActivity  ")
                mcnWeb.Execute("Delete From tblUserLog")
                Do While mcnLocal.eof = False
                    mcnWeb.Execute _
                    ("insert into tblUserLog(UserName,date,[Delete],[new],[Update],[Cancel],[Print])values('" & mcnLocal.Item("UserName") & "','" & Format(CDate(mcnLocal.Item("date")), "dd-MMM-yyyy") & "'," & Val(mcnLocal.Item("Delete")) & "," & Val(mcnLocal.Item("Insert")) & "," & Val(mcnLocal.Item("Update")) & "," & Val(mcnLocal.Item("Cancel")) & "," & Val(mcnLocal.Item("Print")) & ")")
                    mcnLocal.MoveNext()
                    mdgvRow.Cells("colProgress").Value = "75 % (Log : " & mcnLocal.CurrentRow & " / " & mcnLocal.RecordCount & ")"
                    mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End If

            mdgvRow.Cells("colProgress").Value = "80 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            '---- code for ledger start

            If blnUploadAccount Then
                ' For the restaurant application, the query computes the balance as credits minus
                ' debits from tblvoucher for the ledger and sends CCIDS empty; otherwise both come
                ' from tblLedger. Both queries join on status rows with syncStatus = 1, so a
                ' ledger appears once per pending status row.
                If strApplication = "RestaurantUpload" Then
                    mcnLocal.Open("SELECT    LID,LaliasName,LName,AccountGroupID,Type,GroupName,Address,Phone,MobileNo,EmailAddress,PLID,'' as CCIDS,StateID,CustomerCardID, AreaID,area,(select sum(amountc)-sum(amountd) from tblvoucher where drlid=lid) as CurrentBalance,activestatus " & " FROM    dbo.tblLedger as l, dbo.tblMobileSyncStatus as m " & "   Where   l.lid = m.refid  and TableName='Accounts' and  m.syncStatus =1 ")
                Else
                    mcnLocal.Open("SELECT    LID,LaliasName,LName,AccountGroupID,Type,GroupName,Address,Phone,MobileNo,EmailAddress,PLID,CCIDS,StateID,CustomerCardID, AreaID,area,CurrentBalance,activestatus " & " FROM    dbo.tblLedger as l, dbo.tblMobileSyncStatus as m " & "   Where   l.lid = m.refid  and TableName='Accounts' and  m.syncStatus =1 ")
                End If
                ' Each pending ledger is first deleted on the web. It is reinserted only when
                ' activestatus is 1, so an inactive ledger ends up removed from the web table; the
                ' status row is marked Done either way.
                Do While mcnLocal.eof = False
                    mcnWeb.Execute("Delete From tblLedger Where LID=" & Val(mcnLocal.Item("LID")) & "")
                    If mcnLocal.Item("activestatus") = 1 Then
                        For Each strField As String In {"LaliasName", "LName", "Type", "GroupName", "Address", "Phone", "MobileNo", "EmailAddress", "CCIDS", "Area"}
                            mcnWeb.AddParam("@" & strField, mcnLocal.Item(strField))
                        Next
                        mcnWeb.Execute("insert into tblLedger(" & "LID,LaliasName,LName,AccountGroupID,Type,GroupName,Address,Phone,MobileNo,EmailAddress,PLID,CCIDS,StateID,CustomerCardID, AreaID,area,CurrentBalance" & ")" & "values(" & Val(mcnLocal.Item("LID")) & ",@LaliasName,@LName," & Val(mcnLocal.Item("AccountGroupID")) & ",@Type,@GroupName,@Address,@Phone, @MobileNo,@EmailAddress," & Val(mcnLocal.Item("PLID")) & ",@CCIDS," & Val(mcnLocal.Item("StateID")) & "," & Val(mcnLocal.Item("CustomerCardID")) & ", " & Val(mcnLocal.Item("AreaID")) & ",@Area," & Val(mcnLocal.Item("CurrentBalance")) & ")")
                    End If
                    mcnLocalUpdate.Execute("update tblMobileSyncStatus set status='Done' , syncStatus =0 where TableName='Accounts' and RefiD =  " & mcnLocal.Item("LID"))
                    mcnLocal.MoveNext()
                    mdgvRow.Cells("colProgress").Value = "92 % (Ledger : " & mcnLocal.CurrentRow & " / " & mcnLocal.RecordCount & ")"
                    mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End If
            mdgvRow.Cells("colProgress").Value = "85 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            '---- code for ledger end
            mdgvRow.Cells("colProgress").Value = "90 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' Orders replay like Sales. Processed and OrderTableName are passed as parameters, and
            ' the local result is closed after the loop.
            If blnOrder Then
                mcnLocal.Open("select uniqueid,refid,action,Invdate ,invid, InvNo, OrderTableName, SupplierName,SalesMan, VchTypeID, ParentID, VchTYpe, Costcenter, Area, CategoryName, " & " ManufacturerName,ItemName , Qty, Cancelled ,TotalValue,TaxMode,GSTType,BillType, IBillAmt, Email, MobileNo,LID, TaxAmt,Taxper, CustomerEntryDate,ROL , QOH ,Processed from VwMSOrder order by uniqueid ")
                Do While mcnLocal.eof = False
                    If Trim(mcnLocal.Item("Action")) = "1Insert" Then
                        If Val(mcnLocal.Item("invid") & "") = 0 Then

                        Else
                            mcnWeb.AddParam("@Processed", mcnLocal.Item("Processed"))
                            mcnWeb.AddParam("@TableName", mcnLocal.Item("OrderTableName"))
                            mcnWeb.Execute("insert into tblMobileOrder(Invdate,InvNo,SupplierName,SalesMan,Costcenter,Area,CategoryName,ManufacturerName,ItemName,Qty,Cancelled,TotalValue,TaxMode,GSTType,BillType,IBillAmt,Email,MobileNo,TaxAmt,TaxPer,LID,CustomerEntryDate,ROL,QOH,VchTypeID,VchType,ParentID,Processed,TableName) values ('" & Format(CDate(mcnLocal.Item("Invdate")), "dd-MMM-yyyy") & "','" & mcnLocal.Item("InvNo") & "','" & mcnLocal.Item("SupplierName").Replace("'", "''") & "','" & mcnLocal.Item("SalesMan").Replace("'", "''") & "','" & mcnLocal.Item("Costcenter").Replace("'", "''") & "','" & mcnLocal.Item("Area").Replace("'", "''") & "','" & mcnLocal.Item("CategoryName").Replace("'", "''") & "','" & mcnLocal.Item("ManufacturerName").Replace("'", "''") & "','" & mcnLocal.Item("ItemName").Replace("'", "''") & "'," & Val(mcnLocal.Item("Qty").Replace("'", "''")) & "," & Val(mcnLocal.Item("Cancelled")) & "," & Val(mcnLocal.Item("TotalValue")) & ",'" & mcnLocal.Item("TaxMode") & "','" & mcnLocal.Item("GSTType") & "','" & mcnLocal.Item("BillType") & "'," & Val(mcnLocal.Item("IBillAmt")) & ",'" & mcnLocal.Item("Email") & "','" & mcnLocal.Item("MobileNo") & "'," & Val(mcnLocal.Item("TaxAmt")) & "," & Val(mcnLocal.Item("TaxPer")) & "," & Val(mcnLocal.Item("LID")) & ",'" & Format(CDate(mcnLocal.Item("CustomerEntryDate")), "dd-MMM-yyyy") & "'," & Val(mcnLocal.Item("ROL")) & "," & Val(mcnLocal.Item("QOH")) & "," & Val(mcnLocal.Item("VchTypeID")) & ",'" & mcnLocal.Item("VchType") & "'," & Val(mcnLocal.Item("ParentID")) & ",@Processed,@TableName)")
                        End If


                    End If
                    If Trim(mcnLocal.Item("Action")) = "2Update" Then
                        mcnWeb.Execute _
                       ("Delete From tblMobileOrder where InvID =" & Val(mcnLocal.Item("refid") & "") & " and VchTypeID =" & Val(mcnLocal.Item("VchTypeID") & ""))
                        If Val(mcnLocal.Item("invid") & "") = 0 Then

                        Else
                            mcnWeb.AddParam("@Processed", mcnLocal.Item("Processed"))
                            mcnWeb.AddParam("@TableName", mcnLocal.Item("OrderTableName"))
                            mcnWeb.Execute("insert into tblMobileOrder(Invdate,InvNo,SupplierName,SalesMan,Costcenter,Area,CategoryName,ManufacturerName,ItemName,Qty,Cancelled,TotalValue,TaxMode,GSTType,BillType,IBillAmt,Email,MobileNo,TaxAmt,TaxPer,LID,CustomerEntryDate,ROL,QOH,VchTypeID,VchType,ParentID,Processed,TableName)values('" & Format(CDate(mcnLocal.Item("Invdate")), "dd-MMM-yyyy") & "','" & mcnLocal.Item("InvNo") & "','" & mcnLocal.Item("SupplierName").Replace("'", "''") & "','" & mcnLocal.Item("SalesMan").Replace("'", "''") & "','" & mcnLocal.Item("Costcenter").Replace("'", "''") & "','" & mcnLocal.Item("Area").Replace("'", "''") & "','" & mcnLocal.Item("CategoryName").Replace("'", "''") & "','" & mcnLocal.Item("ManufacturerName").Replace("'", "''") & "','" & mcnLocal.Item("ItemName").Replace("'", "''") & "'," & Val(mcnLocal.Item("Qty").Replace("'", "''")) & "," & Val(mcnLocal.Item("Cancelled")) & "," & Val(mcnLocal.Item("TotalValue")) & ",'" & mcnLocal.Item("TaxMode") & "','" & mcnLocal.Item("GSTType") & "','" & mcnLocal.Item("BillType") & "'," & Val(mcnLocal.Item("IBillAmt")) & ",'" & mcnLocal.Item("Email") & "','" & mcnLocal.Item("MobileNo") & "'," & Val(mcnLocal.Item("TaxAmt")) & "," & Val(mcnLocal.Item("TaxPer")) & "," & Val(mcnLocal.Item("LID")) & ",'" & Format(CDate(mcnLocal.Item("CustomerEntryDate")), "dd-MMM-yyyy") & "'," & Val(mcnLocal.Item("ROL")) & "," & Val(mcnLocal.Item("QOH")) & "," & Val(mcnLocal.Item("VchTypeID")) & ",'" & mcnLocal.Item("VchType") & "'," & Val(mcnLocal.Item("ParentID")) & ",@Processed,@TableName)")
                        End If


                    End If

                    If Trim(mcnLocal.Item("Action")) = "3Delete" Then
                        mcnWeb.Execute _
                       ("Delete From tblMobileOrder where InvID =" & Val(mcnLocal.Item("refid") & "") & " and VchTypeID =" & Val(mcnLocal.Item("VchTypeID") & ""))
                    End If

                    mcnLocalUpdate.Execute("update tblMobileSyncStatus set status='Done' , syncStatus =0 where TableName='Order' " & "and RefiD =  " & mcnLocal.Item("refid") & " and Vchtypeid = " & mcnLocal.Item("VchTypeID"))
                    mcnLocal.MoveNext()
                    mdgvRow.Cells("colProgress").Value = "94 % (Mob Order : " & mcnLocal.CurrentRow & " / " & mcnLocal.RecordCount & ")"
                    mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
                    AddLog(mdgvRow.Cells("colProgress").Value, True)
                    System.Windows.Forms.Application.DoEvents()
                Loop
                mcnLocal.Close()
            End If

            mdgvRow.Cells("colProgress").Value = "95 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' The 95 % and 100 % steps are reached only when no section threw; the success text
            ' and the colStatusLastUploaded timestamp are written after them.
            mdgvRow.Cells("colProgress").Value = "100 % Completed"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " %"
            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()

            ' tmr_TimerTick parses this text with CDate to place the last upload relative to
            ' today's schedule boundaries, so changing its format changes schedule decisions.
            mdgvStatus.Cells("colStatusLastUploaded").Value = Format(Date.Now, "dd-MMM-yyyy hh:mm:ss tt")
            mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Successfull Upload"
            mdgvRow.Cells("colProgress").Value = Val(mdgvRow.Cells("colProgress").Value) & " % Successfull Upload"
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " % %"

            AddLog(mdgvRow.Cells("colProgress").Value, True)
            System.Windows.Forms.Application.DoEvents()
            tmr.Enabled = True
            Return True
        Catch ex As Exception
            ' The percentage reached is kept and suffixed with "Partial / Failed", so the grid
            ' shows how far the pass got. Status rows already marked Done stay done, and the
            ' others remain pending for the next run. The timer is re-enabled so scheduling
            ' continues.
            AddLog("Upload failed for rptSalesDayBook from " & mstrLocalServer.ToString & " - " & mstrLocalDB.ToString & " to " & mstrWebServer.ToString & " - " & mstrWebDB.ToString & " ; Exception : " & ex.Message, True)
            mdgvStatus.Cells("colStatusStatus").Value = Val(mdgvRow.Cells("colProgress").Value) & " % Partial / Failed"
            Try
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Partial / Failed"
                mdgvRow.Cells("colProgress").Value = Val(mdgvRow.Cells("colProgress").Value) & " % Partial / Failed"
                System.Windows.Forms.Application.DoEvents()
            Catch exx As Exception
                mdgvRow.Cells("colProgress").Value = "0 % Partial / Failed"
            End Try

            mNotiIcon.ShowBalloonTip(3000, "NorreLor", "Upload failed for rptSalesDayBook from " & mstrLocalServer.ToString & " - " & mstrLocalDB.ToString & " to " & mstrWebServer.ToString & " - " & mstrWebDB.ToString, ToolTipIcon.Error)
            tmr.Enabled = True
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Serves as the Elapsed handler and as the constructor's first call. After the overlap guard
    ''' it checks the close flag, reloads settings, and with StartType "Manual" does nothing more.
    ''' Otherwise Schedule selects the Evening, Twice or Advanced rule, each of which may exit
    ''' early. When no rule exits, it counts the run and calls UploadData. Exceptions are logged
    ''' rather than raised to the timer.
    ''' </summary>
    Private Sub tmr_TimerTick()
        ' Static counter kept across calls. It is incremented once per upload attempt and shown in
        ' the Advanced progress text, e.g. "Schedule 3 completed".
        Static Cnt As Integer = 0
        Try
            If blnTimerInProgress = True Then Exit Sub
            blnTimerInProgress = True
        Catch ex As Exception
        End Try

        Try
            mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Started Upload"
            mdgvRow.Cells("colProgress").Value = "0 % Completed; (Started Upload)"
            If blnCloseThread = True Then
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Closed thread"
                StopUpload()
                mdgvRow.Cells("colProgress").Value = "0 % Completed; (Upload Stopped)"
                blnTimerInProgress = False
                Exit Sub
            End If
            ' Settings are reread on each tick, so setting changes take effect at the next tick
            ' without recreating this object.
            StartType = GetAppSettings("StartType", "Manual")
            Schedule = GetAppSettings("Schedule", "Evening")
            SyncType = GetAppSettings("SyncType", "True")
            Vouchers = GetAppSettings("Vouchers", "Sales")
            SyncStartDate = GetAppSettings("SyncStartDate", "01-Jan-1900")
            SyncEndDate = GetAppSettings("SyncEndDate", "01-Jan-1900")
            SyncStartTime = GetAppSettings("SyncStartTime", "11:00:00 AM")
            SyncEndTime = GetAppSettings("SyncEndTime", "04:00:00 PM")
            SyncInterval = GetAppSettings("SyncInterval", 24)
            SyncDays = GetAppSettings("SyncDays", "Monday;Tuesday;Wednesday;Thursday;Friday")
            ' Wraps the day list so InStr(";Friday;") matches whole names: "Monday;Friday" becomes
            ' ";Monday;Friday;". An empty list stays "", which the Advanced rule treats as every
            ' day.
            If SyncDays <> "" Then SyncDays = ";" & SyncDays & ";"


            mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Extracted settings"
            mdgvRow.Cells("colProgress").Value = "0 %; Extracted settings"
            If StartType = "Manual" Then
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Auto upload stopped. Manual upload."
                mdgvRow.Cells("colProgress").Value = "0 % Completed; (Manual Upload. Exit Auto Upload)"
                blnTimerInProgress = False
                Exit Sub
            End If

            ' Round-trips the current time through a formatted string, dropping fractions of a
            ' second. The comparisons below implicitly convert strings such as today's date plus "
            ' 04:00:00 PM" to dates.
            Dim dtnow As DateTime = Format(Date.Now, "dd/MMM/yyyy hh:mm:ss tt")
            ' Evening uploads once per day at or after 4:00 PM. At 3:59 PM the tick exits with a
            ' time mismatch. At 4:10 PM with a last upload at 4:05 PM today it also exits, because
            ' today's slot is done. At 4:10 PM with the last upload yesterday, it proceeds.
            If Schedule = "Evening" Then
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Trying evening schedule."
                mdgvRow.Cells("colProgress").Value = Val(mdgvRow.Cells("colProgress").Value) & "; Trying evening schedule."
                ' A never-set cell holds Nothing, which VB compares equal to "", so the first tick
                ' of a session skips the already-done check.
                If mdgvStatus.Cells("colStatusLastUploaded").Value <> "" Then
                    If CDate(Format(CDate(mdgvStatus.Cells("colStatusLastUploaded").Value), "dd/MMM/yyyy hh:mm:ss tt")) >= Format(Date.Now, "dd/MMM/yyyy") & " 04:00:00 PM" Then
                        mdgvRow.Cells("colProgress").Value = "0 % Completed; (Time mismatch for evening schedule)"
                        blnTimerInProgress = False
                        Exit Sub
                    End If
                End If
                If dtnow >= Format(Date.Now, "dd/MMM/yyyy") & " 04:00:00 PM" Then
                Else
                    mdgvRow.Cells("colProgress").Value = "0 % Completed (Time mismatch for evening schedule)"
                    blnTimerInProgress = False
                    Exit Sub
                End If
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Evening uploading schedule in progress."
                mdgvRow.Cells("colProgress").Value = "0 % Completed; (Evening schedule in progress)"
            ElseIf Schedule = "Twice" Then
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Trying Twice schedule."
                mdgvRow.Cells("colProgress").Value = "0 % Completed; (Upload in progress)"
                If mdgvStatus.Cells("colStatusLastUploaded").Value <> "" Then
                    If CDate(Format(CDate(mdgvStatus.Cells("colStatusLastUploaded").Value), "dd/MMM/yyyy hh:mm:ss tt")) >= Format(Date.Now, "dd/MMM/yyyy") & " 11:00:00 AM" And CDate(Format(CDate(mdgvStatus.Cells("colStatusLastUploaded").Value), "dd/MMM/yyyy hh:mm:ss tt")) < Format(Date.Now, "dd/MMM/yyyy") & " 04:00:00 PM" Then
                        mdgvRow.Cells("colProgress").Value = "0 % Completed (Morning schedule completed)"
                        blnTimerInProgress = False
                        Exit Sub
                    End If
                    If CDate(Format(CDate(mdgvStatus.Cells("colStatusLastUploaded").Value), "dd/MMM/yyyy hh:mm:ss tt")) >= Format(Date.Now, "dd/MMM/yyyy") & " 04:00:00 PM" Then
                        mdgvRow.Cells("colProgress").Value = "0 % Completed (Evening schedule completed)"
                        blnTimerInProgress = False
                        Exit Sub
                    End If
                End If
                If dtnow < Format(Date.Now, "dd/MMM/yyyy") & " 11:00:00 AM" Then
                    mdgvRow.Cells("colProgress").Value = "0 % Completed (Upload progress not yet started)"
                    blnTimerInProgress = False
                    Exit Sub
                Else
                    mdgvRow.Cells("colProgress").Value = "0 % Completed (Upload in progress)"
                End If
                mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Twice uploading schedule in progress."
                mdgvRow.Cells("colProgress").Value = "0 % Completed; (Upload in progress)"
            ElseIf Schedule = "Advanced" Then
                ' Comparing with Date.Today (midnight) makes both ends inclusive by day: a start
                ' date of today passes, and so does an end date of today.
                If CDate(SyncStartDate) > Date.Today Then
                    mdgvRow.Cells("colProgress").Value = "There is no process in scheduled time or invalid time"
                    blnTimerInProgress = False
                    Exit Sub
                End If
                If CDate(SyncEndDate) < Date.Today Then
                    mdgvRow.Cells("colProgress").Value = "There is no process in scheduled time or invalid time"
                    blnTimerInProgress = False
                    Exit Sub 'Advanced sync running beyond dates.
                End If
                ' And binds tighter than Or in VB, so each line pairs today's weekday with its own
                ' list entry. The last condition accepts every day when the list is empty or holds
                ' only semicolons.
                If Date.Today.DayOfWeek = DayOfWeek.Monday And InStr(SyncDays, ";Monday;") > 0 _
                    Or Date.Today.DayOfWeek = DayOfWeek.Tuesday And InStr(SyncDays, ";Tuesday;") > 0 _
                    Or Date.Today.DayOfWeek = DayOfWeek.Wednesday And InStr(SyncDays, ";Wednesday;") > 0 _
                    Or Date.Today.DayOfWeek = DayOfWeek.Thursday And InStr(SyncDays, ";Thursday;") > 0 _
                    Or Date.Today.DayOfWeek = DayOfWeek.Friday And InStr(SyncDays, ";Friday;") > 0 _
                    Or Date.Today.DayOfWeek = DayOfWeek.Saturday And InStr(SyncDays, ";Saturday;") > 0 _
                    Or Date.Today.DayOfWeek = DayOfWeek.Sunday And InStr(SyncDays, ";Sunday;") > 0 _
                    Or Replace(SyncDays, ";", "") = "" Then
                    If mdgvStatus.Cells("colStatusLastUploaded").Value <> "" Then
                        ' The next due time is the last upload plus SyncInterval hours. Val yields
                        ' 0 for non-numeric text, which makes the due time equal to the last
                        ' upload.
                        Dim dtNextUpload As DateTime = DateAdd(DateInterval.Hour, Val(SyncInterval), CDate((Format(CDate(mdgvStatus.Cells("colStatusLastUploaded").Value), "dd/MMM/yyyy hh:mm:ss tt"))))
                        ' When the last upload fell inside today's window, the tick waits if the
                        ' due time lies beyond today's end time. Example: window 11:00 AM to 4:00
                        ' PM, interval 2, last upload 1:00 PM gives a due time of 3:00 PM, not
                        ' after 4:00 PM, so it proceeds. With interval 24 the due time falls
                        ' tomorrow and the tick exits.
                        If CDate((Format(CDate(mdgvStatus.Cells("colStatusLastUploaded").Value), "dd/MMM/yyyy hh:mm:ss tt"))) >= Format(Date.Now, "dd/MMM/yyyy") & " " & Format(CDate(SyncStartTime), "hh:mm:ss tt") _
                            And CDate((Format(CDate(mdgvStatus.Cells("colStatusLastUploaded").Value), "dd/MMM/yyyy hh:mm:ss tt"))) < Format(Date.Now, "dd/MMM/yyyy") & " " & Format(CDate(SyncEndTime), "hh:mm:ss tt") Then

                            If Format(Date.Now, "dd/MMM/yyyy") & " " & Format(CDate(SyncEndTime), "hh:mm:ss tt") < dtNextUpload Then
                                mdgvRow.Cells("colProgress").Value = " Schedule " & Cnt & " completed. Waiting for next schedule. "
                                blnTimerInProgress = False
                                Exit Sub
                            End If
                        End If
                        ' A last upload at or after today's end time means today's window is
                        ' finished.
                        If CDate((Format(CDate(mdgvStatus.Cells("colStatusLastUploaded").Value), "dd/MMM/yyyy hh:mm:ss tt"))) >= Format(Date.Now, "dd/MMM/yyyy") & " " & Format(CDate(SyncEndTime), "hh:mm:ss tt") Then
                            mdgvRow.Cells("colProgress").Value = " Schedule " & Cnt & " completed. Waiting for next schedule. "
                            blnTimerInProgress = False
                            Exit Sub
                        End If
                    End If
                    mdgvStatus.Cells("colStatusLastUploadStatus").Value = "Uploading schedule in progress."
                    mdgvRow.Cells("colProgress").Value = "0 % Completed; (Upload in progress)"
                    ' Sets the tick interval to one minute (60000 ms) for Advanced runs.
                    tmr.Interval = 60000
                Else
                    mdgvRow.Cells("colProgress").Value = "Incorrect settings. Please check."
                    blnTimerInProgress = False
                    Exit Sub
                End If
            Else
                ' Any other Schedule value, including an empty one, stops the tick without
                ' uploading.
                mdgvRow.Cells("colProgress").Value = "There is no process in scheduled time or invalid time"
                blnTimerInProgress = False
                Exit Sub
            End If

            Cnt = Cnt + 1

            ' Whatever UploadData returns, the tick goes on to clear the guard. For Advanced, the
            ' leading percentage of the progress text is kept and the schedule count appended.
            UploadData()
            If Schedule = "Advanced" Then
                mdgvRow.Cells("colProgress").Value = Val(mdgvRow.Cells("colProgress").Value) & " % Completed (Schedule " & Cnt & " completed)"
            End If

        Catch ex As Exception
            AddLog("Scheduled upload failed : " & ex.Message, True)
        End Try

        blnTimerInProgress = False
    End Sub
    ''' <summary>
    ''' Creates the listed web tables that are not named in the exclusion list, optionally dropping
    ''' eight of them first, and then tries to add later columns to existing tables. Both lists use
    ''' the ",name," form: to-create ",tblStock,tblLedger," with exclusion ",tblStock," creates only
    ''' tblLedger.
    ''' </summary>
    Public Sub CreateTables(ByVal strTablesToCreate As String, ByVal strTablesNotToCreate As String, Optional ByVal blnDeleteTables As Boolean = False)
        ' If a statement raises an error, such as a DROP of a missing table, a CREATE of an
        ' existing one or an ALTER adding a column that already exists, execution continues with
        ' the next statement.
        On Error Resume Next

        ' tblUserMaster is not in the drop list, so Clear All keeps the web users, and its CREATE
        ' further down meets an existing table.
        If blnDeleteTables Then
            mcnWeb.Execute("DROP TABLE [dbo].[tblMobileSales]")
            mcnWeb.Execute("DROP TABLE [dbo].[tblMobilePurchase]")
            mcnWeb.Execute("DROP TABLE [dbo].[tblMobileStockJournal]")
            mcnWeb.Execute("DROP TABLE [dbo].[tblAnalysis]")
            mcnWeb.Execute("DROP TABLE [dbo].[tblStock]")
            mcnWeb.Execute("DROP TABLE [dbo].[tblUserLog]")
            mcnWeb.Execute("DROP TABLE [dbo].[tblLedger]")
            mcnWeb.Execute("DROP TABLE [dbo].[tblMobileOrder]")

        End If

        ' InStr returns 0 when the name is absent, so "<= 0" means the table is not excluded.
        If InStr(strTablesToCreate, ",tblMobileSales,") > 0 And InStr(strTablesNotToCreate, ",tblMobileSales,") <= 0 Then
            mcnWeb.Execute("CREATE TABLE [dbo].[tblMobileSales](" & "[Invid] [numeric](18, 0) NULL," & "[Invdate] [datetime] NULL," & vbTab & "[InvNo] [varchar](500) NULL," & vbTab & "[blnHold] [int] NULL,    [CustomerName] [varchar](500) NULL," & vbTab & "[SalesMan] [varchar](500) NULL," & vbTab & "[Costcenter] [varchar](500) NULL," & vbTab & "[Area] [varchar](500) NULL," & vbTab & "[CategoryName] [nvarchar](500) NULL," & vbTab & "[ManufacturerName] [varchar](500) NULL," & vbTab & "[ItemName] [varchar](500) NULL," & vbTab & "[Qty] [float] NULL," & vbTab & "[Cancelled] [numeric](18, 0) NULL," & vbTab & "[TotalValue] [money] NULL," & vbTab & "[TaxMode] [varchar](500) NULL," & vbTab & "[GSTType] [varchar](500) NULL," & vbTab & "[BillType] [varchar](500) NULL," & vbTab & "[IBillAmt] [money] NULL," & vbTab & "[Email] [varchar](500) NULL," & vbTab & "[MobileNo] [varchar](500) NULL," & vbTab & "[TaxAmt] [float] NULL," & vbTab & "[TaxPer] [float] NULL," & vbTab & "[LID] [numeric](18, 0) NULL," & vbTab & "[CustomerEntryDate] [datetime] NULL," & vbTab & "[ROL] [float] NULL," & vbTab & "[QOH] [float] NULL," & vbTab & "[VchTypeID] [numeric](18, 0) NULL,[parentID] [numeric](18, 0) NULL," & vbTab & "[VchType] [varchar](500) NULL,TableName [varchar](500) NULL) ON [PRIMARY]")
            mdgvRow.Cells("colProgress").Value = "30 % Completed (Update table sales)"
            System.Windows.Forms.Application.DoEvents()
        End If

        If InStr(strTablesToCreate, ",tblMobilePurchase,") > 0 And InStr(strTablesNotToCreate, ",tblMobilePurchase,") <= 0 Then
            mcnWeb.Execute("CREATE TABLE [dbo].[tblMobilePurchase](" & "[Invid] [numeric](18, 0) NULL," & "[Invdate] [datetime] NULL," & vbTab & "[InvNo] [varchar](500) NULL," & vbTab & "[blnHold] [int] NULL," & vbTab & "[SupplierName] [varchar](500) NULL," & vbTab & "[SalesMan] [varchar](500) NULL," & vbTab & "[Costcenter] [varchar](500) NULL," & vbTab & "[Area] [varchar](500) NULL," & vbTab & "[CategoryName] [nvarchar](500) NULL," & vbTab & "[ManufacturerName] [varchar](500) NULL," & vbTab & "[ItemName] [varchar](500) NULL," & vbTab & "[Qty] [float] NULL," & vbTab & "[Cancelled] [numeric](18, 0) NULL," & vbTab & "[TotalValue] [money] NULL," & vbTab & "[TaxMode] [varchar](500) NULL," & vbTab & "[GSTType] [varchar](500) NULL," & vbTab & "[BillType] [varchar](500) NULL," & vbTab & "[IBillAmt] [money] NULL," & vbTab & "[Email] [varchar](500) NULL," & vbTab & "[MobileNo] [varchar](500) NULL," & vbTab & "[TaxAmt] [float] NULL," & vbTab & "[TaxPer] [float] NULL," & vbTab & "[LID] [numeric](18, 0) NULL," & vbTab & "[CustomerEntryDate] [datetime] NULL," & vbTab & "[ROL] [float] NULL," & vbTab & "[QOH] [float] NULL," & vbTab & "[VchTypeID] [numeric](18, 0) NULL,[parentID] [numeric](18, 0) NULL," & vbTab & "[VchType] [varchar](500) NULL) ON [PRIMARY]")
            mdgvRow.Cells("colProgress").Value = "30 % Completed (Update table purchase)"
            System.Windows.Forms.Application.DoEvents()
        End If

        If InStr(strTablesToCreate, ",tblMobileStockJournal,") > 0 And InStr(strTablesNotToCreate, ",tblMobileStockJournal,") <= 0 Then
            mcnWeb.Execute("CREATE TABLE [dbo].[tblMobileStockJournal](" & "[Invid] [numeric](18, 0) NULL," & "[Invdate] [datetime] NULL," & vbTab & "[InvNo] [varchar](500) NULL," & vbTab & "[SupplierName] [varchar](500) NULL," & vbTab & "[SalesMan] [varchar](500) NULL," & vbTab & "[Costcenter] [varchar](500) NULL," & vbTab & "[Area] [varchar](500) NULL," & vbTab & "[CategoryName] [nvarchar](500) NULL," & vbTab & "[ManufacturerName] [varchar](500) NULL," & vbTab & "[ItemName] [varchar](500) NULL," & vbTab & "[Qty] [float] NULL," & vbTab & "[Cancelled] [numeric](18, 0) NULL," & vbTab & "[TotalValue] [money] NULL," & vbTab & "[TaxMode] [varchar](500) NULL," & vbTab & "[GSTType] [varchar](500) NULL," & vbTab & "[BillType] [varchar](500) NULL," & vbTab & "[IBillAmt] [money] NULL," & vbTab & "[Email] [varchar](500) NULL," & vbTab & "[MobileNo] [varchar](500) NULL," & vbTab & "[TaxAmt] [float] NULL," & vbTab & "[TaxPer] [float] NULL," & vbTab & "[LID] [numeric](18, 0) NULL," & vbTab & "[CustomerEntryDate] [datetime] NULL," & vbTab & "[ROL] [float] NULL," & vbTab & "[QOH] [float] NULL," & vbTab & "[VchTypeID] [numeric](18, 0) NULL,[parentID] [numeric](18, 0) NULL," & vbTab & "[VchType] [varchar](500) NULL) ON [PRIMARY]")
            mdgvRow.Cells("colProgress").Value = "30 % Completed (Update table stock journal)"
            System.Windows.Forms.Application.DoEvents()
        End If

        ' The user table enforces unique UserID and unique UserName, so the server rejects a
        ' second active local user with the same name during the Users section.
        If InStr(strTablesToCreate, ",tblUserMaster,") > 0 And InStr(strTablesNotToCreate, ",tblUserMaster,") <= 0 Then
            mcnWeb.Execute("CREATE TABLE [dbo].[tblUserMaster](" & vbTab & "[UserID] [int] NOT NULL," & vbTab & "[UserName] [varchar](50) NOT NULL," & vbTab & "[GroupID] [int] NOT NULL," & vbTab & "[Status] [int] NOT NULL," & vbTab & "[password] [varchar](50) NULL, " & "CONSTRAINT [PK_tblUserMaster] PRIMARY KEY NONCLUSTERED (" & vbTab & "[UserID] ASC" & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY], " & "CONSTRAINT [IX_tblUserMaster] UNIQUE NONCLUSTERED (" & vbTab & "[UserName] ASC" & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]) ON [PRIMARY]")
            mdgvRow.Cells("colProgress").Value = "30 % Completed (Update table usermaster)"
            System.Windows.Forms.Application.DoEvents()
        End If

        ' The day-summary view reads tblAnalysis, so it is dropped and recreated only together
        ' with that table.
        If InStr(strTablesToCreate, ",tblAnalysis,") > 0 And InStr(strTablesNotToCreate, ",tblAnalysis,") <= 0 Then
            mcnWeb.Execute("CREATE TABLE [dbo].[tblAnalysis](" & vbTab & "[Invdate] [datetime] NULL," & vbTab & "[VchType] [varchar](50) NULL," & vbTab & "[Cash] [float] NULL," & vbTab & "[Credit] [float] NULL," & vbTab & "[Mixed] [float] NULL," & vbTab & "[TotalInvoices] [numeric](18, 0) NULL) ON [PRIMARY]")
            mdgvRow.Cells("colProgress").Value = "30 % Completed (Update table analysis)"
            System.Windows.Forms.Application.DoEvents()

            mcnWeb.Execute("drop view vwDaySummary")
            ' Unpivots tblAnalysis. For each date and voucher type it yields one row per measure:
            ' ID orders the types from 1 for Sales to 8 for Journal, and MOP names the measure.
            ' Two Sales rows on one date with Cash 100 and 50 give the row (date, 1, Sales, Cash,
            ' 150). Receipt, Payment, Contra and Journal get only Cash and TotalInvoices rows.
            mcnWeb.Execute("create view vwDaySummary as " & _
                                             " select Invdate ,1 as ID, 'Sales' as Vchtype , 'Cash' as MOP , Sum(Cash) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Sales'  group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,1 as ID, 'Sales' as Vchtype , 'Credit' as MOP , Sum(Credit) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Sales'  group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,1 as ID,'Sales' as Vchtype , 'Mixed' as MOP , Sum(Mixed) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Sales'  group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,1 as ID, 'Sales' as Vchtype , 'TotalInvoices' as MOP ,Sum(TotalInvoices) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Sales'  group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,2 as ID, 'SalesReturn' as Vchtype , 'Cash' as MOP ,Sum(Cash) as Amount " & _
                                             " from tblAnalysis  where vchtype = 'SalesReturn'  group by Invdate " & _
                                             " Union " & _
                                             " select Invdate ,2 as ID,'SalesReturn' as Vchtype , 'Credit' as MOP , Sum(Credit) as Amount " & _
                                             " from tblAnalysis  where vchtype = 'SalesReturn'  group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,2 as ID,'SalesReturn' as Vchtype , 'Mixed' as MOP , Sum(Mixed) as Amount " & _
                                             " from tblAnalysis  where vchtype = 'SalesReturn'  group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,2 as ID,'SalesReturn' as Vchtype , 'TotalInvoices' as MOP , Sum(TotalInvoices) as Amount " & _
                                             " from tblAnalysis where vchtype = 'SalesReturn'  group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,3 as ID,'Purchase' as Vchtype , 'Cash' as MOP , Sum(Cash) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Purchase'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,3 as ID, 'Purchase' as Vchtype , 'Credit' as MOP ,Sum(Credit) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Purchase'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,3 as ID, 'Purchase' as Vchtype , 'Mixed' as MOP ,Sum(Mixed) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Purchase'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,3 as ID,'Purchase' as Vchtype , 'TotalInvoices' as MOP , Sum(TotalInvoices) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Purchase'  group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,4 as ID,'PurchaseReturn' as Vchtype , 'Cash' as MOP, Sum(Cash) as Amount " & _
                                             " from tblAnalysis where vchtype = 'PurchaseReturn'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,4 as ID,'PurchaseReturn' as Vchtype , 'Credit' as MOP, Sum(Credit) as Amount " & _
                                             " from tblAnalysis where vchtype = 'PurchaseReturn'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,4 as ID,'PurchaseReturn' as Vchtype , 'Mixed' as MOP, Sum(Mixed) as Amount " & _
                                             " from tblAnalysis where vchtype = 'PurchaseReturn'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,4 as ID,'PurchaseReturn' as Vchtype , 'TotalInvoices' as MOP, Sum(TotalInvoices) as Amount " & _
                                             " from tblAnalysis where vchtype = 'PurchaseReturn'  group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,5 as ID,'Receipt' as Vchtype , 'Cash' as MOP, Sum(Cash) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Receipt'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,5 as ID,'Receipt' as Vchtype , 'TotalInvoices' as MOP, Sum(TotalInvoices) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Receipt'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,6 as ID,'Payment' as Vchtype , 'Cash' as MOP, Sum(Cash) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Payment'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,6 as ID,'Payment' as Vchtype , 'TotalInvoices' as MOP, Sum(TotalInvoices) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Payment'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,7 as ID,'Contra' as Vchtype , 'Cash' as MOP, Sum(Cash) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Contra'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,7 as ID,'Contra' as Vchtype , 'TotalInvoices' as MOP, Sum(TotalInvoices) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Contra'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,8 as ID,'Journal' as Vchtype , 'Cash' as MOP, Sum(Cash) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Journal'   group by Invdate " & _
                                             " union " & _
                                             " select Invdate ,8 as ID,'Journal' as Vchtype , 'TotalInvoices' as MOP, Sum(TotalInvoices) as Amount " & _
                                             " from tblAnalysis where vchtype = 'Journal'   group by Invdate")
            System.Windows.Forms.Application.DoEvents()
        End If

        ' tblStock has an identity id, but the Stock section matches rows by ItemId and CCID, not
        ' by this id.
        If InStr(strTablesToCreate, ",tblStock,") > 0 And InStr(strTablesNotToCreate, ",tblStock,") <= 0 Then
            mcnWeb.Execute("CREATE TABLE [dbo].[tblStock](" & vbTab & "[id] [numeric](18, 0) IDENTITY(1,1) NOT NULL," & vbTab & "[CategoryId] [numeric](18, 0) NULL,[Category] [varchar](500) NULL,[Manufacturer] [varchar](500) NULL," & vbTab & "[MNFID] [numeric](18, 0) NULL," & vbTab & "[ItemId] [numeric](18, 0) NULL," & vbTab & "[ItemCode] [varchar](500) NULL," & vbTab & "[ItemName] [varchar](500) NULL," & vbTab & "[CCID] [numeric](18, 0) NULL," & vbTab & "[CCName] [varchar](50) NULL," & vbTab & "[TotalQty] [float] NULL," & vbTab & "[Value] [float] NULL) ON [PRIMARY]")
            mdgvRow.Cells("colProgress").Value = "30 % Completed (Update table stock)"
            System.Windows.Forms.Application.DoEvents()
        End If

        If InStr(strTablesToCreate, ",tblUserLog,") > 0 And InStr(strTablesNotToCreate, ",tblUserLog,") <= 0 Then
            mcnWeb.Execute("CREATE TABLE [dbo].[tblUserLog](" & vbTab & "[Username] [varchar](50) NULL," & vbTab & "[Delete] [numeric](18, 0) NULL," & vbTab & "[update] [numeric](18, 0) NULL," & vbTab & "[Cancel] [numeric](18, 0) NULL," & vbTab & "[Print] [numeric](18, 0) NULL,[date] [datetime] NULL,[new] [numeric](18, 0) NULL) ON [PRIMARY]")
            mdgvRow.Cells("colProgress").Value = "30 % Completed (Update table userlog)"
            System.Windows.Forms.Application.DoEvents()
        End If

        ' LedgerName and LedgerCode are computed columns mirroring LName and LaliasName.
        ' LaliasName must be unique, so two local ledgers that share an alias cannot both be
        ' inserted.
        If InStr(strTablesToCreate, ",tblLedger,") > 0 And InStr(strTablesNotToCreate, ",tblLedger,") <= 0 Then
            mcnWeb.Execute("CREATE TABLE [dbo].[tblLedger](" & "[LID] [decimal](18, 0) NOT NULL," & "[LName] [varchar](50) NULL," & vbTab & "[LAliasName] [varchar](50) NULL," & vbTab & "[GroupName] [varchar](50) NULL," & "[Type] [varchar](50) NULL," & vbTab & vbTab & "[Phone] [varchar](50) NULL," & vbTab & "[Fax] [varchar](50) NULL," & vbTab & vbTab & "[MobileNo] [varchar](100) NULL," & "[CustomerCardID] [numeric](18, 0) NULL," & "[AccountGroupID] [numeric](18, 0) NULL," & vbTab & vbTab & "[AreaID] [numeric](18, 0) NULL," & vbTab & "[PLID] [numeric](18, 0) NULL," & "address [varchar](500),area [varchar](100), [CurrentBalance] [float] NULL," & vbTab & vbTab & "[EmailAddress] [varchar](100) NULL," & vbTab & vbTab & "[StateID] [numeric](18, 0) NULL," & vbTab & "[CCIDS] [varchar](100) NULL," & vbTab & vbTab & "[LedgerName]  AS ([Lname])," & vbTab & "[LedgerCode]  AS ([LaliasName])," & vbTab & "[CGSTTaxPer] [float] NULL," & vbTab & "[SGSTTaxPer] [float] NULL," & vbTab & "[IGSTTaxPer] [float] NULL," & vbTab & "[HSNID] [numeric](18, 0) NULL," & vbTab & vbTab & "[UserID] [numeric](18, 0) NULL," & vbTab & " " & "CONSTRAINT [PK_tblLedger] PRIMARY KEY NONCLUSTERED (" & vbTab & "[LID] ASC" & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY], " & "CONSTRAINT [IX_tblLedger] UNIQUE NONCLUSTERED (" & vbTab & "[LAliasName] ASC" & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]) ON [PRIMARY]")
            mdgvRow.Cells("colProgress").Value = "30 % Completed (Update table ledger)"
            System.Windows.Forms.Application.DoEvents()
        End If

        If InStr(strTablesToCreate, ",tblMobileOrder,") > 0 And InStr(strTablesNotToCreate, ",tblMobileOrder,") <= 0 Then
            mcnWeb.Execute("CREATE TABLE [dbo].[tblMobileOrder](" & "[Invid] [numeric](18, 0) NULL," & " [Invdate] [datetime] NULL," & vbTab & "[InvNo] [varchar](500) NULL," & vbTab & "[SupplierName] [varchar](500) NULL," & vbTab & "[SalesMan] [varchar](500) NULL," & vbTab & "[Costcenter] [varchar](500) NULL," & vbTab & "[Area] [varchar](500) NULL," & vbTab & "[CategoryName] [nvarchar](500) NULL," & vbTab & "[ManufacturerName] [varchar](500) NULL," & vbTab & "[ItemName] [varchar](500) NULL," & vbTab & "[Qty] [float] NULL," & vbTab & "[Cancelled] [numeric](18, 0) NULL," & vbTab & "[TotalValue] [money] NULL," & vbTab & "[TaxMode] [varchar](500) NULL," & vbTab & "[GSTType] [varchar](500) NULL," & vbTab & "[BillType] [varchar](500) NULL," & vbTab & "[IBillAmt] [money] NULL," & vbTab & "[Email] [varchar](500) NULL," & vbTab & "[MobileNo] [varchar](500) NULL," & vbTab & "[TaxAmt] [float] NULL," & vbTab & "[TaxPer] [float] NULL," & vbTab & "[LID] [numeric](18, 0) NULL," & vbTab & "[CustomerEntryDate] [datetime] NULL," & vbTab & "[ROL] [float] NULL," & vbTab & "[QOH] [float] NULL," & vbTab & "[VchTypeID] [numeric](18, 0) NULL," & "[parentID] [numeric](18, 0) NULL," & vbTab & "[VchType] [varchar](500) NULL," & vbTab & "[Processed] [varchar](500) NULL) ON [PRIMARY]")
            mdgvRow.Cells("colProgress").Value = "30 % Completed (Update table order)"
            System.Windows.Forms.Application.DoEvents()
        End If


        ' Runs on each call whatever the lists say, so existing web tables that lack these columns
        ' gain them. Where a column already exists the server rejects the statement and execution
        ' moves on.
        mcnWeb.Execute("ALTER TABLE [dbo].[tblMobileOrder] ADD [Invid] [numeric](18, 0) NULL")
        mcnWeb.Execute("ALTER TABLE [dbo].[tblMobileOrder] ADD [Processed] [varchar](500) NULL")
        mcnWeb.Execute("ALTER TABLE [dbo].[tblMobileOrder] ADD [TableName] [varchar](500) NULL")
        mcnWeb.Execute("ALTER TABLE [dbo].[tblMobileSales] ADD [TableName] [varchar](500) NULL")
        mcnWeb.Execute("ALTER TABLE [dbo].[tblMobilePurchase] ADD [blnHold] [Numeric] NULL")
    End Sub
    ''' <summary>
    ''' Decodes a string of two-digit character codes: digits are taken in pairs, each pair becomes
    ''' one character, and the result is upper-cased. For example "6566" gives "AB", and an empty
    ''' input returns "". A conversion error jumps to L0 and the input is returned unchanged, so
    ''' "ab12" comes back as "ab12".
    ''' </summary>
    Public Function AsciiDecrypt(ByVal str As String) As String
        On Error GoTo L0
        Dim strDecrypt As String = ""
        Dim varDecrypt As String = ""
        Dim intLen As Integer = 0
        Dim intLoop As Integer = 0
        intLen = Len(str)
        If str <> "" Then
            ' The body adds 1 to intLoop and Next adds another, so each pass advances two
            ' characters. With an odd length, the last pass reads a single digit.
            For intLoop = 1 To intLen
                varDecrypt = Chr(Mid(str, intLoop, 2))
                strDecrypt = strDecrypt & varDecrypt
                intLoop = intLoop + 1
            Next
        End If
        AsciiDecrypt = UCase(strDecrypt)
        Exit Function
L0:
        AsciiDecrypt = str
        Exit Function
        Resume
    End Function
    ''' <summary>
    ''' Decodes Base64 text, decrypts it with TripleDES keyed by SetKey, and reads the plaintext as
    ''' UTF-16 (Encoding.Unicode). An empty input returns "admin" without decryption. Input that is
    ''' not valid Base64, or that fails decryption or padding, throws; in the Users section that
    ''' exception ends the pass through UploadData's handler.
    ''' </summary>
    Public Function Base64Decrypt(ByVal encryptedtext As String) As String
        If (encryptedtext = "") Then
            Return "admin"
        End If
        ' Key and IV are reset on each call, so decryption does not depend on earlier calls having
        ' configured TripleDes.
        SetKey("")
        Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)
        Dim ms As New MemoryStream()
        ' Writing through a CryptoStream in decrypt mode puts the plaintext into ms.
        ' FlushFinalBlock processes the last block and removes the padding before ms is read.
        Dim cs As New CryptoStream(ms, TripleDes.CreateDecryptor(), CryptoStreamMode.Write)
        cs.Write(encryptedBytes, 0, encryptedBytes.Length)
        cs.FlushFinalBlock()
        Return Encoding.Unicode.GetString(ms.ToArray())
    End Function
    ''' <summary>
    ''' Hashes the UTF-16 bytes of key with SHA-1 (20 bytes) and resizes the hash to length. ReDim
    ''' Preserve cuts a longer hash and pads a shorter one with zero bytes. With the provider's
    ''' default 192-bit key, length 24 keeps all 20 bytes and adds 4 zeros; for the 64-bit block
    ''' size, length 8 keeps the first 8 bytes.
    ''' </summary>
    Private Function TruncateHash(ByVal key As String, ByVal length As Integer) As Byte()
        Dim sha1 As New SHA1CryptoServiceProvider()
        ' Hash the key.
        Dim keyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(key)
        Dim hash() As Byte = sha1.ComputeHash(keyBytes)
        ' Truncate or pad the hash.
        ReDim Preserve hash(length - 1)
        Return hash
    End Function
    ''' <summary>
    ''' Sizes Key and IV from the provider's own key and block sizes, converted from bits to bytes
    ''' by integer division by 8. The key is derived from the given text and the IV from an empty
    ''' string, both through TruncateHash.
    ''' </summary>
    Public Sub SetKey(ByVal key As String)
        TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub

    ''' <summary>
    ''' Stores the connection names and grid rows, loads settings, prepares a disabled one-minute
    ''' timer and takes the notify icon. It then calls tmr_TimerTick once on the constructing
    ''' thread, which applies the schedule at once, so with an automatic start type and a due
    ''' schedule, UploadData runs before the constructor returns. UploadData connects on demand when
    ''' the connections are not open.
    ''' </summary>
    Sub New(ByVal strLocalDB As String, ByVal strWebDB As String, ByVal strLocalServer As String, ByVal strWebServer As String, ByRef ctlNotification As NotifyIcon, ByVal IntervalInSeconds As Double, ByRef dgvRow As Object, ByRef dgvStatusRow As Object)
        Try
            mstrLocalDB = strLocalDB
            mstrWebDB = strWebDB
            mstrLocalServer = strLocalServer
            mstrWebServer = strWebServer
            mdgvRow = dgvRow
            mdgvStatus = dgvStatusRow
            StartType = GetAppSettings("StartType", "Manual")
            Schedule = GetAppSettings("Schedule", "Evening")
            SyncType = GetAppSettings("SyncType", "True")
            Vouchers = GetAppSettings("Vouchers", "Sales")
            SyncStartDate = GetAppSettings("SyncStartDate", "01-Jan-1900")
            SyncEndDate = GetAppSettings("SyncEndDate", "01-Jan-1900")
            SyncStartTime = GetAppSettings("SyncStartTime", "11:00:00 AM")
            SyncEndTime = GetAppSettings("SyncEndTime", "04:00:00 PM")
            SyncInterval = GetAppSettings("SyncInterval", 24)
            SyncDays = GetAppSettings("SyncDays", "Monday;Tuesday;Wednesday;Thursday;Friday")
            ' The interval is set while the timer is disabled; StartUpload and UploadData enable
            ' it.
            tmr.Interval = 60000
            tmr.Enabled = False
            ' Assigned before the first tick so that its balloon messages go to the caller's icon
            ' rather than the NotifyIcon created by the field initialiser.
            mNotiIcon = ctlNotification
            tmr_TimerTick()

            AddLog("Uploading Log Started from " & mstrLocalServer.ToString & " - " & mstrLocalDB.ToString & " to " & mstrWebServer.ToString & " - " & mstrWebDB.ToString, False)
        Catch ex As Exception
            AddLog("Uploading Log Failed from " & strLocalServer.ToString & " - " & strLocalDB.ToString & " to " & strWebServer.ToString & " - " & strWebDB.ToString, True)
            mNotiIcon.ShowBalloonTip(3000, "NorreLor", "Uploading Log Failed from " & strLocalServer.ToString & " - " & strLocalDB.ToString & " to " & strWebServer.ToString & " - " & strWebDB.ToString, ToolTipIcon.Error)
        End Try

    End Sub


End Class
