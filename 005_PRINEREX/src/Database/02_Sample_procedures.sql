-- Stored procedures of the account database, worked out from what their callers send and read.
USE Sample
GO
-- Manual matching, bank grid (frmManualMatchingNET.FillBankGrid): the same rows and columns as the
-- Access query beside the call: unmatched bank records, by date and check number.
CREATE PROCEDURE dbo.sp_StoredProcedure91
AS
SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, Description, Text1, Text2, Text3, Text26,
       fldMasterBothNumber1, BAI, bankorgl, Audit, MatchStatus, Period, PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo,
       Date2, userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername
FROM tblMasterBoth WHERE Audit = 0 AND BankorGL = 'b' ORDER BY Date, CheckNumber
GO
-- ... limited to one numeric site
CREATE PROCEDURE dbo.sp_StoredProcedure129 @lngSiteMMNumeric int
AS
SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, Description, Text1, Text2, Text3, Text26,
       fldMasterBothNumber1, BAI, bankorgl, Audit, MatchStatus, Period, PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo,
       Date2, userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername
FROM tblMasterBoth WHERE Audit = 0 AND BankorGL = 'b' AND Site = @lngSiteMMNumeric ORDER BY Date, CheckNumber
GO
-- ... limited to one alphanumeric site
CREATE PROCEDURE dbo.sp_StoredProcedure131 @strSiteMMAlphanumeric nvarchar(255)
AS
SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, Description, Text1, Text2, Text3, Text26,
       fldMasterBothNumber1, BAI, bankorgl, Audit, MatchStatus, Period, PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo,
       Date2, userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername
FROM tblMasterBoth WHERE Audit = 0 AND BankorGL = 'b' AND SiteAN = @strSiteMMAlphanumeric ORDER BY Date, CheckNumber
GO
-- Manual matching, G/L grid (FillGLGrid)
CREATE PROCEDURE dbo.sp_StoredProcedure92
AS
SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, Description, Text1, Text2, Text3, Text26,
       fldMasterBothNumber1, BAI, bankorgl, Audit, MatchStatus, Period, PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo,
       Date2, userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername
FROM tblMasterBoth WHERE Audit = 0 AND BankorGL = 'g' ORDER BY Date, CheckNumber
GO
CREATE PROCEDURE dbo.sp_StoredProcedure130 @lngSiteMMNumeric int
AS
SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, Description, Text1, Text2, Text3, Text26,
       fldMasterBothNumber1, BAI, bankorgl, Audit, MatchStatus, Period, PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo,
       Date2, userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername
FROM tblMasterBoth WHERE Audit = 0 AND BankorGL = 'g' AND Site = @lngSiteMMNumeric ORDER BY Date, CheckNumber
GO
CREATE PROCEDURE dbo.sp_StoredProcedure132 @strSiteMMAlphanumeric nvarchar(255)
AS
SELECT Date, RecStmtCat, CheckNumber, recordtype, Amount, Site, SiteAN, Description, Text1, Text2, Text3, Text26,
       fldMasterBothNumber1, BAI, bankorgl, Audit, MatchStatus, Period, PeriodMatch, sourceseq, amountreport, recrunlog, amountgross, fldStatus, dtPeriod, MatchTo,
       Date2, userdesc, fldOrigin, fldAbsoluteAmount, Text4, Text5, ImportNo, fldLastModify_Date, fldLastModify_UserName, fldLastModify_Computername
FROM tblMasterBoth WHERE Audit = 0 AND BankorGL = 'g' AND SiteAN = @strSiteMMAlphanumeric ORDER BY Date, CheckNumber
GO
-- Recurring entries (frmRecurring): active CEV profiles of internal status 0 that are not tax formats,
-- the columns the split loops read and write; ACH_Account reaches the grid as expr1.
CREATE PROCEDURE dbo.sp_StoredProcedure114
AS
SELECT sourceseq, fldActive, Description, ACH_Routing_ABA, ACH_Account AS expr1, Account4, fldRecurringAmount, fldCEVText2, fldCEVCurrency1, fldCEVText3,
       ACH_CheckingorSavings, Text1, fldTaxFormat, ACH_PersonalorCorporate, fld_emailaddress, ACH_PreNoteDRCR, fldModifiedDate, fldUsername, fldComputerName,
       fldOriginationAccountText, fldCEV_type, fldCEVBool2, fldCEVCurrency2, fldCEVCurrency3, fldCEVCurrency4, fldCEVCurrency5
FROM tblACHCEV WHERE fldActive = 1 AND fldInternalStatus = 0 AND fldtaxformat = 0 ORDER BY Description, fldActive
GO
-- Delete an entire import (InteropUserControl.DeleteImport, SqlClient path): the same six steps the
-- ADODB path runs as statements. 1: clear the delete marks.
CREATE PROCEDURE dbo.sp_netSP1
AS
UPDATE tblMasterBoth SET col2 = 0 WHERE col2 = 1
GO
-- 2: mark the import's records
CREATE PROCEDURE dbo.sp_netsp2 @intimportnumber int
AS
UPDATE tblMasterBoth SET col2 = 1 WHERE ImportNo = @intimportnumber
GO
-- 3: empty the work table
CREATE PROCEDURE dbo.sp_netsp3
AS
DELETE FROM tblTemp
GO
-- 4: the match (audit) numbers the marked records belong to
CREATE PROCEDURE dbo.sp_netsp4
AS
INSERT INTO tblTemp (Audit) SELECT Audit FROM tblMasterBoth GROUP BY Audit, col2 HAVING col2 = 1
GO
-- 5: unmatch every record of those matches
CREATE PROCEDURE dbo.sp_netsp5
AS
UPDATE tblMasterBoth SET Audit = 0, PeriodMatch = 0, RecRunLog = 0, RecStmtCat = 0, MatchStatus = NULL, fldStatus = 'Unmatched', Text22 = ' '
FROM tblMasterBoth INNER JOIN tblTemp ON tblMasterBoth.Audit = tblTemp.Audit
GO
-- 6: delete the marked records
CREATE PROCEDURE dbo.sp_netsp6
AS
DELETE FROM tblMasterBoth WHERE col2 = 1
GO
