-- Starting rows of the Sample account: the one-row settings tables the program opens on start, twelve
-- periods, the administrator role and user, the period statement lines, and a few bank and G/L records.
USE Sample
GO
INSERT INTO tblPersistent (Text1, text2, ForensicGL, CompanyName, BegPeriod, BegMonth, begbalance, fldOnSite, fldSiteAN_orNUM, DefaultReportDir, CustomCode, UFileNameGL)
VALUES ('', '', 0, 'Sample Company', 1, '2026-01-31', 0, 0, 0, '', 0, '')
INSERT INTO tblPersistent2 (fldPers2Long18, fldPers2Long1, fldPers2Long11) VALUES (0, 0, 0)
INSERT INTO tblPersistent3 (fldPers3Long01, fldPers3Long02) VALUES (0, 0)
INSERT INTO tblPersistent4 (fldPers4bool11) VALUES (0)
INSERT INTO tblACH (fldImmediateDestination, fldDestination, fldImmediateOriginNumber, fldImmediateOriginName, fldEffectiveEntryDateOffset, ACH_PersonalorCorporate)
VALUES ('', '', '', 'Sample Company', 1, 0)
INSERT INTO tbllngperiod (fldlngperiod, fldmonth) VALUES (12, '2026-12-31')
INSERT INTO tblAuditCounter (Audit) VALUES (0)
INSERT INTO tblCounter2 (Audit) VALUES (0)
INSERT INTO tblCounterEmailLog (EmailLog) VALUES (0)
GO
DECLARE @p int
SET @p = 1
WHILE @p <= 12
BEGIN
    INSERT INTO tblPeriods (Period, Reconciled, Month, BankStmt, GLStmt, PeriodName)
    VALUES (@p, 0, DATEADD(day, -1, DATEADD(month, @p, '2026-01-01')), 0, 0, DATENAME(month, DATEADD(month, @p - 1, '2026-01-01')) + ' 2026')
    SET @p = @p + 1
END
GO
INSERT INTO tblDisableFeature (fldGroupName, fldGroupNumber) VALUES ('Admin', 1)
INSERT INTO ztblPPSampleData (UserNumber, fldUser, fldPassword, fldRole, fldgroup, fldAdministrator, fldFirst, fldLast, fldEmailAddress)
VALUES (1, 'admin', '', 'Admin', 1, 1, 'Sample', 'Administrator', '')
GO
INSERT INTO tblPeriodStmtBank (recordtype, Description, Amount) VALUES (1, 'Checks', 0)
INSERT INTO tblPeriodStmtBank (recordtype, Description, Amount) VALUES (2, 'Deposits', 0)
INSERT INTO tblPeriodStmtBank (recordtype, Description, Amount) VALUES (3, 'Other', 0)
INSERT INTO tblPeriodStmtBank (recordtype, Description, Amount) VALUES (5, 'Prior balance', 0)
INSERT INTO tblPeriodStmtBank (recordtype, Description, Amount) VALUES (6, 'Calculated balance', 0)
INSERT INTO tblPeriodStmtBank (recordtype, Description, Amount) VALUES (7, 'Statement balance', 0)
INSERT INTO tblPeriodStmtBank (recordtype, Description, Amount) VALUES (8, 'Difference', 0)
GO
INSERT INTO tblCreditCardTypes (CardName, RecordType, fldCCTText1) VALUES ('Office Supplies', 10, '')
INSERT INTO tblCreditCardTypes (CardName, RecordType, fldCCTText1) VALUES ('Travel', 11, '')
GO
INSERT INTO tblImportLogBank (importno, FileNameNoPath, fldACHorBRBPPImport) VALUES (1, 'sample_bank.csv', 0)
INSERT INTO tblImportLogBank (importno, FileNameNoPath, fldACHorBRBPPImport) VALUES (2, 'sample_gl.csv', 0)
INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN)
VALUES ('b', 'Import', '2026-03-02', 1001, -250.00, 'Check 1001', 1, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 1, 1, 'A1')
INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN)
VALUES ('b', 'Import', '2026-03-05', 0, 1200.00, 'Deposit', 1, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 2, 1, 'A1')
INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN)
VALUES ('g', 'Import', '2026-03-01', 1001, -250.00, 'Office supplies', 2, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 1, 1, 'A1')
INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN)
VALUES ('g', 'Import', '2026-03-04', 0, 1200.00, 'Customer receipt', 2, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 2, 1, 'A1')
GO
