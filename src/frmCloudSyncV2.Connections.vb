' Manages the list of upload connections on the form. SetConnection reads the app-settings file
' and the credentials file, builds up to five rows in the paired dgvUpload and dgvStatus grids,
' and restores each row's saved status. StartSync, StopAllSync and OneTimeUpload change a row's
' colStatus value and save it through UpdateAppSettings, falling back to InsertAppSettings, under
' a key of the form Connection^^^company^^^server^^^webDB^^^webServer. The dgrCompanyRow and
' dgrStatusRow arrays, filled by SetConnection, are shared by all these methods and index rows by
' position, so SetConnection has to run before the others. RestartSync reloads everything with
' blnStopSync raised.
Partial Public Class frmCloudSyncV2
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Uploads every row when blnUploadAll is True, otherwise only row RowIndex. A row is skipped
    ''' unless all four connection cells hold a value. Any exception for a row is swallowed, so the
    ''' loop moves on to the next row.
    ''' </summary>
    Private Sub OneTimeUpload(blnUploadAll As Boolean, RowIndex As Integer)
        For i As Integer = 0 To dgvUpload.RowCount - 1
            Try
                If blnUploadAll = True Or (blnUploadAll = False And i = RowIndex) Then
                    If dgvUpload("colCompany", i).Value IsNot Nothing And dgvUpload("colWebDB", i).Value IsNot Nothing And dgvUpload("colServer", i).Value IsNot Nothing And dgvUpload("colWebServer", i).Value IsNot Nothing Then
                        ' Re-caches the row references at index i, so later code that indexes
                        ' dgrCompanyRow by grid row position finds this row.
                        dgrCompanyRow(i) = dgvUpload.Rows(i)
                        dgrStatusRow(i) = dgvStatus.Rows(i)
                        If dgrCompanyRow(i) IsNot Nothing Then
                            ' Hours from the spin box become seconds, so 2 hours gives 7200.
                            clsUploads(i) = New clsUpload(dgrCompanyRow(i).Cells("colCompany").Value, dgrCompanyRow(i).Cells("colWebDB").Value, dgrCompanyRow(i).Cells("colServer").Value, dgrCompanyRow(i).Cells("colWebServer").Value, nicCloudConsole, UpDownHours.Value * 60 * 60, dgrCompanyRow(i), dgrStatusRow(i))
                            ' The upload object exists only for this call: it is created,
                            ' UploadData is called, and it is dropped again before the status is
                            ' saved.
                            clsUploads(i).UploadData()
                            clsUploads(i) = Nothing

                            ' The status is written to the grid first and then saved. The stored
                            ' value joins the four connection fields and the status with ^^^, and
                            ' SetConnection later splits it to read the status back from field 4.
                            dgrCompanyRow(i).Cells("colStatus").Value = "OneTime"
                            ' UpdateAppSettings is tried first, and InsertAppSettings only when
                            ' the update reports failure. Only a failure of both is logged.
                            If Not UpdateAppSettings("Connection^^^" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value, "" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value & "^^^OneTime") Then
                                If Not InsertAppSettings("Connection^^^" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value, "" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value & "^^^OneTime") Then
                                    AddLog("Could not update settings", True)
                                End If
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Marks every row whose status is anything other than Idle as Stop, including rows that
    ''' already stopped or ran once, and saves that status. It reads the connection fields from
    ''' dgrCompanyRow(i) rather than from grid row i, so it relies on SetConnection having filled
    ''' that array in grid order.
    ''' </summary>
    Private Sub StopAllSync()
        For i As Integer = 0 To dgvUpload.RowCount - 1
            If dgvUpload("colStatus", i).Value <> "Idle" Then
                dgvUpload("colStatus", i).Value = "Stop"
                If Not UpdateAppSettings("Connection^^^" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value, "" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value & "^^^Stop") Then
                    If Not InsertAppSettings("Connection^^^" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value, "" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value & "^^^Stop") Then
                        AddLog("Start Sync : Could not start upload for " & dgrCompanyRow(i).Cells("colCompany").Value, True)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets a row to Start and saves that status: every row when blnStartAll is True, otherwise
    ''' only RowIndex. With blnPreserveStoppedAsStopped True, only rows at Running, Idle, OneTime or
    ''' Start change. For example, a row at Stop stays Stop while an Idle row becomes Start.
    ''' </summary>
    Private Sub StartSync(blnStartAll As Boolean, RowIndex As Integer, blnPreserveStoppedAsStopped As Boolean)
        For i As Integer = 0 To dgvUpload.RowCount - 1
            If blnStartAll = True Or (blnStartAll = False And RowIndex = i) Then
                If (blnPreserveStoppedAsStopped = False) Or (blnPreserveStoppedAsStopped = True And (dgvUpload("colStatus", i).Value = "Running" Or dgvUpload("colStatus", i).Value = "Idle" Or dgvUpload("colStatus", i).Value = "OneTime" Or dgvUpload("colStatus", i).Value = "Start")) Then
                    dgvUpload("colStatus", i).Value = "Start"
                    If Not UpdateAppSettings("Connection^^^" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value, "" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value & "^^^Start") Then
                        If Not InsertAppSettings("Connection^^^" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value, "" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value & "^^^Start") Then
                            AddLog("Start Sync : Could not start upload for " & dgrCompanyRow(i).Cells("colCompany").Value, True)
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    Private Sub AddTime()

    End Sub
    ''' <summary>
    ''' Raises blnStopSync for the whole reload and lowers it afterwards. blnStartSync takes
    ''' SetConnection's result, so it is False when the credentials could not be read.
    ''' </summary>
    Private Sub RestartSync()
        blnStopSync = True
        blnStartSync = SetConnection()
        blnStopSync = False
    End Sub
    ''' <summary>
    ''' Rebuilds the connection list from disk and returns True when the grids were built. It
    ''' returns False when reading the credentials file or building failed; the error is then logged
    ''' and shown as a balloon tip.
    ''' </summary>
    Private Function SetConnection() As Boolean
        Dim objReader As System.IO.StreamReader = Nothing
        Try
            Dim intCount As Integer = 0
            Dim strLocalConnection As String = ""
            Try
                strLocalConnection = Nothing
                ' Resets strAppSettings to a single empty slot before reading, so earlier contents
                ' never carry over, even when the settings file is missing.
                ReDim strAppSettings(0)
                If System.IO.File.Exists(strAppSettingsFile) Then
                    objReader = My.Computer.FileSystem.OpenTextFileReader(strAppSettingsFile)
                    Do
                        Try
                            strLocalConnection = objReader.ReadLine
                            If strLocalConnection IsNot Nothing Then
                                If Not strLocalConnection = "" Then
                                    If Not strAppSettings Is Nothing Then
                                        ' Each non-empty line grows the array by two and lands in
                                        ' its last slot. Starting from upper bound 0, lines A and
                                        ' B end at indexes 2 and 4, and slots 0, 1 and 3 stay
                                        ' Nothing.
                                        ReDim Preserve strAppSettings(strAppSettings.GetUpperBound(0) + 2)
                                    Else
                                        ReDim Preserve strAppSettings(1)
                                    End If
                                    strAppSettings(strAppSettings.GetUpperBound(0)) = strLocalConnection
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                    Loop Until strLocalConnection Is Nothing
                End If

            Catch ex As Exception

            End Try
            ' The settings reader is closed before the same variable is reused for the credentials
            ' file.
            If Not objReader Is Nothing Then
                objReader.Close()
                objReader.Dispose()
                objReader = Nothing
            End If

            ' Unlike the settings file, the credentials file gets no existence check. If it is
            ' missing, the open throws to the outer handler, which logs the error and returns
            ' False.
            objReader = My.Computer.FileSystem.OpenTextFileReader(strCredentialsFileName)
            Do
                Try
                    strLocalConnection = objReader.ReadLine
                    ' Entries may use /// as the separator. They are normalised to ^^^ so that one
                    ' split handles both forms.
                    If strLocalConnection IsNot Nothing Then strLocalConnection = strLocalConnection.Replace("///", "^^^")
                    If strLocalConnection IsNot Nothing Then
                        If Not strLocalConnection = "" Then
                            ' At most five connections are loaded. The sixth non-empty line logs a
                            ' warning and ends the reading, and any later lines are ignored.
                            If intCount >= 5 Then
                                strLogtext = "A maximum of ""5"" concurrent connections are allowed. Please check the connection credentials file."
                                nicCloudConsole.ShowBalloonTip(1000, "NorreLor", strLogtext, ToolTipIcon.Info)
                                AddLog(strLogtext, True)
                                Exit Do
                            End If
                            intCount += 1
                            Me.Refresh()
                            ' ReDim Preserve to intCount gives intCount+1 slots, while the new
                            ' entry goes into intCount-1. The arrays therefore keep one spare slot
                            ' at the end, and later loops run only to intCount-1.
                            ReDim Preserve strLocalDB(intCount)
                            ReDim Preserve strWebDB(intCount)
                            ReDim Preserve strLocalServer(intCount)
                            ReDim Preserve strWebServer(intCount)
                            ' The credentials line gives local DB, local server, web server, web
                            ' DB in that order, while the settings key puts web DB before web
                            ' server. A line with fewer than four fields throws here; the catch
                            ' logs it, but the line is already counted, and its unset fields make
                            ' that entry fail in the build loop below.
                            strLocalDB(intCount - 1) = strLocalConnection.Split(New String() {"^^^"}, StringSplitOptions.None)(0)
                            strLocalServer(intCount - 1) = strLocalConnection.Split(New String() {"^^^"}, StringSplitOptions.None)(1)
                            strWebServer(intCount - 1) = strLocalConnection.Split(New String() {"^^^"}, StringSplitOptions.None)(2)
                            strWebDB(intCount - 1) = strLocalConnection.Split(New String() {"^^^"}, StringSplitOptions.None)(3)

                            Dim strSettings As String
                            strSettings = GetAppSettings("Connection^^^" & strLocalDB(intCount - 1) & "^^^" & strLocalServer(intCount - 1) & "^^^" & strWebDB(intCount - 1) & "^^^" & strWebServer(intCount - 1), Nothing)


                            ' A connection with no saved entry is seeded with status Idle, so
                            ' every loaded connection has a settings entry before the grid reads
                            ' them back.
                            If strSettings Is Nothing Then
                                If Not UpdateAppSettings("Connection^^^" & strLocalDB(intCount - 1) & "^^^" & strLocalServer(intCount - 1) & "^^^" & strWebDB(intCount - 1) & "^^^" & strWebServer(intCount - 1), strLocalDB(intCount - 1) & "^^^" & strLocalServer(intCount - 1) & "^^^" & strWebDB(intCount - 1) & "^^^" & strWebServer(intCount - 1) & "^^^Idle") Then
                                    If Not InsertAppSettings("Connection^^^" & strLocalDB(intCount - 1) & "^^^" & strLocalServer(intCount - 1) & "^^^" & strWebDB(intCount - 1) & "^^^" & strWebServer(intCount - 1), strLocalDB(intCount - 1) & "^^^" & strLocalServer(intCount - 1) & "^^^" & strWebDB(intCount - 1) & "^^^" & strWebServer(intCount - 1) & "^^^Idle") Then
                                        AddLog("Could not update settings", True)
                                    End If
                                End If
                            End If

                        End If
                    End If
                Catch ex As Exception
                    AddLog("Check cloud settings configuration file for incorrect parameters. Error details : " & Err.Description, True)
                End Try
            Loop Until strLocalConnection Is Nothing
            objReader.Close()

            ' clsUploads and UploadThreads are recreated empty, dropping any earlier objects. The
            ' two row arrays are resized with Preserve and then refilled below.
            ReDim clsUploads(intCount)
            ReDim UploadThreads(intCount)
            ReDim Preserve dgrCompanyRow(intCount)
            ReDim Preserve dgrStatusRow(intCount)

            ' Both grids are emptied before rebuilding, so row positions start again from 0.
            dgvStatus.Rows.Clear()
            dgvUpload.Rows.Clear()
            dgvUpload.Font = New Font("Tahoma", 10)
            dgvStatus.Font = New Font("Tahoma", 10)
            dgvUpload.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            Dim objStartCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
            objStartCellStyle.Font = New Font("Webdings", 35)
            objStartCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            If intCount > 0 Then

                For i As Integer = 0 To intCount - 1
                    Try
                        ' An entry is shown only when all four fields are non-empty. A skipped
                        ' entry leaves every later grid row one position behind its array index,
                        ' which matters to the methods that pair grid row i with dgrCompanyRow(i).
                        If strLocalDB(i).ToString <> "" And strLocalServer(i).ToString <> "" And strWebDB(i).ToString <> "" And strWebServer(i).ToString <> "" Then

                            dgvUpload.Rows.Add()
                            dgrCompanyRow(i) = dgvUpload.Rows(dgvUpload.RowCount - 1)
                            dgrCompanyRow(i).Height = 50
                            dgrCompanyRow(i).Cells("colCompany").Value = strLocalDB(i).ToString
                            dgrCompanyRow(i).Cells("colServer").Value = strLocalServer(i).ToString
                            dgrCompanyRow(i).Cells("colProgress").Value = "0 %"
                            dgrCompanyRow(i).Cells("colWebDB").Value = strWebDB(i).ToString
                            dgrCompanyRow(i).Cells("colWebServer").Value = strWebServer(i).ToString
                            dgrCompanyRow(i).Cells("colStart").Value = "4"
                            dgrCompanyRow(i).Cells("colStart").Style = objStartCellStyle

                            dgvStatus.Rows.Add()
                            dgrStatusRow(i) = dgvStatus.Rows(dgvStatus.RowCount - 1)
                            dgrStatusRow(i).Height = 50

                            dgrStatusRow(i).Cells("colStatusCompany").Value = strLocalDB(i).ToString
                            dgrStatusRow(i).Cells("colStatusServer").Value = strLocalServer(i).ToString
                            dgrStatusRow(i).Cells("colStatusStatus").Value = "0 %"
                            dgrStatusRow(i).Cells("colStatusWebDB").Value = strWebDB(i).ToString
                            dgrStatusRow(i).Cells("colStatusWebServer").Value = strWebServer(i).ToString
                            dgrStatusRow(i).Cells("colStatusLastUploaded").Value = ""
                            dgrStatusRow(i).Cells("colStatusLastUploadStatus").Value = ""

                            Dim strSettings As String
                            ' Restores saved state from the stored value: field 4 is the status, 5
                            ' the last-uploaded value and 6 the last upload status. A value with
                            ' fewer than five fields throws at field 4, and the silent catch
                            ' leaves the status cell and both status columns unset.
                            strSettings = GetAppSettings("Connection^^^" & dgrCompanyRow(i).Cells("colCompany").Value & "^^^" & dgrCompanyRow(i).Cells("colServer").Value & "^^^" & dgrCompanyRow(i).Cells("colWebDB").Value & "^^^" & dgrCompanyRow(i).Cells("colWebServer").Value, Nothing)
                            If Not strSettings Is Nothing Then
                                Try
                                    If Not strSettings.Split(New String() {"^^^"}, StringSplitOptions.None)(4) Is Nothing Then
                                        dgrCompanyRow(i).Cells("colStatus").Value = strSettings.Split(New String() {"^^^"}, StringSplitOptions.None)(4)
                                    End If
                                    ' A connection saved as Running comes back as Start after a
                                    ' reload, the same value StartSync sets.
                                    If dgrCompanyRow(i).Cells("colStatus").Value = "Running" Then
                                        dgrCompanyRow(i).Cells("colStatus").Value = "Start"
                                    End If
                                    ' Fields 5 and 6 are optional, and each is read only when the
                                    ' split has that many elements. For example, a value with five
                                    ' fields sets the status but leaves both status columns blank.
                                    If Not strSettings.Split(New String() {"^^^"}, StringSplitOptions.None).GetUpperBound(0) < 5 Then
                                        dgrStatusRow(i).Cells("colStatusLastUploaded").Value = strSettings.Split(New String() {"^^^"}, StringSplitOptions.None)(5)
                                    End If
                                    If Not strSettings.Split(New String() {"^^^"}, StringSplitOptions.None).GetUpperBound(0) < 6 Then
                                        dgrStatusRow(i).Cells("colStatusLastUploadStatus").Value = strSettings.Split(New String() {"^^^"}, StringSplitOptions.None)(6)
                                    End If
                                Catch ex As Exception

                                End Try
                            End If

                        End If

                        ' Column widths are set by column position, and this runs on every pass of
                        ' the loop once any row exists.
                        If dgvUpload.Rows.Count > 0 Then
                            dgvUpload.Columns(0).Width = 150
                            dgvUpload.Columns(1).Width = 250
                            dgvUpload.Columns(2).Width = 450
                            dgvUpload.Columns(3).Width = 100
                            dgvUpload.Columns(6).Width = 70
                        End If
                    Catch ex As Exception
                        ' A failing entry is logged, and the loop continues with the next one.
                        AddLog("Could not start upload process from " & strLocalDB(i) & " to " & strWebDB(i) & " : " & Err.Description, True)
                    End Try
                Next
            End If

            ' StartUp runs only after both grids and all arrays are rebuilt. An exception from it
            ' also lands in the outer catch and makes the method return False.
            StartUp()

            Return True
        Catch ex As Exception
            AddLog("Credentials fetching failed. Details : " & ex.Message, True)
            nicCloudConsole.ShowBalloonTip(1000, "NorreLor", "Credentials fetching failed. Details : " & Err.Description, ToolTipIcon.Info)
            ' The reader can still be open here when the failure happened while reading the
            ' credentials file.
            If objReader IsNot Nothing Then
                objReader.Close()
                objReader.Dispose()
            End If
            Return False
        End Try
    End Function

End Class
