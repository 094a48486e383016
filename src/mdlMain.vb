' Holds the program's shared state and helpers: the entry point that runs the main form, a
' connection opener that reports failures as tray balloons, an append-only text log, and a list of
' name/value settings kept in memory and written back to a file. Settings live in strAppSettings
' as "name@@@value" strings. UpdateAppSettings and InsertAppSettings change that array and then
' call SaveAppSettingsFile, which rewrites the whole file from it, while GetAppSettings only reads
' the array. AddLog and SaveAppSettingsFile share the objStreamWriter field, and each opens and
' closes it within one call. sqlControl also reads and sets the module-wide Transaction.
Imports System.Data.SqlClient
Module mdlMain
    Public mycn As New SqlConnection
    ''' <summary>
    ''' Shared by every sqlControl instance: BeginTrans stores its transaction here, Open and
    ''' Execute join it only when it belongs to their own connection, and sqlControl.Close sets it
    ''' back to Nothing.
    ''' </summary>
    Public Transaction As SqlTransaction
    Public blnCloseApp As Boolean = False
    Public blnStartSync As Boolean = False
    Public blnStopSync As Boolean = False
    Public strCredentialsFileName As String = "C:\DCSData\Settings\cloudSettings.ini"
    ''' <summary>
    ''' Shared by AddLog and SaveAppSettingsFile, so the two must not write at the same time.
    ''' </summary>
    Private objStreamWriter As System.IO.StreamWriter
    Private LogFileName As String
    Public strLogtext As String
    Public clsUploads() As clsUpload
    Public UploadThreads() As System.Threading.Thread
    Public strAppSettingsFile As String = Application.StartupPath & "\MobileAppSettings.ini"
    Public strAppSettings() As String

    ''' <summary>
    ''' Application.Run blocks in the message loop until the main form closes, so Main returns only
    ''' then.
    ''' </summary>
    Public Sub Main()
        Application.Run(New frmCloudSyncV2)
    End Sub

    ''' <summary>
    ''' ByRef lets the caller's variable receive the new connection, and an open one is closed
    ''' first. Returns True once the new connection is open; otherwise it shows the error in a
    ''' balloon and returns False, so it never throws.
    ''' </summary>
    Public Function OpenConnection(ByRef con As SqlConnection, connectionstring As String) As Boolean
        Try
            If (con.State = ConnectionState.Open) Then
                con.Close()
            End If
            con = New SqlConnection(connectionstring)
            con.Open()

            Return True
        Catch ex As Exception
            ' A NotifyIcon shows a balloon only with an icon and while visible; it is disposed
            ' when the balloon closes.
            Dim nicBalloon As New NotifyIcon With {.Icon = SystemIcons.Error, .Visible = True}
            AddHandler nicBalloon.BalloonTipClosed, Sub() nicBalloon.Dispose()
            AddHandler nicBalloon.BalloonTipClicked, Sub() nicBalloon.Dispose()
            nicBalloon.ShowBalloonTip(3000, "NorreLor", ex.Message, ToolTipIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends one timestamped entry to the log file next to the executable and creates the file if
    ''' needed; blnError wraps the entry between marker lines. Each call opens and closes its own
    ''' writer, so the file stays unlocked between calls. Every exception is swallowed, so logging
    ''' never fails its caller.
    ''' </summary>
    Public Sub AddLog(strLog As String, Optional blnError As Boolean = False)
        Try
            LogFileName = "PelmemexSolbedexErrorLog.txt"
            ' StartupPath may or may not end in a backslash; adding one only when it is missing
            ' keeps a single separator.
            If Application.StartupPath.Substring(Application.StartupPath.Length - 1, 1) = "\" Then
                LogFileName = Application.StartupPath & LogFileName
            Else
                LogFileName = Application.StartupPath & "\" & LogFileName
            End If
            If System.IO.File.Exists(LogFileName) = False Then
                System.IO.File.Create(LogFileName).Close()
            End If

            ' "hh" is the 12-hour clock, and no AM/PM marker is written.
            Dim strTimestamp As String = Format$(Date.Today, "dd-MMM-yyyy") & " " & Format(TimeOfDay, "hh:mm:ss")
            ' Closing any writer left in the shared field frees its file handle before a new
            ' writer is opened.
            If objStreamWriter IsNot Nothing Then
                objStreamWriter.Close()
                objStreamWriter.Dispose()
            End If
            objStreamWriter = Nothing
            If objStreamWriter Is Nothing Then
                ' True opens the file in append mode, which keeps earlier entries.
                objStreamWriter = New IO.StreamWriter(LogFileName, True)

            End If
            If Not objStreamWriter Is Nothing Then
                If blnError = True Then
                    objStreamWriter.WriteLine("**********Error Line Starts***************")
                    ' WriteLine plus Environment.NewLine leaves a blank line after each entry.
                    objStreamWriter.WriteLine(strTimestamp & "   " & strLog & Environment.NewLine)
                    objStreamWriter.WriteLine("**********Error Line Ends***************")
                Else
                    objStreamWriter.WriteLine(strTimestamp & "   " & strLog & Environment.NewLine)
                End If
            End If
            objStreamWriter.Close()
            objStreamWriter.Dispose()
            objStreamWriter = Nothing
        Catch ex As Exception

        End Try
    End Sub
    Public Function UpdateAppSettings(SettingsName As String, Value As String) As Boolean
        Try
            Dim blnExist As Boolean = False
            If Not strAppSettings Is Nothing Then
                For i As Integer = 0 To strAppSettings.GetUpperBound(0)
                    If Not strAppSettings(i) Is Nothing Then
                        ' Splitting on "@@@" makes element 0 the setting's name.
                        If strAppSettings(i).Split(New String() {"@@@"}, StringSplitOptions.None)(0) = SettingsName Then
                            strAppSettings(i) = SettingsName & "@@@" & Value
                            blnExist = True
                            Exit For
                        End If
                    End If
                Next
            End If

            If blnExist = True Then
                If SaveAppSettingsFile() = True Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Adds a new name/value entry and saves the file. If the name already exists, every matching
    ''' entry gets the new value in memory only, and the function returns False without saving.
    ''' </summary>
    Public Function InsertAppSettings(SettingsName As String, Value As String) As Boolean
        Try
            Dim blnExist As Boolean = False
            If Not strAppSettings Is Nothing Then
                For i As Integer = 0 To strAppSettings.GetUpperBound(0)
                    If Not strAppSettings(i) Is Nothing Then
                        If strAppSettings(i).Split(New String() {"@@@"}, StringSplitOptions.None)(0) = SettingsName Then
                            strAppSettings(i) = SettingsName & "@@@" & Value
                            blnExist = True

                        End If
                    End If
                Next
            End If
            If blnExist = False Then
                If Not strAppSettings Is Nothing Then
                    ' Adding 2 to GetUpperBound grows the array by two slots, and only the last
                    ' one is filled. For example, with 3 entries (upper bound 2) the new bound is
                    ' 4: index 3 stays Nothing and index 4 holds the new entry.
                    ReDim Preserve strAppSettings(strAppSettings.GetUpperBound(0) + 2)
                Else
                    ' With no array yet, bound 1 gives two slots; index 0 stays Nothing and index
                    ' 1 gets the entry.
                    ReDim Preserve strAppSettings(1)
                End If
                strAppSettings(strAppSettings.GetUpperBound(0)) = SettingsName & "@@@" & Value
                If SaveAppSettingsFile() = True Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the text after "@@@" for the first matching entry, or else DefaultValue converted to
    ''' String. If an exception is raised, the empty Catch lets the function end, so it returns
    ''' Nothing.
    ''' </summary>
    Public Function GetAppSettings(SettingsName As String, DefaultValue As Object) As String
        Try
            If Not strAppSettings Is Nothing Then
                For i As Integer = 0 To strAppSettings.GetUpperBound(0)
                    If Not strAppSettings(i) Is Nothing Then
                        If strAppSettings(i).Split(New String() {"@@@"}, StringSplitOptions.None)(0) = SettingsName Then
                            Return strAppSettings(i).Split(New String() {"@@@"}, StringSplitOptions.None)(1)
                        End If
                    End If
                Next
            End If
            Return DefaultValue
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Rewrites the settings file from scratch. It deletes the file, creates it empty, then writes
    ''' every non-Nothing entry followed by an extra blank line. Returns True on success and False
    ''' on any exception.
    ''' </summary>
    Private Function SaveAppSettingsFile() As Boolean
        Try
            If System.IO.File.Exists(strAppSettingsFile) = True Then
                System.IO.File.Delete(strAppSettingsFile)
            End If

            Dim fs As IO.FileStream
            fs = System.IO.File.Create(strAppSettingsFile)
            fs.Close()
            If Not strAppSettings Is Nothing Then
                ' The writer is created only when there are settings to write.
                objStreamWriter = New IO.StreamWriter(strAppSettingsFile)
                For i As Integer = 0 To strAppSettings.GetUpperBound(0)
                    If Not strAppSettings(i) Is Nothing Then
                        objStreamWriter.WriteLine(strAppSettings(i).ToString() & Environment.NewLine)
                    End If
                Next
            End If
            objStreamWriter.Close()
            objStreamWriter.Dispose()
            fs.Close()
            fs.Dispose()
            Return True
        Catch ex As Exception
            If objStreamWriter IsNot Nothing Then objStreamWriter.Close()
            Return False
        End Try
    End Function
End Module
