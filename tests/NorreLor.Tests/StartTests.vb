''' <summary>
''' Checks what opening the window does with the credentials file. Each valid line becomes a row in
''' both grids and a Connection line with Idle status in the settings file. A line with an empty
''' field is skipped, a sixth line is refused and logged, and a missing file is logged. Saved status
''' and last upload details are put back into the grids.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub CredentialsLinesBecomeRowsAndIdleSettings()
        ' The second line uses /// instead of ^^^, and it still becomes a row, so both separators
        ' are read.
        Prepare({"CompA^^^srvA^^^webSrvA^^^WebA", "CompB///srvB///webSrvB///WebB"})
        ' The Run value is deleted first, so the last assertion shows that opening the window
        ' writes it again.
        Dim run = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run")
        run.DeleteValue("NorreLor", False)
        Using form = OpenWindow()
            Assert.Equal(2, form.dgvUpload.RowCount)
            Assert.Equal(2, form.dgvStatus.RowCount)
            Assert.Equal("CompB", form.dgvUpload("colCompany", 1).Value)
            Assert.Equal("WebB", form.dgvStatus("colStatusWebDB", 1).Value)
            ' The key orders the fields as company, server, web database, web server, which
            ' differs from the credentials line order. The value repeats them and adds Idle.
            Assert.Contains("Connection^^^CompA^^^srvA^^^WebA^^^webSrvA@@@CompA^^^srvA^^^WebA^^^webSrvA^^^Idle", Settings())
            Assert.Contains("Connection^^^CompB^^^srvB^^^WebB^^^webSrvB@@@CompB^^^srvB^^^WebB^^^webSrvB^^^Idle", Settings())
            Assert.Equal(Application.ExecutablePath, Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run").GetValue("NorreLor"))
        End Using
    End Sub

    <Fact>
    Public Sub LineWithAnEmptyFieldGetsNoRow()
        ' The server field is empty between two separators, so line A is dropped and line B takes
        ' row 0.
        Prepare({"CompA^^^^^^webSrvA^^^WebA", "CompB^^^srvB^^^webSrvB^^^WebB"})
        Using form = OpenWindow()
            Assert.Equal(1, form.dgvUpload.RowCount)
            Assert.Equal(1, form.dgvStatus.RowCount)
            Assert.Equal("CompB", form.dgvStatus("colStatusCompany", 0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub SixthLineIsRefusedAndLogged()
        ' Six lines, Comp1 to Comp6, are prepared. Only the first five become rows, and the
        ' refusal is written to the log.
        Prepare(Enumerable.Range(1, 6).Select(Function(i) "Comp" & i & "^^^srv^^^webSrv^^^Web").ToArray())
        Using form = OpenWindow()
            Assert.Equal(5, form.dgvUpload.RowCount)
            Assert.Equal(5, form.dgvStatus.RowCount)
            Assert.Contains("A maximum of ""5"" concurrent connections are allowed", LogText())
        End Using
    End Sub

    <Fact>
    Public Sub MissingCredentialsFileIsLogged()
        Prepare(Nothing)
        Using form = OpenWindow()
            Assert.Equal(0, form.dgvUpload.RowCount)
            Assert.Contains("Credentials fetching failed", LogText())
        End Using
    End Sub

    <Fact>
    Public Sub SavedStatusAndLastUploadComeBack()
        ' The saved value has seven fields: the four connection fields, then status, last upload
        ' time and last upload status.
        Prepare({"CompA^^^srvA^^^webSrvA^^^WebA"}, "Connection^^^CompA^^^srvA^^^WebA^^^webSrvA@@@CompA^^^srvA^^^WebA^^^webSrvA^^^Idle^^^01-Dec-2026 10:00:00 AM^^^Successfull Upload")
        Using form = OpenWindow()
            Assert.Equal("Idle", form.dgvUpload("colStatus", 0).Value)
            Assert.Equal("01-Dec-2026 10:00:00 AM", form.dgvStatus("colStatusLastUploaded", 0).Value)
            Assert.Equal("Successfull Upload", form.dgvStatus("colStatusLastUploadStatus", 0).Value)
        End Using
    End Sub
End Class
