''' <summary>
''' Checks that a row of the upload grid whose settings say Automatic is Running when the window
''' opens, uploads new sales lines to the web database as its schedule comes round, and stops on the
''' Stop All button or on a second click of its start cell. Each test builds its own Databases,
''' passes a credentials line and settings lines to Prepare before OpenWindow, then reads results
''' from the form's grids and from Databases.Web. A sales line goes into the company database
''' together with its Changed marker. WaitFor polls while pumping window messages, so the form keeps
''' handling messages while a test waits for a result.
''' </summary>
Public Class AutomaticSyncTests
    Private Shared Function AutomaticSettings() As String()
        ' The sync runs from yesterday to tomorrow, all day, on every weekday, so a run at any
        ' time today falls inside the schedule; only the Sales voucher section is chosen.
        Return {"StartType@@@Automatic", "Schedule@@@Advanced", "Vouchers@@@Sales,",
                "SyncStartDate@@@" & Format(Date.Today.AddDays(-1), "dd-MMM-yyyy"), "SyncEndDate@@@" & Format(Date.Today.AddDays(1), "dd-MMM-yyyy"),
                "SyncStartTime@@@12:00:00 AM", "SyncEndTime@@@11:59:59 PM", "SyncInterval@@@0",
                "SyncDays@@@Sunday;Monday;Tuesday;Wednesday;Thursday;Friday;Saturday;"}
    End Function

    Private Shared Sub SalesLine(db As Databases, invId As Integer)
        ' The invoice number is S followed by invId (S1, S2, and so on), so a test can count how
        ' many lines have reached tblMobileSales.
        db.Local("insert into tblMSSales(InvID, VchTypeID, Invdate, InvNo, ItemName, Qty, CustomerEntryDate) values (" & invId & ", 1, '2026-12-01', 'S" & invId & "', 'Tea', 1, '2026-11-01')")
        ' Marks the same InvID and VchTypeID as changed in tblMobileSyncStatus, with action
        ' 1Insert, as the ERP does after an insert.
        db.Changed("Sales", invId, 1, "1Insert")
    End Sub

    ''' <summary>Pumps the window's messages until the condition holds or the time is up.</summary>
    Private Shared Function WaitFor(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim deadline = Date.Now.AddSeconds(seconds)
        ' The condition is checked once more on return, so it still counts if it becomes true
        ' during the last sleep; the function gives False only when the deadline has passed.
        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(200)
        Loop
        Return condition()
    End Function

    <Fact>
    Public Sub AutomaticStartRunsAWorkerThatUploadsOnSchedule()
        Using db As New Databases
            SalesLine(db, 1)
            Prepare({db.CredentialsLine}, AutomaticSettings())
            Using form = OpenWindow()
                ' The first line is already in the web database when the window has opened, before
                ' any waiting.
                Assert.Equal("Running", form.dgvUpload("colStatus", 0).Value)
                Assert.Equal(1, db.Web("select InvNo from tblMobileSales").Rows.Count)
                SalesLine(db, 2)
                ' The second line arrives only with a later scheduled run, so the test allows up
                ' to 75 seconds for it.
                Assert.True(WaitFor(Function() db.Web("select InvNo from tblMobileSales").Rows.Count = 2, 75))
                Assert.Equal("Successfull Upload", form.dgvStatus("colStatusLastUploadStatus", 0).Value)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AWorkerConnectingToAServerThatDoesNotAnswerLeavesTheWindowFree()
        Using db As New Databases
            ' With the listener stopped, nothing accepts connections on that port, so the worker's
            ' connection attempts cannot succeed.
            db.Server.Stop()
            ' Tomorrow's start date: the first scheduled check uploads nothing.
            Prepare({db.CredentialsLine}, AutomaticSettings().Select(Function(s) If(s.StartsWith("SyncStartDate"), "SyncStartDate@@@" & Format(Date.Today.AddDays(1), "dd-MMM-yyyy"), s)).ToArray())
            Dim clock = Diagnostics.Stopwatch.StartNew()
            Using form = OpenWindow()
                ' The window must open within 5 seconds even though its worker cannot connect.
                Assert.InRange(clock.Elapsed.TotalSeconds, 0, 5)
                Assert.Equal("Running", form.dgvUpload("colStatus", 0).Value)
                ClickOn(form.btnStopAllSync)
                Assert.Equal("Stop", form.dgvUpload("colStatus", 0).Value)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StopSynchStopsEveryWorker()
        Using db As New Databases
            Prepare({db.CredentialsLine}, AutomaticSettings())
            Using form = OpenWindow()
                Assert.Equal("Running", form.dgvUpload("colStatus", 0).Value)
                ClickOn(form.btnStopAllSync)
                Assert.Equal("Stop", form.dgvUpload("colStatus", 0).Value)
                ' After the Stop All button, the saved settings carry the ^^^Stop marker.
                Assert.Contains("^^^Stop", Settings())
                SalesLine(db, 1)
                ' The test passes only if nothing is uploaded in the whole 70 seconds, so a
                ' passing run takes at least that long.
                Assert.False(WaitFor(Function() db.Web("select InvNo from tblMobileSales").Rows.Count > 0, 70))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SecondClickOnARowStopsIt()
        Using db As New Databases
            ' key.Substring(13) drops "Connection^^^" (10 + 3 characters), so the saved value is
            ' the key's own fields followed by ^^^Stop.
            Dim key = "Connection^^^" & db.Company & "^^^127.0.0.1," & db.Server.Port & "^^^" & db.WebDatabase & "^^^127.0.0.1," & db.Server.Port
            Prepare({db.CredentialsLine}, AutomaticSettings().Concat({key & "@@@" & key.Substring(13) & "^^^Stop"}).ToArray())
            Using form = OpenWindow()
                ' The saved Stop keeps this row stopped when the window opens, even though the
                ' start type is Automatic.
                Assert.Equal("Stop", form.dgvUpload("colStatus", 0).Value)
                ClickCell(form.dgvUpload, "colStart", 0)
                Assert.Equal("Running", form.dgvUpload("colStatus", 0).Value)
                ClickCell(form.dgvUpload, "colStart", 0)
                Assert.Equal("Stop", form.dgvUpload("colStatus", 0).Value)
                Assert.Contains(key & "@@@" & key.Substring(13) & "^^^Stop", Settings())
                SalesLine(db, 1)
                Assert.False(WaitFor(Function() db.Web("select InvNo from tblMobileSales").Rows.Count > 0, 70))
            End Using
        End Using
    End Sub
End Class
