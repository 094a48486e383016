''' <summary>
''' Drives the settings wizard on the main window. The tests step between its pages with Next and
''' Previous, save every choice to the settings file on Finish, and refuse to save when no voucher
''' type is checked. They also check that saved lines are loaded back into the controls when the
''' window opens. Each test starts from a fresh folder that holds one credentials line.
''' </summary>
Public Class SettingsWizardTests
    ''' <summary>
    ''' One valid credentials line of four fields split by ^^^, the last being the web database
    ''' name.
    ''' </summary>
    Private Const Credentials As String = "CompA^^^srvA^^^webSrvA^^^WebA"

    <Fact>
    Public Sub NextAndPreviousShowTheSteps()
        Prepare({Credentials})
        Using form = OpenWindow()
            ClickOn(form.btnSettings)
            Assert.Same(form.tpgSettings, form.TabControl1.SelectedTab)
            Assert.True(form.tabPage1.Visible)
            ' Previous on the first step leaves step 1 showing, so the wizard never goes below its
            ' first page.
            ClickOn(form.btnPrevious)
            Assert.True(form.tabPage1.Visible)
            ClickOn(form.btnNext)
            Assert.True(form.tabPage2.Visible)
            Assert.False(form.tabPage1.Visible)
            ' A resize shows step 1 again, and Next goes on from there.
            form.Width += 10
            Assert.True(form.tabPage1.Visible)
            ClickOn(form.btnNext)
            Assert.True(form.tabPage2.Visible)
            ' With the interval option chosen, Next from step 2 goes on to step 3, and Previous
            ' from there goes back to step 2.
            form.optBAckupinterval.Checked = True
            ClickOn(form.btnNext)
            Assert.True(form.tabpage3.Visible)
            ClickOn(form.btnPrevious)
            Assert.True(form.tabPage2.Visible)
            Assert.False(form.tabpage3.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FinishSavesEverySetting()
        Prepare({Credentials})
        Using form = OpenWindow()
            ' Both switches are turned off, which the assertions expect to be saved as StartType
            ' Manual and SyncType False.
            form.tsStartType.Checked = False
            form.tsSyncData.Checked = False
            ' Sales must already be checked when the window opens, because the expected list is
            ' Sales,Stock, with a comma after each name.
            form.clstTransactions.SetItemChecked(form.clstTransactions.Items.IndexOf("Stock"), True)
            form.optBAckupinterval.Checked = True
            form.UpDownHours.Value = 6
            form.chkSaturday.Checked = True
            ' The expected days run from Tuesday to Saturday. So Sunday starts unchecked, Monday
            ' is cleared here, and each saved day ends with a semicolon.
            form.chkMonday.Checked = False
            ClickOn(form.btnApplySettings)
        End Using
        ' Read after the form is disposed, so the file holds what Finish wrote.
        Dim saved = Settings()
        Assert.Contains("Vouchers@@@Sales,Stock,", saved)
        Assert.Contains("StartType@@@Manual", saved)
        Assert.Contains("Schedule@@@Advanced", saved)
        Assert.Contains("SyncType@@@False", saved)
        Assert.Contains("SyncInterval@@@6", saved)
        Assert.Contains("SyncDays@@@Tuesday;Wednesday;Thursday;Friday;Saturday;", saved)
        ' Only the keys of the two date lines are checked, not their values.
        Assert.Contains("SyncStartDate@@@", saved)
        Assert.Contains("SyncEndTime@@@", saved)
    End Sub

    <Fact>
    Public Sub FinishWithNoVoucherSavesNothing()
        Prepare({Credentials})
        Using form = OpenWindow()
            For i = 0 To form.clstTransactions.Items.Count - 1
                form.clstTransactions.SetItemChecked(i, False)
            Next
            ' Snapshot taken before Finish, so the comparison after it shows that a refused save
            ' leaves the file unchanged.
            Dim before = Settings()
            ' The error message box is modal: close it once it is up.
            Dim closer As New Timer With {.Interval = 200}
            ' Every 200 ms this closes each open form except the window under test. That takes
            ' down the modal error box so ClickOn can return.
            AddHandler closer.Tick, Sub()
                                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            If f IsNot form Then f.Close()
                                        Next
                                    End Sub
            closer.Start()
            ClickOn(form.btnApplySettings)
            ' Stopped here so the timer closes nothing else later in the test.
            closer.Stop()
            Assert.Equal(before, Settings())
            Assert.Contains("Could not update voucher list", LogText())
        End Using
    End Sub

    <Fact>
    Public Sub LoadPutsSavedSettingsBack()
        ' Saved lines are key@@@value, and the days and vouchers values keep the trailing
        ' separators that Finish writes.
        Prepare({Credentials}, "StartType@@@Manual", "Schedule@@@Advanced", "SyncType@@@False", "Vouchers@@@Purchase,Stock,",
                "SyncInterval@@@6", "SyncDays@@@Sunday;Saturday;", "SyncStartDate@@@01-Dec-2026", "SyncEndDate@@@31-Mar-2027")
        Using form = OpenWindow()
            Assert.True(form.optBAckupinterval.Checked)
            ' SyncType@@@False comes back as the sync switch turned off.
            Assert.False(form.tsSyncData.Checked)
            Assert.True(form.clstTransactions.GetItemChecked(form.clstTransactions.Items.IndexOf("Purchase")))
            Assert.True(form.clstTransactions.GetItemChecked(form.clstTransactions.Items.IndexOf("Stock")))
            Assert.False(form.clstTransactions.GetItemChecked(form.clstTransactions.Items.IndexOf("Orders")))
            ' The saved interval of 6 comes back as the decimal value of the hours spinner.
            Assert.Equal(6D, form.UpDownHours.Value)
            Assert.True(form.chkSunday.Checked And form.chkSaturday.Checked)
            Assert.False(form.chkMonday.Checked)
            ' Only the date part is compared, so any time of day held by the pickers does not
            ' matter.
            Assert.Equal(#12/1/2026#, form.dtpSyncStartDate.Value.Date)
            Assert.Equal(#3/31/2027#, form.dtpSyncEndDate.Value.Date)
        End Using
    End Sub
End Class
