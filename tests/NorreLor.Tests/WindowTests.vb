''' <summary>
''' Checks how the window closes and hides. Close and the minimise button only hide it, while a
''' Windows shutdown lets it close. The tray menu can reopen it, reload the credentials, or close it
''' and its tray icon for good.
''' </summary>
Public Class WindowTests
    <Fact>
    Public Sub CloseAndMinimizeHideTheWindow()
        Prepare({"CompA^^^srv^^^webSrv^^^Web"})
        Using form = OpenWindow()
            form.Close()
            Assert.False(form.Visible)
            Assert.False(form.IsDisposed)
            form.Show()
            ClickOn(form.btnMinimizeToTray)
            Assert.False(form.Visible)
            ' Logging off or shutting down Windows closes it.
            Dim shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
            ' OnFormClosing is called directly with a shutdown reason, so the form's closing
            ' handler runs as it would at log off.
            GetType(Form).GetMethod("OnFormClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, New Object() {shutdown})
            Assert.False(shutdown.Cancel)
        End Using
    End Sub

    <Fact>
    Public Sub TrayMenuOpensAndRestarts()
        Prepare({"CompA^^^srv^^^webSrv^^^Web"})
        Using form = OpenWindow()
            form.Hide()
            form.OpenToolStripMenuItem.PerformClick()
            Assert.True(form.Visible)
            ' A second line appended to the credentials file is picked up by Restart without
            ' reopening the window, adding a row and a Connection line.
            File.AppendAllLines(strCredentialsFileName, {"CompB^^^srv^^^webSrv^^^Web"})
            form.RestartStripMenuItem.PerformClick()
            Assert.Equal(2, form.dgvUpload.RowCount)
            Assert.Contains("Connection^^^CompB^^^srv^^^Web^^^webSrv@@@", Settings())
        End Using
    End Sub

    <Fact>
    Public Sub TrayMenuExitClosesTheWindowAndTrayIconForGood()
        Prepare({"CompA^^^srv^^^webSrv^^^Web"})
        Dim form = OpenWindow()
        Dim trayIconDisposed = False
        ' The tray icon's Disposed event is the only way the test can see that Exit released it.
        AddHandler form.nicCloudConsole.Disposed, Sub() trayIconDisposed = True
        Try
            form.CloseToolStripMenuItem.PerformClick()
            Application.DoEvents()
            Assert.True(form.IsDisposed)
            Assert.True(trayIconDisposed)
        Finally
            ' The shared flag is reset so later tests, whose windows must only hide on Close, do
            ' not inherit the state left by Exit.
            blnCloseApp = False
        End Try
    End Sub
End Class
