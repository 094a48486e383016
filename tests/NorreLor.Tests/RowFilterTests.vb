''' <summary>
''' Checks the company filter on the upload grid. Show Active Companies leaves only rows whose
''' status is Running or Start visible, and Refresh All Companies makes every row visible again.
''' </summary>
Public Class RowFilterTests
    <Fact>
    Public Sub ActiveCompaniesShowsOnlyRunningOrStartAndRefreshShowsAll()
        Prepare({"CompA^^^srv^^^webSrv^^^Web", "CompB^^^srv^^^webSrv^^^Web", "CompC^^^srv^^^webSrv^^^Web"})
        Using form = OpenWindow()
            ' Row 1 keeps the status it was loaded with, which is neither Running nor Start, so it
            ' is the only row the filter should hide.
            form.dgvUpload("colStatus", 0).Value = "Running"
            form.dgvUpload("colStatus", 2).Value = "Start"
            ClickOn(form.btnShowActiveCompanies)
            Assert.True(form.dgvUpload.Rows(0).Visible)
            Assert.False(form.dgvUpload.Rows(1).Visible)
            Assert.True(form.dgvUpload.Rows(2).Visible)
            ClickOn(form.btnRefreshAllCompanies)
            Assert.True(form.dgvUpload.Rows.Cast(Of DataGridViewRow).All(Function(r) r.Visible))
        End Using
    End Sub
End Class
