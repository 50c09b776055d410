' Reconciles flagged rows of tblHoldingGLIntegration against accounting transactions and fills
' each row's amount from the transaction found by its reference number. The routine first clears
' Reason5_Invalid on every row, then sets it again on rows that pass a filter chosen by
' straction2, and counts them. If none are flagged, it returns before any window opens. It then
' makes four passes, one per Text8 transaction type; each pass opens its own lookup object and
' connection, looks up each flagged row's Text12, and writes the amount back with the flag
' cleared.
Imports ADODB
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports DevComponents.DotNetBar
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SqlClient
Imports System.Threading
Imports Microsoft.InteropFormTools
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports System.Math
Imports System.Data.SqlTypes
Imports Microsoft.Win32
Imports nsoftware.IPWorks
Imports nsoftware.IPWorksSSH
Imports nsoftware.IPWorksZip
Imports DevComponents.DotNetBar.Controls
Imports System.Data.OleDb
Imports IxraRa.ZenviRio
Imports IxraRa.ZenviRio.Errors
Imports System.ComponentModel
Imports System.Data.CData.QuickBooksOnline

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Relies on shared state declared outside this body: strSQL is rebuilt for each statement,
    ''' intDatabase picks the SQL dialect, and cnnhomeADODB is the connection every command and
    ''' recordset uses, so it must already be open. Any exception, including a rethrown lookup
    ''' failure, ends in the message box at the bottom instead of reaching the caller.
    ''' </summary>
    Public Sub actionfromvb6MultiCurrency(straction As String, straction2 As String, straction3 As String, straction4 As String)

        Try
            Dim rst1 As New ADODB.Recordset
            Dim rst12 As New ADODB.Recordset
            Dim rst11 As New ADODB.Recordset
            If rst11.State <> ADODB.ObjectStateEnum.adStateClosed Then
                If rst11.EditMode = ADODB.EditModeEnum.adEditInProgress Then
                    rst11.CancelUpdate()
                End If
                rst11.Close()
            End If
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            Dim cmdinsert9 As New ADODB.Command
            ' Step one clears the flag on every row, so only rows picked by the filter below carry
            ' it into the passes.
            strSQL = "UPDATE tblHoldingGLIntegration Set Reason5_Invalid = False"

            ' Access takes True and False as written. For SQL Server (case 2), the whole statement
            ' is lowercased and the words are replaced by 1 and 0, so this one runs as "update
            ' tblholdingglintegration set reason5_invalid = 0". Any other intDatabase value runs
            ' the text unchanged, and every later statement repeats this conversion.
            Select Case intDatabase
                Case 1 ' Access
                Case 2 ' SQL
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    strSQL = Replace(LCase(strSQL), "true", 1)
                Case Else

            End Select

            ' Each statement gets a fresh named Command bound to the shared connection, and
            ' Execute runs it without returning rows.
            cmdinsert9 = New ADODB.Command
            With cmdinsert9
                .Name = "MCUnmarkAll"
                .ActiveConnection = cnnhomeADODB
                .CommandText = strSQL
                .Execute()
            End With
            cmdinsert9.ActiveConnection = Nothing

            ' Step two sets the flag again, but only on rows the chosen filter accepts.
            strSQL = "UPDATE tblHoldingGLIntegration Set Reason5_Invalid = True"
            ' Every listed filter requires a non-empty Description, and since LEN of a NULL is
            ' NULL, rows with no description are excluded too. Several codes share a filter: 1 and
            ' 7, 2 and 8, 5 and 9, 11 and 13, while 6, 10, 12 and 14 check only the description. A
            ' code outside "1" to "16" adds no WHERE clause, so every row is flagged, empty
            ' descriptions included.
            Select Case straction2
                Case "1"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND PriorInvalid = False AND CheckInvalid = False AND BAIInvalid = False"
                Case "2"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND PriorInvalid = False AND CheckInvalid = False"
                Case "3"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND PriorInvalid = False AND CheckInvalid = False AND NotOnFile_Invalid = False AND BAIInvalid = False"
                Case "4"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND PriorInvalid = False AND CheckInvalid = False AND NotOnFile_Invalid = False"
                Case "5"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND BAIInvalid = False"
                Case "6"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0)"
                Case "7"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND PriorInvalid = False AND CheckInvalid = False AND BAIInvalid = False"
                Case "8"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND PriorInvalid = False AND CheckInvalid = False"
                Case "9"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND BAIInvalid = False"
                Case "10"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0)"
                Case "11"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND PriorInvalid = False"
                Case "12"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0)"
                Case "13"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND PriorInvalid = False"
                Case "14"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0)"
                Case "15"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND NotOnFile_Invalid = False AND PriorInvalid = False"
                Case "16"
                    strSQL = strSQL + " WHERE (LEN(Description) > 0) AND NotOnFile_Invalid = False "
                Case Else

            End Select

            Select Case intDatabase
                Case 1 ' Access
                Case 2 ' SQL
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    strSQL = Replace(LCase(strSQL), "true", 1)
                Case Else

            End Select

            cmdinsert9 = New ADODB.Command

            With cmdinsert9
                .Name = "MCMarkSelected"
                .ActiveConnection = cnnhomeADODB
                .CommandText = strSQL
                .Execute()
            End With
            cmdinsert9.ActiveConnection = Nothing

            ' The number of flagged rows sets the progress bar's maximum. For example, 40 flagged
            ' rows give a maximum of 40, but only rows of the four handled Text8 types are visited
            ' below, so the bar can stop short of full.
            strSQL = "Select COUNT(tblHoldingGLIntegration.SourceSeq) AS CountofRecords From tblHoldingGLIntegration Where Reason5_Invalid = True"
            Select Case intDatabase
                Case 1 ' Access
                Case 2 ' SQL
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    strSQL = Replace(LCase(strSQL), "true", 1)
                Case Else

            End Select

            rst1.Open(strSQL, cnnhomeADODB, CursorTypeEnum.adOpenKeyset,
                      LockTypeEnum.adLockOptimistic)

            Dim iCount As Integer
            iCount = rst1.Fields("CountofRecords").Value
            rst1.Close()
            ' With nothing flagged, the routine returns before the progress window is created.
            If iCount = 0 Then Exit Sub

            Dim intcountA As Integer
            ' One progress window spans all four passes. intcountA is never reset between them, so
            ' it keeps rising across types; it cannot pass the flagged count because each pass
            ' visits only flagged rows of a Text8 value no other pass uses.
            Dim frmProgressBarB As New frmProgressBarB
            Dim intVariable As Integer
            frmProgressBarB.TopMost = True
            intVariable = iCount
            frmProgressBarB.UltraProgressBar1.Maximum = iCount
            frmProgressBarB.UltraProgressBar1.Value = 0
            frmProgressBarB.Show()

            Dim strConnectionString As String
            ' The connection string holds only an application name wrapped in double quotes via
            ' Chr(34), and the same string is given to all four lookup objects.
            strConnectionString = "ApplicationName= " & Chr(34) & "Ledger Bridge" & Chr(34)

            Dim iValue As Integer
            ' straction4 picks the amount mode: 1 takes the transaction amount and 2 the
            ' home-currency amount, and text that does not parse as an integer falls back to 1. A
            ' number other than 1 or 2 leaves MyAmount empty in every pass, and that empty value
            ' is still written and the flag still cleared.
            If Int32.TryParse(straction4, iValue) Then
                iValue = iValue
            Else
                iValue = 1
            End If

            ' Pass one covers checks under both spellings. Because the SQL Server path lowercases
            ' the whole statement, the quoted literals are sent as 'check' and 'cheque'.
            strSQL = "Select * FROM tblHoldingGLIntegration WHERE (Reason5_Invalid = True And Text8 = 'Check') OR (Reason5_Invalid = True And Text8 = 'Cheque')"

            Select Case intDatabase
                Case 1 ' Access
                Case 2 ' SQL
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    strSQL = Replace(LCase(strSQL), "true", 1)
                Case Else

            End Select

            ' A keyset cursor with optimistic locking lets each row's fields be assigned and then
            ' written back with Update while the loop walks the set.
            rst12.Open(strSQL, cnnhomeADODB,
                       ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            ' BOF and EOF both true means no rows, so the lookup object is created and its
            ' connection opened only when there is work to do.
            If rst12.BOF And rst12.EOF Then
            Else
                Dim Check As Check
                rst12.MoveFirst()

                Check = New IxraRa.ZenviRio.Check
                Check.QBConnectionString = strConnectionString
                ' The version is set from the object's own Config call before its connection is
                ' opened.
                Check.QBXMLVersion = Check.Config("GetHighestVersion")

                Check.OpenQBConnection()

                ' One connection stays open for the whole pass and is closed after the loop, not
                ' once per row.
                Do While Not rst12.EOF

                    'Look up transaction by ref#
                    If rst12.Fields("Text12").Value Is System.DBNull.Value Then
                    Else
                        ' A NULL or empty reference number skips the lookup, leaving the row
                        ' flagged and its amount unchanged, though the progress counter still
                        ' advances.
                        If Len(rst12.Fields("Text12").Value) < 1 Then
                        Else
                            'Get a txn by a specific RefNumber. This loads
                            'the entity's Properties with values from the 
                            'corresponding QuickBooks object. 
                            Check.Reset()

                            ' A failed lookup closes this pass's connection, the recordset and the
                            ' progress window, then rethrows, so the remaining rows and passes are
                            ' abandoned and the outer handler shows the error. Rows already
                            ' updated keep their new amounts, because each Update is written as it
                            ' happens.
                            Try
                                Check.Get(rst12.Fields("Text12").Value)
                            Catch
                                Check.CloseQBConnection()
                                rst12.Close()
                                frmProgressBarB.Close()
                                Throw
                            End Try

                            Dim MyAmount As String
                            MyAmount = ""
                            ' Mode 1 uses the transaction's own Amount; mode 2 reads
                            ' AmountInHomeCurrency through Config.
                            Select Case iValue
                                Case 1
                                    MyAmount = Check.Amount
                                Case 2
                                    MyAmount = Check.Config("AmountInHomeCurrency")
                                Case Else

                            End Select

                            ' Checks write their amount to Credit, as bill payments do, while
                            ' payments and sales receipts below write to Debit.
                            rst12.Fields("Credit").Value = MyAmount
                            rst12.Fields("Reason5_Invalid").Value = False
                            rst12.Update()
                        End If
                    End If

                    intcountA = intcountA + 1
                    frmProgressBarB.UltraProgressBar1.Value = intcountA
                    rst12.MoveNext()
                Loop

                ' The connection is closed here only after a normal end of the loop; the failure
                ' path closes it itself before rethrowing.
                Check.CloseQBConnection()

            End If
            ' rst12 is reused for all four passes, so it is closed after each one and reopened
            ' with the next query.
            rst12.Close()

            ' Pass two repeats pass one for bill payments made by check, again under both
            ' spellings, with its own BillPayment object and connection.
            strSQL = "Select * FROM tblHoldingGLIntegration WHERE (Reason5_Invalid = True And Text8 = 'Bill Pmt -Check') OR (Reason5_Invalid = True And Text8 = 'Bill Pmt -Cheque')"
            Select Case intDatabase
                Case 1 ' Access
                Case 2 ' SQL
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    strSQL = Replace(LCase(strSQL), "true", 1)
                Case Else

            End Select

            rst12.Open(strSQL, cnnhomeADODB,
                       ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If rst12.BOF And rst12.EOF Then
            Else
                Dim BillPayment As BillPayment
                rst12.MoveFirst()

                BillPayment = New IxraRa.ZenviRio.BillPayment
                BillPayment.QBConnectionString = strConnectionString
                BillPayment.QBXMLVersion = BillPayment.Config("GetHighestVersion")

                BillPayment.OpenQBConnection()

                Do While Not rst12.EOF

                    'Look up transaction by ref#
                    If rst12.Fields("Text12").Value Is System.DBNull.Value Then
                    Else
                        If Len(rst12.Fields("Text12").Value) < 1 Then
                        Else
                            'Get a txn by a specific RefNumber. This loads
                            'the entity's Properties with values from the 
                            'corresponding QuickBooks object. 
                            BillPayment.Reset()

                            Try
                                BillPayment.Get(rst12.Fields("Text12").Value)
                            Catch
                                BillPayment.CloseQBConnection()
                                rst12.Close()
                                frmProgressBarB.Close()
                                Throw
                            End Try

                            Dim MyAmount As String
                            MyAmount = ""
                            Select Case iValue
                                Case 1
                                    MyAmount = BillPayment.Amount
                                Case 2

                                    MyAmount = BillPayment.Config("AmountInHomeCurrency")
                                Case Else

                            End Select

                            rst12.Fields("Credit").Value = MyAmount
                            rst12.Fields("Reason5_Invalid").Value = False
                            rst12.Update()
                        End If
                    End If

                    intcountA = intcountA + 1
                    frmProgressBarB.UltraProgressBar1.Value = intcountA
                    rst12.MoveNext()
                Loop

                BillPayment.CloseQBConnection()

            End If

            rst12.Close()

            'Payment
            strSQL = "Select * FROM tblHoldingGLIntegration WHERE (Reason5_Invalid = True And Text8 = 'Payment')"
            Select Case intDatabase
                Case 1 ' Access
                Case 2 ' SQL
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    strSQL = Replace(LCase(strSQL), "true", 1)
                Case Else

            End Select

            rst12.Open(strSQL, cnnhomeADODB,
                       ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            If rst12.BOF And rst12.EOF Then
            Else

                ' For received payments, mode 2 computes the home amount from Amount and the
                ' ExchangeRate config value instead of reading a home-currency field.
                Dim Receivepayment As Receivepayment
                rst12.MoveFirst()

                Receivepayment = New IxraRa.ZenviRio.Receivepayment
                Receivepayment.QBConnectionString = strConnectionString
                Receivepayment.QBXMLVersion = Receivepayment.Config("GetHighestVersion")

                Receivepayment.OpenQBConnection()

                Do While Not rst12.EOF

                    'Look up transaction by ref#
                    If rst12.Fields("Text12").Value Is System.DBNull.Value Then
                    Else
                        If Len(rst12.Fields("Text12").Value) < 1 Then
                        Else
                            'Get a txn by a specific RefNumber. This loads
                            'the entity's Properties with values from the 
                            'corresponding QuickBooks object. 
                            Receivepayment.Reset()

                            Try
                                Receivepayment.Get(rst12.Fields("Text12").Value)
                            Catch
                                Receivepayment.CloseQBConnection()
                                rst12.Close()
                                frmProgressBarB.Close()
                                Throw
                            End Try

                            Dim MyAmount As String
                            MyAmount = ""
                            ' bRateValid is set to True again for each row, so a bad rate on one
                            ' row never blocks the next; mode 1 and the other numbers never change
                            ' it.
                            Dim bRateValid As Boolean = True
                            Select Case iValue
                                Case 1
                                    MyAmount = Receivepayment.Amount
                                Case 2
                                    Dim dValueB As Double
                                    Dim dValueB2 As Double
                                    Dim strValueB As String
                                    Dim strValueB2 As String
                                    strValueB = Receivepayment.Amount
                                    strValueB2 = Receivepayment.Config("ExchangeRate")
                                    If Double.TryParse(strValueB, dValueB) Then
                                    Else

                                    End If
                                    If Double.TryParse(strValueB2, dValueB2) Then
                                    Else
                                        bRateValid = False
                                    End If

                                    ' The home amount is the payment amount times the exchange
                                    ' rate, rounded to 2 places with Math.Round's default to-even
                                    ' rule. For example, 100.00 x 1.3456 gives 134.56. An amount
                                    ' that fails to parse stays 0, so the result is 0. A rate that
                                    ' fails to parse leaves the row unwritten and flagged.
                                    MyAmount = Math.Round(dValueB * dValueB2, 2)

                                Case Else

                            End Select
                            ' Payments write their amount to Debit, the opposite column from
                            ' checks and bill payments.
                            If bRateValid Then
                                rst12.Fields("Debit").Value = MyAmount
                                rst12.Fields("Reason5_Invalid").Value = False
                                rst12.Update()
                            End If
                        End If
                    End If

                    ' The counter advances for every visited row, whether it was written, skipped
                    ' for a missing reference, or left flagged for a bad rate.
                    intcountA = intcountA + 1
                    frmProgressBarB.UltraProgressBar1.Value = intcountA
                    rst12.MoveNext()
                Loop

                Receivepayment.CloseQBConnection()

            End If

            rst12.Close()

            'Sales Receipt
            strSQL = "Select * FROM tblHoldingGLIntegration WHERE (Reason5_Invalid = True And Text8 = 'Sales Receipt')"
            Select Case intDatabase
                Case 1 ' Access
                Case 2 ' SQL
                    strSQL = Replace(LCase(strSQL), "false", 0)
                    strSQL = Replace(LCase(strSQL), "true", 1)
                Case Else

            End Select

            rst12.Open(strSQL, cnnhomeADODB,
                       ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            If rst12.BOF And rst12.EOF Then
            Else

                ' Pass four mirrors the payment pass but reads TotalAmount instead of Amount in
                ' both modes.
                Dim Salesreceipt As Salesreceipt
                rst12.MoveFirst()

                Salesreceipt = New IxraRa.ZenviRio.Salesreceipt
                Salesreceipt.QBConnectionString = strConnectionString
                Salesreceipt.QBXMLVersion = Salesreceipt.Config("GetHighestVersion")

                Salesreceipt.OpenQBConnection()

                Do While Not rst12.EOF

                    'Look up transaction by ref#
                    If rst12.Fields("Text12").Value Is System.DBNull.Value Then
                    Else
                        If Len(rst12.Fields("Text12").Value) < 1 Then
                        Else
                            'Get a txn by a specific RefNumber. This loads
                            'the entity's Properties with values from the 
                            'corresponding QuickBooks object. 
                            Salesreceipt.Reset()

                            Try
                                Salesreceipt.Get(rst12.Fields("Text12").Value)
                            Catch
                                Salesreceipt.CloseQBConnection()
                                rst12.Close()
                                frmProgressBarB.Close()
                                Throw
                            End Try

                            Dim MyAmount As String
                            MyAmount = ""
                            Dim bRateValid As Boolean = True
                            Select Case iValue
                                Case 1
                                    MyAmount = Salesreceipt.TotalAmount
                                Case 2
                                    Dim dValueB As Double
                                    Dim dValueB2 As Double
                                    Dim strValueB As String
                                    Dim strValueB2 As String
                                    strValueB = Salesreceipt.TotalAmount
                                    strValueB2 = Salesreceipt.Config("ExchangeRate")
                                    If Double.TryParse(strValueB, dValueB) Then
                                    Else

                                    End If
                                    If Double.TryParse(strValueB2, dValueB2) Then
                                    Else
                                        bRateValid = False
                                    End If

                                    ' This uses the same rounding as the payment pass. For
                                    ' example, a total of 250.00 at a rate of 0.75 gives 187.5,
                                    ' which is stored through the string variable as "187.5".
                                    MyAmount = Math.Round(dValueB * dValueB2, 2)
                                Case Else

                            End Select
                            If bRateValid Then
                                rst12.Fields("Debit").Value = MyAmount
                                rst12.Fields("Reason5_Invalid").Value = False
                                rst12.Update()
                            End If
                        End If
                    End If

                    intcountA = intcountA + 1
                    frmProgressBarB.UltraProgressBar1.Value = intcountA
                    rst12.MoveNext()
                Loop

                Salesreceipt.CloseQBConnection()

            End If
            rst12.Close()

            ' The normal finish restores the cursor and keeps the completed progress window up for
            ' one second on the UI thread before closing it.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Thread.Sleep(1000)
            frmProgressBarB.Close()

            If intcustomcode = 844 Then
                MsgBox("Update the db.")
            End If

        Catch ex As Exception
            ' The message takes Err.Description and Err.Number, which the Catch also fills for
            ' .NET exceptions, and places them between the global prefix and suffix strings. The
            ' exception is not passed on to the caller.
            MsgBox(strGlobalErrorString + vbNewLine + _
                        "Procedure: PRINEREX.frmMainNET.actionfromvb6TwoStrings " + vbNewLine + _
                       Err.Description + vbNewLine + "Error Number: " & _
                       Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

End Class
