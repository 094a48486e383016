Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Each test builds its own Databases pair and writes rows and change marks into the local
''' database. It then runs an upload through the window and reads the web database and the local
''' tblMobileSyncStatus table to see what was sent and how each mark ended.
''' </summary>
Public Class UploadTests
    ''' <summary>
    ''' Shared so that Upload can hand the grid texts out after the form is disposed. Each Upload
    ''' call overwrites both.
    ''' </summary>
    Private Shared LastProgress, LastStatus As String

    ''' <summary>Start Synch in Manual start type, with these settings saved.</summary>
    Private Shared Sub Upload(db As Databases, ParamArray settings As String())
        ' The credentials file holds only this pair's line, so the company lands in row 0, the row
        ' both texts are read from.
        Prepare({db.CredentialsLine}, settings)
        Using form = OpenWindow()
            ' The reads right after this click expect the upload to have finished and its results
            ' to be shown in the grids.
            ClickOn(form.btnStartAllSync)
            LastProgress = form.dgvUpload("colProgress", 0).Value
            LastStatus = form.dgvStatus("colStatusLastUploadStatus", 0).Value
        End Using
    End Sub

    Private Shared Sub SalesLine(db As Databases, invId As Integer, qty As Integer)
        ' The customer name is written with a doubled quote, so the stored value is O'Brien. The
        ' tests check that it reaches the web side unchanged.
        db.Local("insert into tblMSSales(InvID, VchTypeID, Invdate, InvNo, CustomerName, ItemName, Qty, CustomerEntryDate, OrderTableName) values (" & invId & ", 1, '2026-12-01', 'S" & invId & "', 'O''Brien', 'Tea', " & qty & ", '2026-11-01', 'T1')")
    End Sub

    Private Shared Function Status(db As Databases, section As String) As String()
        ' Returns the Status of every tblMobileSyncStatus row for the given section. It gives an
        ' empty array when the section has no rows.
        Return db.LocalQuery("select Status from tblMobileSyncStatus where TableName='" & section & "'").Rows.Cast(Of Data.DataRow).Select(Function(r) CStr(r(0))).ToArray()
    End Function

    <Fact>
    Public Sub StartSynchUploadsSalesWithNoVouchersSaved()
        Using db As New Databases
            SalesLine(db, 7, 3)
            ' The change mark for invoice 7 with action 1Insert is what the upload acts on, and it
            ' is expected to end as Done.
            db.Changed("Sales", 7, 1, "1Insert")
            ' No settings lines are passed, so no Vouchers line exists, yet the sale is still
            ' uploaded.
            Upload(db)
            Dim sales = db.Web("select InvID, InvNo, CustomerName, Qty from tblMobileSales")
            Assert.Equal(1, sales.Rows.Count)
            Assert.Equal("S7", sales.Rows(0)("InvNo"))
            Assert.Equal("O'Brien", sales.Rows(0)("CustomerName"))
            Assert.Equal({"Done"}, Status(db, "Sales"))
            ' The progress cell joins a percentage to the same status text the status grid shows.
            Assert.Equal("100 % Successfull Upload", LastProgress)
            Assert.Equal("Successfull Upload", LastStatus)
        End Using
    End Sub

    <Fact>
    Public Sub RowCellUploadsOnlyThatRow()
        ' Both databases hold the same pending sale, one per credentials line, so an upload of row
        ' 1 can be told apart from one of row 0.
        Using first As New Databases, second As New Databases
            For Each db In {first, second}
                SalesLine(db, 1, 1)
                db.Changed("Sales", 1, 1, "1Insert")
            Next
            Prepare({first.CredentialsLine, second.CredentialsLine})
            Using form = OpenWindow()
                ' Clicking the Start cell of row 1 uploads that company alone.
                ClickCell(form.dgvUpload, "colStart", 1)
                ' After its upload, the Start cell of row 1 holds the text 4.
                Assert.Equal("4", form.dgvUpload("colStart", 1).Value)
                Assert.Equal("Successfull Upload", form.dgvStatus("colStatusLastUploadStatus", 1).Value)
            End Using
            Assert.Equal(1, second.Web("select InvNo from tblMobileSales").Rows.Count)
            ' The first web database has no tables at all, so nothing was written to it.
            Assert.Equal(0, first.Web("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES").Rows.Count)
            ' The first company's change mark stays Changed because its row was never started.
            Assert.Equal({"Changed"}, Status(first, "Sales"))
        End Using
    End Sub

    <Fact>
    Public Sub SalesInsertUpdateAndDeleteActions()
        Using db As New Databases
            For inv = 1 To 3
                SalesLine(db, inv, 1)
                db.Changed("Sales", inv, 1, "1Insert")
            Next
            ' The first upload sends all three inserts. The second then sends an update for
            ' invoice 2 and a delete for invoice 3 against rows already on the web side.
            Upload(db)
            db.Local("update tblMSSales set Qty = 9 where InvID = 2")
            db.Local("delete from tblMSSales where InvID = 3")
            db.Changed("Sales", 2, 1, "2Update")
            db.Changed("Sales", 3, 1, "3Delete")
            Upload(db)
            Dim sales = db.Web("select InvID, Qty from tblMobileSales order by InvID")
            Assert.Equal({"1", "2"}, sales.Rows.Cast(Of Data.DataRow).Select(Function(r) CStr(r("InvID"))).ToArray())
            ' Row 1 is invoice 2, now carrying the updated quantity of 9.
            Assert.Equal(9.0, CDbl(sales.Rows(1)("Qty")))
            ' Every change mark from both rounds ends as Done.
            Assert.All(Status(db, "Sales"), Sub(s) Assert.Equal("Done", s))
        End Using
    End Sub

    <Fact>
    Public Sub StockIsUpdatedWhenPresentElseInserted()
        Using db As New Databases
            db.Local("insert into tblMSStock(ItemID, ItemCode, ItemName, CCID, TotalQty) values (1, 'I1', 'Baker''s Tea', 1, 5)")
            ' Stock changes are marked by item id alone, with no invoice or voucher type.
            db.Changed("Stock", itemId:=1)
            Upload(db, "Vouchers@@@Stock,")
            db.Local("update tblMSStock set TotalQty = 8")
            db.Local("insert into tblMSStock(ItemID, ItemCode, ItemName, CCID, TotalQty) values (2, 'I2', 'Milk', 1, 4)")
            db.Changed("Stock", itemId:=1)
            db.Changed("Stock", itemId:=2)
            ' On the second upload, item 1 already exists on the web side and is updated to 8,
            ' while item 2 is new and is inserted, leaving two rows.
            Upload(db, "Vouchers@@@Stock,")
            Dim stock = db.Web("select ItemId, ItemName, TotalQty from tblStock order by ItemId")
            Assert.Equal(2, stock.Rows.Count)
            Assert.Equal("Baker's Tea", stock.Rows(0)("ItemName"))
            Assert.Equal(8.0, CDbl(stock.Rows(0)("TotalQty")))
            Assert.Equal(4.0, CDbl(stock.Rows(1)("TotalQty")))
        End Using
    End Sub

    <Fact>
    Public Sub StopedCompanyIsNotUploaded()
        Using db As New Databases
            ' The company's own status row, named NorreLor, is set to Stoped, and the upload is
            ' then expected to skip the whole company.
            db.Local("update tblMobileSyncStatus set Status = 'Stoped' where TableName = 'NorreLor'")
            SalesLine(db, 1, 1)
            db.Changed("Sales", 1, 1, "1Insert")
            Upload(db)
            ' The web database has no tables, so nothing at all was sent.
            Assert.Equal(0, db.Web("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES").Rows.Count)
            Assert.Equal({"Changed"}, Status(db, "Sales"))
            ' Only inequality is asserted, so any status text other than Successfull Upload
            ' passes.
            Assert.NotEqual("Successfull Upload", LastStatus)
        End Using
    End Sub

    <Fact>
    Public Sub OnlySavedVouchersAreUploaded()
        Using db As New Databases
            SalesLine(db, 1, 1)
            db.Changed("Sales", 1, 1, "1Insert")
            ' A purchase is also marked as changed, but only Purchase is in the saved vouchers, so
            ' the sale must stay behind.
            db.Local("insert into tblMSPurchase(InvID, VchTypeID, Invdate, InvNo, SupplierName, ItemName, Qty, CustomerEntryDate) values (4, 2, '2026-12-01', 'P4', 'Acme', 'Tea', 2, '2026-11-01')")
            db.Changed("Purchase", 4, 2, "1Insert")
            Upload(db, "Vouchers@@@Purchase,")
            Assert.Equal(1, db.Web("select InvNo from tblMobilePurchase").Rows.Count)
            Assert.Equal(0, db.Web("select InvNo from tblMobileSales").Rows.Count)
            ' The unsent sale keeps its Changed mark, while the purchase mark ends as Done.
            Assert.Equal({"Changed"}, Status(db, "Sales"))
            Assert.Equal({"Done"}, Status(db, "Purchase"))
        End Using
    End Sub

    ''' <summary>The NorreLor password format: Triple DES with the empty key, Base64.</summary>
    Private Shared Function NorreLorPassword(password As String) As String
        Using des As New TripleDESCryptoServiceProvider, sha As New SHA1CryptoServiceProvider
            Dim hash = sha.ComputeHash(Encoding.Unicode.GetBytes(""))
            ' The 20-byte SHA1 hash is padded with four zero bytes to the 24-byte key length
            ' Triple DES takes, and its first eight bytes serve as the IV.
            Dim key = hash.Take(20).Concat(New Byte(3) {}).ToArray()
            Dim plain = Encoding.Unicode.GetBytes(password)
            Return Convert.ToBase64String(des.CreateEncryptor(key, hash.Take(8).ToArray()).TransformFinalBlock(plain, 0, plain.Length))
        End Using
    End Function

    <Fact>
    Public Sub UserPasswordsInBothFormats()
        Using db As New Databases
            ' User 1 keeps the plain password admin and user 2 gets the encrypted form, so both
            ' formats are read in one upload.
            db.Local("insert into tblUserMaster(UserID, UserName, PWD, GroupID, Status) values (1, 'admin', 'admin', 1, 1), (2, 'D''Souza', '" & NorreLorPassword("it's secret") & "', 2, 1)")
            db.Changed("User")
            ' Vouchers@@@User, limits the upload to the user master.
            Upload(db, "Vouchers@@@User,")
            Dim users = db.Web("select UserName, Password from tblUserMaster order by UserID")
            Assert.Equal("admin", users.Rows(0)("Password"))
            Assert.Equal("D'Souza", users.Rows(1)("UserName"))
            ' The encrypted password arrives on the web side as its plain text.
            Assert.Equal("it's secret", users.Rows(1)("Password"))

            ' After the company's status row is renamed to RestaurantUpload, the stored password
            ' is read differently, as the expected web value AB for the stored 6566 shows.
            db.Local("update tblMobileSyncStatus set TableName = 'RestaurantUpload' where TableName = 'NorreLor'")
            db.Local("update tblUserMaster set PWD = '6566' where UserID = 2")
            db.Changed("User")
            Upload(db, "Vouchers@@@User,")
            Assert.Equal("AB", db.Web("select Password from tblUserMaster where UserID = 2").Rows(0)(0))
            Assert.All(Status(db, "User"), Sub(s) Assert.Equal("Done", s))
        End Using
    End Sub

    <Fact>
    Public Sub ClearAllEmptiesTheWebTables()
        Using db As New Databases
            SalesLine(db, 1, 1)
            db.Changed("Sales", 1, 1, "1Insert")
            Upload(db)
            Assert.Equal(1, db.Web("select InvNo from tblMobileSales").Rows.Count)
            ' A Clear All change mark, with no row of its own, makes the next upload empty the web
            ' tables.
            db.Changed("Clear All")
            Upload(db)
            Assert.Equal(0, db.Web("select InvNo from tblMobileSales").Rows.Count)
            ' The Clear All mark itself ends as Done.
            Assert.Equal({"Done"}, Status(db, "Clear All"))
        End Using
    End Sub

    <Fact>
    Public Sub EveryOtherSectionIsCopied()
        Using db As New Databases
            db.Local("insert into tblMSStockJournal(InvID, VchTypeID, Invdate, InvNo, SupplierName, ItemName, Qty, CustomerEntryDate) values (5, 3, '2026-12-01', 'J5', 'Store', 'Tea', 2, '2026-11-01')")
            db.Changed("StockJournal", 5, 3, "1Insert")
            db.Local("insert into tblMSOrder(InvID, VchTypeID, Invdate, InvNo, SupplierName, ItemName, Qty, CustomerEntryDate, OrderTableName) values (6, 4, '2026-12-01', 'O6', 'Guest', 'Tea', 1, '2026-11-01', 'Table 1')")
            db.Changed("Order", 6, 4, "1Insert")
            db.Local("insert into tblLedger(LID, LAliasName, LName, ActiveStatus, CurrentBalance) values (9, 'C9', 'Customer''s Nine', 1, 250)")
            db.Changed("Accounts", 9)
            ' The analysis and user activity rows get no change mark, yet both are expected on the
            ' web side after the upload.
            db.Local("insert into tblMSAnalysis(Invdate, VchType, Cash, Credit, Mixed, TotalInv) values ('2026-12-01', 'Sales', 100, 50, 0, 3)")
            db.Local("insert into tblMSUserActivity(UserName, [date], [Delete], [Insert], [Update], [Cancel], [Print]) values ('ravi', '2026-12-01', 1, 5, 2, 0, 3)")
            ' Section names in the saved vouchers line match the wizard's list.
            ' DeliveryNote/ReceiptNote/Other Stock is one name that contains slashes.
            Upload(db, "Vouchers@@@DeliveryNote/ReceiptNote/Other Stock,Orders,Accounts,Analysis,DaySummary,UserActivities,")
            Assert.Equal("J5", db.Web("select InvNo from tblMobileStockJournal").Rows(0)(0))
            Assert.Equal("Table 1", db.Web("select TableName from tblMobileOrder where InvNo = 'O6'").Rows(0)(0))
            Assert.Equal("Customer's Nine", db.Web("select LedgerName from tblLedger where LID = 9").Rows(0)(0))
            Assert.Equal(1, db.Web("select Invdate from tblAnalysis").Rows.Count)
            ' Only the whole part of the amount is compared, so any decimal digits the web side
            ' adds do not matter.
            Assert.Equal("100", db.Web("select Amount from vwDaySummary where MOP = 'Cash'").Rows(0)(0).ToString().Split("."c)(0))
            Assert.Equal("5", db.Web("select new from tblUserLog where UserName = 'ravi'").Rows(0)(0).ToString())
            ' Only these three sections have change marks here, so only their status rows are
            ' checked.
            For Each section In {"StockJournal", "Order", "Accounts"}
                Assert.Equal({"Done"}, Status(db, section))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ATransactionOnOneConnectionLeavesAnotherAlone()
        Using db As New Databases
            ' Two sqlControl instances point at the same server, one at the web database and one
            ' at the company database.
            Dim web As New sqlControl("Data Source=127.0.0.1," & db.Server.Port & ";Initial Catalog=" & db.WebDatabase & ";User ID=sa;Password=x")
            Dim local As New sqlControl("Data Source=127.0.0.1," & db.Server.Port & ";Initial Catalog=" & db.Company & ";User ID=sa;Password=x")
            ' A transaction is open on the web connection while the local connection runs its
            ' query and update. Both must succeed without being caught up in it.
            web.BeginTrans = True
            local.Open("select TableName from tblMobileSyncStatus")
            Assert.Equal("", local.Exception)
            Assert.Equal("NorreLor", local("TableName"))
            local.Execute("update tblMobileSyncStatus set Status = 'Done'")
            Assert.Equal("", local.Exception)
            ' The update has no condition and the database holds the one NorreLor status row, so
            ' one row is touched.
            Assert.Equal(1, local.RecordCount)
            ' The web transaction is committed and its connection closed, so neither outlives the
            ' test.
            web.CommitTrans = True
            web.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ServerThatDoesNotAnswerIsReported()
        Using db As New Databases
            ' Stopping the server makes every connection attempt fail before any upload step can
            ' run.
            db.Server.Stop()
            Upload(db)
            ' The failure shows as Connection error in the status grid and as 0 % in the progress
            ' cell, and it is also written to the log.
            Assert.Equal("Connection error", LastStatus)
            Assert.Equal("0 % Connection could not be established", LastProgress)
            Assert.Contains("Unable to establish connection", LogText())
        End Using
    End Sub
End Class
