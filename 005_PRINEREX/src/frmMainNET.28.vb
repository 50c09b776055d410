' Writes reference numbers and memos back to transactions in an external accounting file for the
' tblMasterboth rows of one ACH log batch, and copies the same text into each row's Text21 column.
' The method reads a running audit counter from tblCounter2 and the write-back settings from
' tblPersistent3. It counts the matching rows to size a progress form, then walks four row
' categories in turn: checks, bill payments, received payments and sales receipts. Each row
' visited uses up one audit number, which is saved to tblCounter2 as it goes, so numbering carries
' on across runs. Bill-payment failures are collected into a text report that is opened at the
' end.
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports ADODB

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Only the action "WRITEQB" writes anything; any other value closes what was opened and
    ''' returns. straction2 carries the ACH log number that picks the batch.
    ''' </summary>
    Public Sub actionfromvb6ThreeStrings(ByVal straction As String, ByVal straction2 As String, ByVal straction3 As String)

        ' Declared outside the Try so the Catch block can cancel a pending edit and close it; frmP
        ' likewise, so the progress form can be closed after a failure.
        Dim rstQBAudit As New ADODB.Recordset
        Dim frmP As frmProgressBar = Nothing
        Try

            Dim strQBFileName As String
            Dim rstQBCreds As New ADODB.Recordset
            ' One recordset is shared by all four category sections, each opening it and closing
            ' it before the next one starts.
            Dim rstTransaction As New ADODB.Recordset
            ' Holds the next audit number as a Long; appending it to the write-back text forms the
            ' reference, e.g. prefix "ACH-" with 100 gives "ACH-100".
            Dim strAuditNumber As Long
            Dim strWriteBackText As String
            Dim lngACHLog As Long


            ' A newly created Recordset is closed, so this guard only matters if the object is
            ' reused; it prevents opening an already open recordset.
            If rstQBAudit.State <> ADODB.ObjectStateEnum.adStateClosed Then
                If rstQBAudit.EditMode = ADODB.EditModeEnum.adEditInProgress Then
                    rstQBAudit.CancelUpdate()
                End If
                rstQBAudit.Close()
            End If
            rstQBAudit.Open("SELECT * FROM tblCounter2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' tblCounter2 is expected to hold one row. When the table is empty, a blank row is
            ' inserted and the recordset reopened, so the Fields reads below find a current record
            ' instead of sitting at BOF/EOF.
            If rstQBAudit.BOF And rstQBAudit.EOF Then
                rstQBAudit.AddNew()
                rstQBAudit.Update()
                rstQBAudit.Close()
                rstQBAudit.Open("SELECT * FROM tblCounter2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Else
            End If

            If rstQBCreds.State <> ADODB.ObjectStateEnum.adStateClosed Then
                If rstQBCreds.EditMode = ADODB.EditModeEnum.adEditInProgress Then
                    rstQBCreds.CancelUpdate()
                End If
                rstQBCreds.Close()
            End If
            rstQBCreds.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            ' Same bootstrap for the settings table: an empty tblPersistent3 gets a blank row so
            ' its fields can be read.
            If rstQBCreds.BOF And rstQBCreds.EOF Then
                rstQBCreds.AddNew()
                rstQBCreds.Update()
                rstQBCreds.Close()
                rstQBCreds.Open("SELECT * FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Else
            End If

            ' Appending "" turns a DBNull text into an empty string. The boolean fields are
            ' converted directly, so they need real values.
            strWriteBackText = rstQBCreds.Fields("fldPers3Text48").Value & ""
            ' This is the first number handed out in this run.
            strAuditNumber = rstQBAudit.Fields("Audit").Value
            ' The six flags pair up by category: bool19/20 control ref and memo for checks and
            ' bill payments, bool21/22 for received payments, and bool23/24 for sales receipts. A
            ' category runs only when at least one flag of its pair is True.
            Dim blnWriteBackRef As Boolean = rstQBCreds.Fields("fldPers3bool19").Value
            Dim blnWriteBackMemo As Boolean = rstQBCreds.Fields("fldPers3bool20").Value
            Dim blnWriteBackCRRef As Boolean = rstQBCreds.Fields("fldPers3bool21").Value
            Dim blnWriteBackCRMemo As Boolean = rstQBCreds.Fields("fldPers3bool22").Value
            Dim blnWriteBackSRRef As Boolean = rstQBCreds.Fields("fldPers3bool23").Value
            Dim blnWriteBackSRMemo As Boolean = rstQBCreds.Fields("fldPers3bool24").Value
            ' The settings are now copied into locals, so the settings recordset is closed before
            ' the long-running work.
            rstQBCreds.Close()


            ' TryParse yields 0 when straction2 is not a number, and negatives are forced to 0
            ' here. The batch filter is therefore a non-negative whole number; for example, "abc"
            ' and "-5" both select ACH_Log = 0.
            If Long.TryParse(straction2, lngACHLog) Then
                If lngACHLog > 0 Then
                Else
                    lngACHLog = 0
                End If
            End If

            ' Connection string passed to each ledger object; it only names the application asking
            ' for access.
            strQBFileName = "ApplicationName= ""Ledger Bridge"""
            Cursor.Current = Cursors.WaitCursor

            Dim counterbook As Integer = 0
            Dim lngCountChecks As Integer = 0
            Dim lngCountBillPmts As Integer = 0
            Dim lngCountPayments As Integer = 0
            Dim lngCountSalesReceipts As Integer = 0
            Dim qbTotalCounter As Integer = 0

            ' Counts the rows of each category on whichever connection intDatabase selects. Any
            ' other intDatabase value leaves every count at 0, which ends the method below. The
            ' counts include categories whose flags are off, so the progress bar reaches its
            ' maximum only when all four sections run.
            Select Case intDatabase
                Case 1
                    commandbrd.Connection = cnnhomebrd
                    ' Checks match either spelling, 'Check' or 'Cheque'. The SELECT used later for
                    ' processing repeats the same filter, so the count and the rows agree.
                    commandbrd.CommandText = "Select count(*) FROM tblMasterboth WHERE (ACH_Log = " & lngACHLog & " And Text8 = 'Check') OR (ACH_Log = " & lngACHLog & " And Text8 = 'Cheque')"
                    lngCountChecks = commandbrd.ExecuteScalar

                    commandbrd.CommandText = "SELECT count(*) FROM tblMasterboth WHERE (ACH_Log = " & lngACHLog & " AND Text8 = 'Bill Pmt -Check') OR (ACH_Log = " & lngACHLog & " AND Text8 = 'Bill Pmt -Cheque')"
                    lngCountBillPmts = commandbrd.ExecuteScalar

                    commandbrd.CommandText = "SELECT count(*) FROM tblMasterboth WHERE ACH_Log = " & lngACHLog & " AND Text8 = 'Payment'"
                    lngCountPayments = commandbrd.ExecuteScalar

                    commandbrd.CommandText = "SELECT count(*) FROM tblMasterboth WHERE ACH_Log = " & lngACHLog & " AND Text8 = 'Sales Receipt'"
                    lngCountSalesReceipts = commandbrd.ExecuteScalar

                    ' ExecuteScalar returns an Object that is implicitly converted; the sum
                    ' becomes the progress bar's maximum.
                    qbTotalCounter = lngCountChecks + lngCountBillPmts + lngCountPayments + lngCountSalesReceipts
                Case 2

                    ' command2 is shared, so its CommandType is set to Text before each query it
                    ' runs here.
                    command2.CommandType = CommandType.Text
                    command2.Connection = cnnhome
                    command2.CommandText = "Select count(*) FROM tblMasterboth WHERE (ACH_Log = " & lngACHLog & " And Text8 = 'Check') OR (ACH_Log = " & lngACHLog & " And Text8 = 'Cheque')"
                    lngCountChecks = command2.ExecuteScalar

                    command2.CommandType = CommandType.Text
                    command2.CommandText = "SELECT count(*) FROM tblMasterboth WHERE (ACH_Log = " & lngACHLog & " AND Text8 = 'Bill Pmt -Check') OR (ACH_Log = " & lngACHLog & " AND Text8 = 'Bill Pmt -Cheque')"
                    lngCountBillPmts = command2.ExecuteScalar

                    command2.CommandType = CommandType.Text
                    command2.CommandText = "SELECT count(*) FROM tblMasterboth WHERE ACH_Log = " & lngACHLog & " AND Text8 = 'Payment'"
                    lngCountPayments = command2.ExecuteScalar

                    command2.CommandType = CommandType.Text
                    command2.CommandText = "SELECT count(*) FROM tblMasterboth WHERE ACH_Log = " & lngACHLog & " AND Text8 = 'Sales Receipt'"
                    lngCountSalesReceipts = command2.ExecuteScalar

                    qbTotalCounter = lngCountChecks + lngCountBillPmts + lngCountPayments + lngCountSalesReceipts

            End Select

            ' Nothing in the batch: the audit recordset is closed and the method leaves before any
            ' form is shown.
            If qbTotalCounter = 0 Then
                rstQBAudit.Close()
                Exit Sub
            End If

            ' The progress form stays on top and advances by one for every row visited, including
            ' rows skipped for lacking a transaction ID.
            frmP = New frmProgressBar()
            frmP.TopMost = True
            frmP.UltraProgressBar1.Maximum = qbTotalCounter
            frmP.UltraProgressBar1.Value = 0
            frmP.Show()

            Dim tempErrorAppend As String
            Dim tempErrorString As String
            Select Case straction
                Case "WRITEQB"
                    Dim strTransNo As String

                    strTransNo = ""
                    tempErrorAppend = ""
                    tempErrorString = ""

                    ' Always True here, so every processed row gets Text21 set and its recordset
                    ' row updated.
                    Dim blnWriteBackWriteBackToDB As Boolean = True
                    Dim blnWriteBackInvNumberAsMemoForNameFlag As Boolean = False
                    ' When intcustomcode is 734, the write-back text is used as is, without the
                    ' audit number, so every row in the batch gets the same text. Audit numbers
                    ' are still used up per row.
                    If intcustomcode = 734 Then
                        blnWriteBackInvNumberAsMemoForNameFlag = True
                    End If
                    '************************************
                    'INSERT CHECKS TO QUICKBOOKS
                    '************************************
                    Dim qb As New IxraRa.ZenviRio.Check
                    ' The empty Then branch means the check section is skipped unless ref or memo
                    ' write-back is enabled.
                    If Not blnWriteBackRef And Not blnWriteBackMemo Then
                    Else
                        qb.QBConnectionString = strQBFileName
                        ' Config("GetHighestVersion") asks the ledger component for the highest
                        ' request version it supports and uses that for this connection.
                        qb.QBXMLVersion = qb.Config("GetHighestVersion")
                        strSQL = "Select * FROM tblMasterboth WHERE (ACH_Log = " & lngACHLog & " And Text8 = 'Check') OR (ACH_Log = " & lngACHLog & " And Text8 = 'Cheque')"
                        rstTransaction.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                        ' MoveFirst is only called on a non-empty recordset. On an empty one the
                        ' loop below does not run, though the ledger connection is still opened
                        ' and closed.
                        If rstTransaction.BOF And rstTransaction.EOF Then
                        Else
                            rstTransaction.MoveFirst()
                        End If
                        qb.OpenQBConnection()
                        Do While Not rstTransaction.EOF
                            ' Text12 holds the transaction ID used by Get. Rows with a null or
                            ' empty ID jump past the ledger and Text21 edits.
                            If IsDBNull(rstTransaction.Fields("Text12").Value) Then
                                GoTo SkipCheck
                            End If
                            If Len(rstTransaction.Fields("Text12").Value) < 1 Then
                                GoTo SkipCheck
                            End If
                            ' Reset clears whatever the previous row loaded, then Get loads the
                            ' existing transaction by ID, so Update changes only the fields set
                            ' below.
                            qb.Reset()
                            qb.Get(rstTransaction.Fields("Text12").Value)
                            ' Checks and bill payments are marked as not to be printed; received
                            ' payments and sales receipts keep that setting as loaded.
                            qb.IsToBePrinted = False

                            If blnWriteBackInvNumberAsMemoForNameFlag Then
                                If blnWriteBackRef Then
                                    qb.RefNumber = strWriteBackText
                                End If
                                If blnWriteBackMemo Then
                                    qb.Memo = strWriteBackText
                                End If
                                If blnWriteBackWriteBackToDB Then
                                    rstTransaction.Fields("Text21").Value = strWriteBackText
                                End If
                            Else
                                ' Default numbering gives each row the text plus its own audit
                                ' number. With Audit = 100 and three checks, the refs are ACH-100,
                                ' ACH-101 and ACH-102.
                                If blnWriteBackRef Then
                                    qb.RefNumber = strWriteBackText & strAuditNumber
                                End If
                                If blnWriteBackMemo Then
                                    qb.Memo = strWriteBackText & strAuditNumber
                                End If
                                If blnWriteBackWriteBackToDB Then
                                    rstTransaction.Fields("Text21").Value = strWriteBackText & strAuditNumber
                                End If
                            End If
' Every row reaches this label, skipped or not. The number just used is saved to tblCounter2
' before it is incremented, so the stored counter already covers this reference even if the ledger
' update below throws.
SkipCheck:
                            rstQBAudit.Fields("Audit").Value = strAuditNumber
                            rstQBAudit.Update()
                            strAuditNumber += 1
                            counterbook = counterbook + 1
                            frmP.UltraProgressBar1.Value = counterbook
                            ' The ID test is repeated because skipped rows also pass through this
                            ' label; only rows loaded by Get are sent back with Update. A failure
                            ' here is not caught locally and ends the whole run through the outer
                            ' Catch.
                            If Not IsDBNull(rstTransaction.Fields("Text12").Value) AndAlso Len(rstTransaction.Fields("Text12").Value) > 0 Then
                                qb.Update()
                            End If
                            If blnWriteBackWriteBackToDB Then
                                ' Saves the Text21 value set above for this row.
                                rstTransaction.Update()
                            End If
                            rstTransaction.MoveNext()
                        Loop
                        ' The next section reopens rstTransaction, so it must be closed here
                        ' first.
                        rstTransaction.Close()
                        qb.CloseQBConnection()
                    End If

                    '************************************
                    'BILL PAYMENTS - CHECK
                    '************************************
                    Dim qbBills As New IxraRa.ZenviRio.Billpayment

                    If Not blnWriteBackRef And Not blnWriteBackMemo Then
                    Else
                        qbBills.QBConnectionString = strQBFileName
                        qbBills.QBXMLVersion = qbBills.Config("GetHighestVersion")
                        ' For intcustomcode 5494 to 5498, the detected version is replaced with a
                        ' fixed one. A message box shows the version before the change and another
                        ' shows it after.
                        If intcustomcode = 5494 Then
                            MsgBox("Before " & qbBills.QBXMLVersion)
                            qbBills.QBXMLVersion = "12.0"
                            MsgBox("After " & qbBills.QBXMLVersion)
                        End If
                        If intcustomcode = 5495 Then
                            MsgBox("Before " & qbBills.QBXMLVersion)
                            qbBills.QBXMLVersion = "13.0"
                            MsgBox("After " & qbBills.QBXMLVersion)
                        End If
                        If intcustomcode = 5496 Then
                            MsgBox("Before " & qbBills.QBXMLVersion)
                            qbBills.QBXMLVersion = "14.0"
                            MsgBox("After " & qbBills.QBXMLVersion)
                        End If
                        If intcustomcode = 5497 Then
                            MsgBox("Before " & qbBills.QBXMLVersion)
                            qbBills.QBXMLVersion = "15.0"
                            MsgBox("After " & qbBills.QBXMLVersion)
                        End If
                        If intcustomcode = 5498 Then
                            MsgBox("Before " & qbBills.QBXMLVersion)
                            qbBills.QBXMLVersion = "16.0"
                            MsgBox("After " & qbBills.QBXMLVersion)
                        End If

                        ' Bill payments match both 'Bill Pmt -Check' and 'Bill Pmt -Cheque'.
                        strSQL = "SELECT * FROM tblMasterboth WHERE (ACH_Log = " & lngACHLog & " AND Text8 = 'Bill Pmt -Check') OR (ACH_Log = " & lngACHLog & " AND Text8 = 'Bill Pmt -Cheque')"
                        rstTransaction.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                        If rstTransaction.BOF And rstTransaction.EOF Then
                        Else
                            rstTransaction.MoveFirst()
                        End If
                        qbBills.OpenQBConnection()
                        Do While Not rstTransaction.EOF
                            If IsDBNull(rstTransaction.Fields("Text12").Value) Then
                                GoTo SkipBillPayment
                            End If
                            If Len(rstTransaction.Fields("Text12").Value) < 1 Then
                                GoTo SkipBillPayment
                            End If
                            ' Same load-then-modify pattern as the check section, keyed by Text12.
                            qbBills.Reset()
                            qbBills.Get(rstTransaction.Fields("Text12").Value)
                            qbBills.IsToBePrinted = False

                            If blnWriteBackInvNumberAsMemoForNameFlag Then
                                If blnWriteBackRef Then
                                    qbBills.RefNumber = strWriteBackText
                                End If
                                If blnWriteBackMemo Then
                                    qbBills.Memo = strWriteBackText
                                End If
                                If blnWriteBackWriteBackToDB Then
                                    rstTransaction.Fields("Text21").Value = strWriteBackText
                                    ' strTransNo remembers the reference attempted for this row,
                                    ' so a failed Update can be reported with it.
                                    strTransNo = strWriteBackText
                                End If
                            Else
                                If blnWriteBackRef Then
                                    qbBills.RefNumber = strWriteBackText & strAuditNumber
                                End If
                                If blnWriteBackMemo Then
                                    qbBills.Memo = strWriteBackText & strAuditNumber
                                End If
                                If blnWriteBackWriteBackToDB Then
                                    rstTransaction.Fields("Text21").Value = strWriteBackText & strAuditNumber
                                    strTransNo = strWriteBackText & strAuditNumber
                                End If
                            End If

SkipBillPayment:
                            rstQBAudit.Fields("Audit").Value = strAuditNumber
                            rstQBAudit.Update()
                            strAuditNumber += 1
                            counterbook = counterbook + 1
                            frmP.UltraProgressBar1.Value = counterbook
                            ' Unlike the other sections, a failed bill-payment update is caught
                            ' per row and the loop goes on. A line with Description, Amount, Date,
                            ' CheckNumber and the attempted reference is prepended to
                            ' tempErrorString, so the newest failure comes first. Text21 is still
                            ' saved for that row.
                            Try
                                If Not IsDBNull(rstTransaction.Fields("Text12").Value) AndAlso Len(rstTransaction.Fields("Text12").Value) > 0 Then
                                    qbBills.Update()
                                End If
                            Catch ex As Exception
                                tempErrorAppend = ""
                                tempErrorAppend = rstTransaction.Fields("Description").Value & ", " & rstTransaction.Fields("Amount").Value & ", " & rstTransaction.Fields("Date").Value & ", " & rstTransaction.Fields("CheckNumber").Value & ", Attempted:" & strTransNo
                                tempErrorString = tempErrorAppend & vbNewLine & tempErrorString
                            End Try
                            If blnWriteBackWriteBackToDB Then
                                rstTransaction.Update()
                            End If
                            rstTransaction.MoveNext()
                        Loop
                        rstTransaction.Close()
                        qbBills.CloseQBConnection()
                    End If

                    '************************************
                    'INSERT RECEIVE PAYMENTS TO QUICKBOOKS
                    '************************************
                    Dim qbCredits As New IxraRa.ZenviRio.Receivepayment
                    ' Received payments use their own pair of flags, bool21/22, and match Text8 =
                    ' 'Payment'.
                    If Not blnWriteBackCRRef And Not blnWriteBackCRMemo Then
                    Else
                        qbCredits.QBConnectionString = strQBFileName
                        qbCredits.QBXMLVersion = qbCredits.Config("GetHighestVersion")
                        strSQL = "SELECT * FROM tblMasterboth WHERE ACH_Log = " & lngACHLog & " AND Text8 = 'Payment'"
                        rstTransaction.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                        If rstTransaction.BOF And rstTransaction.EOF Then
                        Else
                            rstTransaction.MoveFirst()
                        End If
                        qbCredits.OpenQBConnection()
                        Do While Not rstTransaction.EOF
                            If IsDBNull(rstTransaction.Fields("Text12").Value) Then
                                GoTo SkipReceive
                            End If
                            If Len(rstTransaction.Fields("Text12").Value) < 1 Then
                                GoTo SkipReceive
                            End If
                            qbCredits.Reset()
                            ' No IsToBePrinted value is set for this type.
                            qbCredits.Get(rstTransaction.Fields("Text12").Value)

                            If blnWriteBackInvNumberAsMemoForNameFlag Then
                                If blnWriteBackCRRef Then
                                    qbCredits.RefNumber = strWriteBackText
                                End If
                                If blnWriteBackCRMemo Then
                                    qbCredits.Memo = strWriteBackText
                                End If
                                If blnWriteBackWriteBackToDB Then
                                    rstTransaction.Fields("Text21").Value = strWriteBackText
                                End If
                            Else
                                If blnWriteBackCRRef Then
                                    qbCredits.RefNumber = strWriteBackText & strAuditNumber
                                End If
                                If blnWriteBackCRMemo Then
                                    qbCredits.Memo = strWriteBackText & strAuditNumber
                                End If
                                If blnWriteBackWriteBackToDB Then
                                    rstTransaction.Fields("Text21").Value = strWriteBackText & strAuditNumber
                                End If
                            End If
SkipReceive:
                            ' Same bookkeeping as the other sections: the audit number is saved,
                            ' then incremented, then the progress bar advances.
                            rstQBAudit.Fields("Audit").Value = strAuditNumber
                            rstQBAudit.Update()
                            strAuditNumber += 1
                            counterbook = counterbook + 1
                            frmP.UltraProgressBar1.Value = counterbook
                            If Not IsDBNull(rstTransaction.Fields("Text12").Value) AndAlso Len(rstTransaction.Fields("Text12").Value) > 0 Then
                                qbCredits.Update()
                            End If
                            If blnWriteBackWriteBackToDB Then
                                rstTransaction.Update()
                            End If
                            rstTransaction.MoveNext()
                        Loop
                        rstTransaction.Close()
                        qbCredits.CloseQBConnection()
                    End If

                    '************************************
                    'SALES RECEIPTS
                    '************************************
                    Dim qbSalesReceipt As New IxraRa.ZenviRio.Salesreceipt
                    ' Sales receipts use flags bool23/24 and match Text8 = 'Sales Receipt'.
                    If Not blnWriteBackSRRef And Not blnWriteBackSRMemo Then
                    Else
                        qbSalesReceipt.QBConnectionString = strQBFileName
                        qbSalesReceipt.QBXMLVersion = qbSalesReceipt.Config("GetHighestVersion")


                        strSQL = "SELECT * FROM tblMasterboth WHERE ACH_Log = " & lngACHLog & " AND Text8 = 'Sales Receipt'"
                        rstTransaction.Open(strSQL, cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                        If rstTransaction.BOF And rstTransaction.EOF Then
                        Else
                            rstTransaction.MoveFirst()
                        End If
                        qbSalesReceipt.OpenQBConnection()
                        Do While Not rstTransaction.EOF
                            If IsDBNull(rstTransaction.Fields("Text12").Value) Then
                                GoTo SkipSalesReceipt
                            End If
                            If Len(rstTransaction.Fields("Text12").Value) < 1 Then
                                GoTo SkipSalesReceipt
                            End If
                            qbSalesReceipt.Reset()
                            qbSalesReceipt.Get(rstTransaction.Fields("Text12").Value)

                            If blnWriteBackInvNumberAsMemoForNameFlag Then
                                If blnWriteBackSRRef Then
                                    qbSalesReceipt.RefNumber = strWriteBackText
                                End If
                                If blnWriteBackSRMemo Then
                                    qbSalesReceipt.Memo = strWriteBackText
                                End If
                                If blnWriteBackWriteBackToDB Then
                                    rstTransaction.Fields("Text21").Value = strWriteBackText
                                End If
                            Else
                                If blnWriteBackSRRef Then
                                    qbSalesReceipt.RefNumber = strWriteBackText & strAuditNumber
                                End If
                                If blnWriteBackSRMemo Then
                                    qbSalesReceipt.Memo = strWriteBackText & strAuditNumber
                                End If
                                If blnWriteBackWriteBackToDB Then
                                    rstTransaction.Fields("Text21").Value = strWriteBackText & strAuditNumber
                                End If
                            End If
SkipSalesReceipt:
                            rstQBAudit.Fields("Audit").Value = strAuditNumber
                            rstQBAudit.Update()
                            strAuditNumber += 1
                            counterbook = counterbook + 1
                            frmP.UltraProgressBar1.Value = counterbook
                            If Not IsDBNull(rstTransaction.Fields("Text12").Value) AndAlso Len(rstTransaction.Fields("Text12").Value) > 0 Then
                                qbSalesReceipt.Update()
                            End If
                            If blnWriteBackWriteBackToDB Then
                                rstTransaction.Update()
                            End If
                            rstTransaction.MoveNext()
                        Loop
                        rstTransaction.Close()
                        qbSalesReceipt.CloseQBConnection()
                    End If

                    ' Stores the next unused number. After rows numbered 100 to 102 the counter
                    ' holds 103, and the next run continues from there. If every category was
                    ' skipped, the starting value is written back unchanged.
                    rstQBAudit.Fields("Audit").Value = strAuditNumber
                    rstQBAudit.Update()
                    rstQBAudit.Close()
                    ' The cursor is restored and the progress form closed before any report is
                    ' written.
                    Cursor.Current = Cursors.Default
                    frmP.Close()
                    ' An empty error list means no bill-payment update failed; otherwise a report
                    ' is produced.
                    If Len(tempErrorString) < 1 Then
                    Else
                        Dim objWriter As StreamWriter
                        Dim strMsgBox As String
                        Dim strToday As String
                        Dim strNow As String
                        Dim strFileName As String
                        strMsgBox = "The following transactions have not been marked as paid within QuickBooks." & vbNewLine & vbNewLine & "Please go into QuickBooks and mark as paid, otherwise, you or a colleague may inadvertently print a check and make a duplicate payment." & vbNewLine & vbNewLine & "Note: If no bill payments were written back, please remember that the Writeback feature is not compatible with QuickBooks multicurrency for bill payments." & vbNewLine & "If only select vendors are listed below, please perform maintenance on the qbw file and/or start new vendor profile(s)."
                        ' The file name carries the run's date and time as yyyyMMdd_HHmmss, so
                        ' each run gets its own report under the Reports folder of
                        ' globalstrdefaultdirVB. False makes StreamWriter overwrite rather than
                        ' append.
                        strToday = Format(Date.Today, "yyyyMMdd")
                        strNow = Format(Date.Now, "HHmmss")
                        strFileName = globalstrdefaultdirVB & "Reports\Write_Back_Errors_" & strToday & "_" & strNow & ".txt"
                        objWriter = New StreamWriter(strFileName, False)
                        objWriter.Write(strMsgBox)
                        objWriter.WriteLine()
                        objWriter.Write(tempErrorString)
                        objWriter.WriteLine()
                        objWriter.Close()
                        ' Opens the report with the program associated with .txt files.
                        Process.Start(strFileName)
                    End If
                    ' Exit Sub skips the Case Else cleanup; everything opened in this branch is
                    ' already closed.
                    Exit Sub

                ' Any action other than "WRITEQB" writes nothing; it only closes the audit
                ' recordset and the progress form.
                Case Else
                    rstQBAudit.Close()
                    frmP.Close()

            End Select

        Catch ex As Exception
            ' Any exception in the method lands here, including a failed check, payment or
            ' sales-receipt update, and stops all remaining rows. Rows already handled keep their
            ' Text21 values and their used audit numbers.
            Cursor.Current = Cursors.Default
            If frmP IsNot Nothing AndAlso Not frmP.IsDisposed Then
                frmP.Close()
            End If
            ' A pending edit on the counter row is cancelled before closing, so Close is not left
            ' facing an unsaved change.
            If rstQBAudit.State <> ADODB.ObjectStateEnum.adStateClosed Then
                If rstQBAudit.EditMode = ADODB.EditModeEnum.adEditInProgress Then
                    rstQBAudit.CancelUpdate()
                End If
                rstQBAudit.Close()
            End If
            ' The message names this procedure and shows the VB Err description and number,
            ' wrapped in the global prefix and suffix strings.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.actionfromvb6ThreeStrings " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

End Class
