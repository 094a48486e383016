-- Company database of the ERP that feeds NorreLor, as the SQL Server stand-in serves it: the
-- tables and views that clsUpload reads and writes, with no rows. tblMobileSyncStatus marks
-- what has changed; each VwMS* view shows the changed rows of its section, the lines coming
-- from the tblMS* table beside it (a deleted voucher has no lines left).
-- Statements are separated by GO lines, as SQL Server's tools expect.

CREATE TABLE tblMobileSyncStatus (UniqueID int, TableName nvarchar(100), RefID int, VchTypeID int, ItemID int, Action nvarchar(20), Status nvarchar(20), SyncStatus int);
GO
CREATE TABLE tblUserMaster (UserID int, UserName nvarchar(50), PWD nvarchar(200), GroupID int, Status int);
GO
CREATE TABLE tblLedger (LID int, LAliasName nvarchar(50), LName nvarchar(50), AccountGroupID int, Type nvarchar(50), GroupName nvarchar(50), Address nvarchar(500), Phone nvarchar(50), MobileNo nvarchar(100), EmailAddress nvarchar(100), PLID int, CCIDS nvarchar(100), StateID int, CustomerCardID int, AreaID int, Area nvarchar(100), CurrentBalance float, ActiveStatus int, EntryDate datetime);
GO
CREATE TABLE tblvoucher (VchID int, DrLID int, AmountD float, AmountC float);
GO
CREATE TABLE tblMSSales (InvID int, VchTypeID int, CustomerName nvarchar(500), OrderTableName nvarchar(500), Invdate datetime, InvNo nvarchar(500), SalesMan nvarchar(500), ParentID int, VchType nvarchar(500), Costcenter nvarchar(500), Area nvarchar(500), CategoryName nvarchar(500), ManufacturerName nvarchar(500), ItemName nvarchar(500), Qty float, Cancelled int, TotalValue float, TaxMode nvarchar(500), GSTType nvarchar(500), BillType nvarchar(500), IBillAmt float, Email nvarchar(500), MobileNo nvarchar(500), LID int, TaxAmt float, TaxPer float, CustomerEntryDate datetime, ROL float, QOH float, blnHold int);
GO
CREATE VIEW VwMSSales AS SELECT m.UniqueID, m.RefID, m.Action, m.VchTypeID, d.InvID, d.CustomerName, d.OrderTableName, d.Invdate, d.InvNo, d.SalesMan, d.ParentID, d.VchType, d.Costcenter, d.Area, d.CategoryName, d.ManufacturerName, d.ItemName, d.Qty, d.Cancelled, d.TotalValue, d.TaxMode, d.GSTType, d.BillType, d.IBillAmt, d.Email, d.MobileNo, d.LID, d.TaxAmt, d.TaxPer, d.CustomerEntryDate, d.ROL, d.QOH, d.blnHold FROM tblMobileSyncStatus m LEFT JOIN tblMSSales d ON d.InvID = m.RefID AND d.VchTypeID = m.VchTypeID WHERE m.TableName = 'Sales' AND (UPPER(m.Status) = 'CHANGED' OR m.Status = '');
GO
CREATE TABLE tblMSPurchase (InvID int, VchTypeID int, SupplierName nvarchar(500), Invdate datetime, InvNo nvarchar(500), SalesMan nvarchar(500), ParentID int, VchType nvarchar(500), Costcenter nvarchar(500), Area nvarchar(500), CategoryName nvarchar(500), ManufacturerName nvarchar(500), ItemName nvarchar(500), Qty float, Cancelled int, TotalValue float, TaxMode nvarchar(500), GSTType nvarchar(500), BillType nvarchar(500), IBillAmt float, Email nvarchar(500), MobileNo nvarchar(500), LID int, TaxAmt float, TaxPer float, CustomerEntryDate datetime, ROL float, QOH float, blnHold int);
GO
CREATE VIEW VwMSPurchase AS SELECT m.UniqueID, m.RefID, m.Action, m.VchTypeID, d.InvID, d.SupplierName, d.Invdate, d.InvNo, d.SalesMan, d.ParentID, d.VchType, d.Costcenter, d.Area, d.CategoryName, d.ManufacturerName, d.ItemName, d.Qty, d.Cancelled, d.TotalValue, d.TaxMode, d.GSTType, d.BillType, d.IBillAmt, d.Email, d.MobileNo, d.LID, d.TaxAmt, d.TaxPer, d.CustomerEntryDate, d.ROL, d.QOH, d.blnHold FROM tblMobileSyncStatus m LEFT JOIN tblMSPurchase d ON d.InvID = m.RefID AND d.VchTypeID = m.VchTypeID WHERE m.TableName = 'Purchase' AND (UPPER(m.Status) = 'CHANGED' OR m.Status = '');
GO
CREATE TABLE tblMSStockJournal (InvID int, VchTypeID int, SupplierName nvarchar(500), Invdate datetime, InvNo nvarchar(500), SalesMan nvarchar(500), ParentID int, VchType nvarchar(500), Costcenter nvarchar(500), Area nvarchar(500), CategoryName nvarchar(500), ManufacturerName nvarchar(500), ItemName nvarchar(500), Qty float, Cancelled int, TotalValue float, TaxMode nvarchar(500), GSTType nvarchar(500), BillType nvarchar(500), IBillAmt float, Email nvarchar(500), MobileNo nvarchar(500), LID int, TaxAmt float, TaxPer float, CustomerEntryDate datetime, ROL float, QOH float);
GO
CREATE VIEW VwMSStockJournal AS SELECT m.UniqueID, m.RefID, m.Action, m.VchTypeID, d.InvID, d.SupplierName, d.Invdate, d.InvNo, d.SalesMan, d.ParentID, d.VchType, d.Costcenter, d.Area, d.CategoryName, d.ManufacturerName, d.ItemName, d.Qty, d.Cancelled, d.TotalValue, d.TaxMode, d.GSTType, d.BillType, d.IBillAmt, d.Email, d.MobileNo, d.LID, d.TaxAmt, d.TaxPer, d.CustomerEntryDate, d.ROL, d.QOH FROM tblMobileSyncStatus m LEFT JOIN tblMSStockJournal d ON d.InvID = m.RefID AND d.VchTypeID = m.VchTypeID WHERE m.TableName = 'StockJournal' AND (UPPER(m.Status) = 'CHANGED' OR m.Status = '');
GO
CREATE TABLE tblMSOrder (InvID int, VchTypeID int, SupplierName nvarchar(500), OrderTableName nvarchar(500), Invdate datetime, InvNo nvarchar(500), SalesMan nvarchar(500), ParentID int, VchType nvarchar(500), Costcenter nvarchar(500), Area nvarchar(500), CategoryName nvarchar(500), ManufacturerName nvarchar(500), ItemName nvarchar(500), Qty float, Cancelled int, TotalValue float, TaxMode nvarchar(500), GSTType nvarchar(500), BillType nvarchar(500), IBillAmt float, Email nvarchar(500), MobileNo nvarchar(500), LID int, TaxAmt float, TaxPer float, CustomerEntryDate datetime, ROL float, QOH float, Processed int);
GO
CREATE VIEW VwMSOrder AS SELECT m.UniqueID, m.RefID, m.Action, m.VchTypeID, d.InvID, d.SupplierName, d.OrderTableName, d.Invdate, d.InvNo, d.SalesMan, d.ParentID, d.VchType, d.Costcenter, d.Area, d.CategoryName, d.ManufacturerName, d.ItemName, d.Qty, d.Cancelled, d.TotalValue, d.TaxMode, d.GSTType, d.BillType, d.IBillAmt, d.Email, d.MobileNo, d.LID, d.TaxAmt, d.TaxPer, d.CustomerEntryDate, d.ROL, d.QOH, d.Processed FROM tblMobileSyncStatus m LEFT JOIN tblMSOrder d ON d.InvID = m.RefID AND d.VchTypeID = m.VchTypeID WHERE m.TableName = 'Order' AND (UPPER(m.Status) = 'CHANGED' OR m.Status = '');
GO
CREATE TABLE tblMSStock (ItemID int, ItemCode nvarchar(500), ItemName nvarchar(500), CID int, Category nvarchar(500), MNFID int, Manufacturer nvarchar(500), CCID int, CostCentre nvarchar(50), TotalQty float, Value float);
GO
CREATE VIEW VwMSStock AS SELECT d.CID, d.MNFID, d.Manufacturer, d.Category, d.ItemID, d.ItemCode, d.ItemName, d.CCID, d.CostCentre, d.TotalQty, d.Value FROM tblMobileSyncStatus m JOIN tblMSStock d ON d.ItemID = m.ItemID WHERE m.TableName = 'Stock' AND (UPPER(m.Status) = 'CHANGED' OR m.Status = '');
GO
CREATE TABLE tblMSAnalysis (Invdate datetime, VchType nvarchar(50), Cash float, Credit float, Mixed float, TotalInv int);
GO
CREATE VIEW VwMSAAnalysis AS SELECT Invdate, VchType, Cash, Credit, Mixed, TotalInv FROM tblMSAnalysis;
GO
CREATE TABLE tblMSUserActivity (UserName nvarchar(50), [date] datetime, [Delete] int, [Insert] int, [Update] int, [Cancel] int, [Print] int);
GO
CREATE VIEW VwMSUserActivity AS SELECT UserName, [date], [Delete], [Insert], [Update], [Cancel], [Print] FROM tblMSUserActivity;
GO
