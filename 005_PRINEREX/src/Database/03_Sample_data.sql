-- Starting rows of the Sample account: the one-row settings tables the program opens on start, twelve
-- periods, the administrator role and user, the period statement lines, and a few bank and G/L records.
USE Sample
GO
-- The one-row settings tables: every setting the program reads set to its plain "off" value (0, False, empty
-- text); no licence, registration or trial value. A Null is left only where the program takes Null as "use my
-- own default" (the matching options fldMO_*, the report table width, dates never read).
INSERT INTO tblPersistent (ForensicGL, Text1, text2, PosPayDefIssueFileName, UFileNameGL, CustomCode, BegPeriod, BegMonth, begbalance,
    PosPayTransmitMethod, CompanyName, UTableNameBank, DefaultReportDir)
VALUES (0, '', '', '', '', 0, '1', '2026-01-31', 0, 'none', 'Sample Company', '', '')
INSERT INTO tblPersistent2 (fldPers2Long18, fldPers2Text16, fldPers2Text17, fldPers2Text18, fldPers2Long1, fldPers2Text49, fldPers2Text47,
    fldPers2Text31, fldPers2Long11, fldEmail_ACH_Recipients_From_Display, fldEmail_ACH_Recipients_From, fldEmail_ACH_Recipients_Subject,
    fldEmail_ACH_Recipients_CC, fldEmail_ACH_Recipients_BCC, fldEmail_ACH_Recipients_Message, emailMailServer, fldPers2Text48,
    fldEmail_ACH_Recipients_Message_PRENOTE, fldPers2Memo1, fldEmail_ACH_Recipients_Message_CREDIT, fldAdvancedReportingVersionStoredProcedure,
    fldPers2Text29, fldPers2Text19, fldPers2Text20, fldPers2Memo2)
VALUES (0, '', '', '', 0, '', '', '', 0, '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '')
INSERT INTO tblPersistent3 (fldPers3Text01, fldPers3Text02, fldPers3Text03, fldPers3Text04, fldPers3Text05, fldPers3Text06, fldPers3Text07,
    fldPers3Text29, fldPers3Text30, fldPers3Text31, fldPers3Text32, fldPers3Text33, fldPers3Text42, fldPers3Text43, fldPers3Text46,
    fldPers3Text47, fldPers3Text48, fldPers3Text52, fldPers3Text54, fldPers3Memo01, fldPers3Memo02,
    fldPers3Long01, fldPers3Long02, fldPers3Long05, fldPers3Long06, fldPers3Long07, fldPers3Long08, fldPers3Long09, fldPers3Long10,
    fldPers3Long11, fldPers3Long12, fldPers3Long13, fldPers3Long14, fldPers3Long15, fldPers3Curr06, fldPers3Curr08, fldPers3Curr09)
VALUES ('', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '', '',
    0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0)
INSERT INTO tblPersistent4 (fldPers4bool11) VALUES (0)
INSERT INTO tblACH (fldtblACHNumber14, fldtblACHText8, fldtblACHText9, fldImmediateDestination, fldDestination, fldImmediateOriginNumber,
    fldImmediateOriginName, fldEffectiveEntryDateOffset, ACH_PersonalorCorporate)
VALUES (0, '', '', '', '', '', 'Sample Company', 1, 0)
INSERT INTO tbllngperiod (fldlngperiod, fldmonth) VALUES (12, '2026-12-31')
INSERT INTO tblAuditCounter (Audit) VALUES (1)
INSERT INTO tblCounter2 (Audit) VALUES (0)
INSERT INTO tblCounterEmailLog (EmailLog) VALUES (0)
GO
DECLARE @p int
SET @p = 1
WHILE @p <= 12
BEGIN
    INSERT INTO tblPeriods (Period, Reconciled, Month, BankStmt, GLStmt, PeriodName, fldActivityAmountBank, fldActivityAmountGL,
        fldActivityCountBank, fldActivityCountGL, ImportNoLastBank, ImportNoLastGL)
    VALUES (@p, 0, DATEADD(day, -1, DATEADD(month, @p, '2026-01-01')), 0, 0, DATENAME(month, DATEADD(month, @p - 1, '2026-01-01')) + ' 2026', 0, 0, 0, 0, 0, 0)
    SET @p = @p + 1
END
GO
INSERT INTO tblDisableFeature (fldGroupName, fldGroupNumber) VALUES ('Admin', 1)
INSERT INTO ztblPPSampleData (fldUser, fldPassword, fldRole, fldgroup, fldAdministrator, fldFirst, fldLast, fldEmailAddress)
VALUES ('admin', '', 'Admin', 1, 1, 'Sample', 'Administrator', '')
GO
-- The login row of the administrator who opened the account.
INSERT INTO tblMasterBothManualAddSecurity (fldUsername, fldComputerName, fldDate) VALUES ('admin', 'SAMPLE-PC', '2026-01-02 09:00')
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
INSERT INTO tblImportLogBank (importno, FileNameNoPath, fldACHorBRBPPImport, fldorigin) VALUES (1, 'sample_bank.csv', 0, 'b')
INSERT INTO tblImportLogBank (importno, FileNameNoPath, fldACHorBRBPPImport, fldorigin) VALUES (2, 'sample_gl.csv', 0, 'g')
INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN,
    PeriodMatch, RecRunLog, MatchTo, BAI, AmountReport, fldAbsoluteAmount, Text1, Text2, Text3, Text4, Text5, UserDesc, ACH_Status, Email_Status)
VALUES ('b', 'Import', '2026-03-02', 1001, -250.00, 'Check 1001', 1, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 1, 1, 'A1',
    0, 0, 0, 0, -250.00, 250.00, '', '', '', '', '', '', 0, 0)
INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN,
    PeriodMatch, RecRunLog, MatchTo, BAI, AmountReport, fldAbsoluteAmount, Text1, Text2, Text3, Text4, Text5, UserDesc, ACH_Status, Email_Status)
VALUES ('b', 'Import', '2026-03-05', 0, 1200.00, 'Deposit', 1, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 2, 1, 'A1',
    0, 0, 0, 0, 1200.00, 1200.00, '', '', '', '', '', '', 0, 0)
INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN,
    PeriodMatch, RecRunLog, MatchTo, BAI, AmountReport, fldAbsoluteAmount, Text1, Text2, Text3, Text4, Text5, UserDesc, ACH_Status, Email_Status)
VALUES ('g', 'Import', '2026-03-01', 1001, -250.00, 'Office supplies', 2, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 1, 1, 'A1',
    0, 0, 0, 0, -250.00, 250.00, '', '', '', '', '', '', 0, 0)
INSERT INTO tblMasterBoth (BankorGL, fldOrigin, [Date], CheckNumber, Amount, Description, ImportNo, Period, dtPeriod, Audit, RecStmtCat, fldStatus, Summary, recordtype, Site, SiteAN,
    PeriodMatch, RecRunLog, MatchTo, BAI, AmountReport, fldAbsoluteAmount, Text1, Text2, Text3, Text4, Text5, UserDesc, ACH_Status, Email_Status)
VALUES ('g', 'Import', '2026-03-04', 0, 1200.00, 'Customer receipt', 2, 3, '2026-03-31', 0, 0, 'Unmatched', 0, 2, 1, 'A1',
    0, 0, 0, 0, 1200.00, 1200.00, '', '', '', '', '', '', 0, 0)
GO
