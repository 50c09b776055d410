' Writes one comma-delimited confirmation file for each import batch that belongs to a given
' transmission number. The output folder and the file-name suffix come from tblpersistent. The
' import numbers come from tblmasterboth, and each file is named from that import's bank file name
' in tblimportlogbank. Each file lists held rows from tblholdingglunimported, first those with
' Text10 "1" and then those with "6", each followed by slash-joined reason codes, and then every
' tblmasterboth row of that import labelled Accepted. The code relies on shared members cnnhome,
' intDatabase, strlicenseid, rsttblPersistent and globalstrdefaultdirVB, and cnnhome must already
' be open because ExecuteScalar does not open it.
Option Strict Off
Option Explicit On

Imports PRINEREX.ModuleConfig
Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Partial Public Class frmMainNET
    Inherits UserControl

    ''' <summary>
    ''' intATPEGtransno is matched against the ach_log column of tblmasterboth, and every matching
    ''' import number at or above 100 yields its own output file.
    ''' </summary>
    Public Sub ATPEGFileGen(ByVal intATPEGtransno As Integer)

        ' This outer Try catches every SQL, file and conversion error, shows it in a message box
        ' and ends the whole run, so imports after a failing one produce no file.
        Try


        Dim adoCommand As SqlClient.SqlCommand
        Dim adoDA As SqlClient.SqlDataAdapter
        Dim adodset As DataSet
        Dim adoCommand2 As SqlClient.SqlCommand
        Dim adoDA2 As SqlClient.SqlDataAdapter
        Dim adodset2 As DataSet
        Dim adoCommand3 As SqlClient.SqlCommand
        Dim adoDA3 As SqlClient.SqlDataAdapter
        Dim adoCommand4 As SqlClient.SqlCommand
        Dim adoCommand5 As SqlClient.SqlCommand
        Dim adoDA4 As SqlClient.SqlDataAdapter
        Dim adodset4 As DataSet
        Dim adodset5 As DataSet
        Dim intImportNo As Integer
        Dim Filename As String
        Dim FileLayoutstring As String
        Dim FileLayoutstringRejected As String
        Dim FileLayoutstringAccepted As String
        Dim lngcount As Integer
        Dim strRejectReasons As String
        Dim strdelim As String
        Dim strConfirmationfilename As String
        Dim strNewFileExtension As String
        Dim srw As IO.StreamWriter


        adoCommand = New SqlClient.SqlCommand
        adoDA = New SqlClient.SqlDataAdapter
        adodset = New DataSet

        adoCommand2 = New SqlClient.SqlCommand
        adoDA2 = New SqlClient.SqlDataAdapter
        adodset2 = New DataSet

        adoCommand3 = New SqlClient.SqlCommand
        adoDA3 = New SqlClient.SqlDataAdapter

        adoCommand4 = New SqlClient.SqlCommand
        adoCommand5 = New SqlClient.SqlCommand
        adoDA4 = New SqlClient.SqlDataAdapter
        adodset4 = New DataSet
        adodset5 = New DataSet

        Dim strCutoverDate As Date

        strRejectReasons = ""

        strdelim = ","

        ' Only SQL Server goes on to the queries. Oracle returns at once and writes nothing, and
        ' any other value falls through the Select and continues as if it were SQL Server.
        Select Case intDatabase
            Case eDBTypes.SQLServer

                'SQL SERVER

            Case eDBTypes.Oracle
                Exit Sub
        End Select


        ' A gate for one license id combined with one CustomCode value: once the cutover day has
        ' passed, the user sees a message and no file is written.
        If strlicenseid = "5550100123" And rsttblPersistent.Fields("CustomCode").Value = 274 Then
            strCutoverDate = CDate("11/15/2008")
            If DateTime.Today > strCutoverDate Then
                MessageBox.Show("The System cannot continue without updated license codes.")
                Exit Sub
            End If
        End If

        ' Only the first row of tblpersistent is read. If the table has no rows, Rows(0) throws
        ' and the outer Catch reports it.
        adoCommand5.Connection = cnnhome
        adoCommand5.CommandType = CommandType.Text
        adoCommand5.CommandText = "Select text1, text2 from tblpersistent"
        adoDA4.SelectCommand = adoCommand5
        adoDA4.Fill(adodset4)


        ' An empty text1 means the default directory is used. A text1 that names a folder which
        ' does not exist also falls back to the default directory.
        If Len(adodset4.Tables(0).Rows(0).Item("text1")) < 1 Then
            Filename = globalstrdefaultdirVB
        Else
            Filename = adodset4.Tables(0).Rows(0).Item("text1")
            If Directory.Exists(Filename) = True Then
            Else
                Filename = globalstrdefaultdirVB
            End If
        End If

        ' An empty text2 gives the suffix "Confirmation.txt"; otherwise text2 is used as given.
        If Len(adodset4.Tables(0).Rows(0).Item("text2")) < 1 Then
            strConfirmationfilename = "Confirmation.txt"
        Else
            strConfirmationfilename = adodset4.Tables(0).Rows(0).Item("text2")
        End If


        adoCommand.Connection = cnnhome
        adoCommand.CommandType = CommandType.Text

        ' GROUP BY returns each import number once, so an import with many rows still gets one
        ' file. Example: rows in imports 101, 101 and 105 for the same transmission give two
        ' passes and two files.
        adoCommand.CommandText = "select importno from tblmasterboth where (ach_log = " & intATPEGtransno & " AND importno >= 100) GROUP BY importno"

        adoDA.SelectCommand = adoCommand
        adoDA.Fill(adodset)

        ' When nothing matches, the method returns before any file is created.
        If adodset.Tables(0).Rows.Count = 0 Then
            MessageBox.Show("No records with that transmission number")
            Exit Sub
        End If
        Dim importrow As DataRow
        For Each importrow In adodset.Tables(0).Rows

            strNewFileExtension = ""


            intImportNo = importrow("importno")

            adoCommand4.Connection = cnnhome
            adoCommand4.CommandType = CommandType.Text

            adoCommand4.CommandText = "Select FileNameNoPath from tblimportlogbank where importno = " & intImportNo & ""


            ' ExecuteScalar returns the first column of the first row, and it needs cnnhome to be
            ' open already. When no log row exists it returns Nothing, and the file name becomes
            ' just the suffix.
            strNewFileExtension = adoCommand4.ExecuteScalar()

            ' The suffix is appended directly with no separator. Example: "batchA.csv" and
            ' "Confirmation.txt" give "batchA.csvConfirmation.txt".
            strNewFileExtension = strNewFileExtension & strConfirmationfilename


            Try
                ' Passing False overwrites any existing file. If the combined path cannot be
                ' opened, the same name is written under the default directory instead.
                srw = New IO.StreamWriter(IO.Path.Combine(Filename, strNewFileExtension), False)
            Catch exFile As Exception
                'filename NOT FILTLERED OUT.
                srw = New IO.StreamWriter(globalstrdefaultdirVB & "\" & strNewFileExtension, False)
            End Try


            ' Try/Finally closes this import's writer even when a query or write fails. The
            ' exception still reaches the outer Catch.
            Try
            adoCommand2.Connection = cnnhome
            adoCommand2.CommandType = CommandType.Text

            adoCommand2.CommandText = "Select Text10, ACH_Routing_ABA, ACH_Account, ACH_CheckingorSavings, Amount, Description, Text3, Text1, Text11, Text12, Text13, Text14, Text15, DateInvalid, AmountInvalid, ACH_Routing_ABAInvalid, ACH_AccountINvalid, NotonFile_Invalid from tblholdingglunimported where importno = " & intImportNo & " "

            adoDA2.SelectCommand = adoCommand2
            ' A fresh DataSet is used for each import, so rows filled for the previous import are
            ' never written again.
            adodset2.Clear()
            adodset2 = New DataSet
            adoDA2.Fill(adodset2)
            Dim importrow2 As DataRow
            For Each importrow2 In adodset2.Tables(0).Rows

                ' Rows with a null Text10 are skipped. Only code "1" rows are written in this
                ' first pass.
                If importrow2("Text10") Is System.DBNull.Value Then
                ElseIf importrow2("Text10") = "1" Then


                    ' Field order is Text10, routing, account, the raw checking/savings value, the
                    ' unformatted amount, Description, Text3, Text1, Text11 to Text15, a fixed
                    ' zero placeholder, a label and the reasons.
                    FileLayoutstringRejected = importrow2("Text10") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("ACH_Routing_ABA") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("ACH_Account") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("ACH_Checkingorsavings") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("Amount") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("Description") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("Text3") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("Text1") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("Text11") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("Text12") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("Text13") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("Text14") & strdelim
                    FileLayoutstringRejected = FileLayoutstringRejected & importrow2("Text15") & strdelim

                    FileLayoutstringRejected = FileLayoutstringRejected & "000000000000000" & strdelim

                    'Version.
                    FileLayoutstringRejected = FileLayoutstringRejected & "Rejected"

                    ' The reasons are reset for every row so that flags from one row never carry
                    ' into the next. Flags are checked in the fixed order 1 to 5 and joined with
                    ' "/". Example: AmountInvalid plus ACH_AccountINvalid gives "2:Invalid
                    ' Amount/4:Invalid Account Number".
                    strRejectReasons = ""
                    If importrow2("DateInvalid") = True Then
                        strRejectReasons = "1:Invalid Date"
                    End If
                    If importrow2("AmountInvalid") = True Then
                        If Len(strRejectReasons) > 0 Then
                            strRejectReasons = strRejectReasons & "/" & "2:Invalid Amount"
                        Else
                            strRejectReasons = "2:Invalid Amount"
                        End If
                    End If
                    If importrow2("ACH_Routing_ABAInvalid") = True Then
                        If Len(strRejectReasons) > 0 Then
                            strRejectReasons = strRejectReasons & "/" & "3:Invalid Routing Number"
                        Else
                            strRejectReasons = "3:Invalid Routing Number"
                        End If
                    End If

                    If importrow2("ACH_AccountINvalid") = True Then
                        If Len(strRejectReasons) > 0 Then
                            strRejectReasons = strRejectReasons & "/" & "4:Invalid Account Number"
                        Else
                            strRejectReasons = "4:Invalid Account Number"
                        End If
                    End If

                    If importrow2("NotonFile_Invalid") = True Then
                        If Len(strRejectReasons) > 0 Then
                            strRejectReasons = strRejectReasons & "/" & "5:Invalid Lookup"
                        Else
                            strRejectReasons = "5:Invalid Lookup"
                        End If
                    End If


                    ' The reasons are always preceded by a comma. A row with no flag set therefore
                    ' ends in a trailing empty field.
                    FileLayoutstringRejected = FileLayoutstringRejected & strdelim & strRejectReasons


                    ' WriteLine with no argument ends the record with the platform newline.
                    srw.Write(FileLayoutstringRejected)
                    srw.WriteLine()

                End If
            Next

            ' A second pass over the same rows picks code "6". This makes every "1" row come
            ' before every "6" row, whatever order the table returns. The field layout and reason
            ' list are the same as in the first pass.
            For Each importrow2 In adodset2.Tables(0).Rows
                If importrow2("Text10") Is System.DBNull.Value Then
                ElseIf importrow2("Text10") = "6" Then
                    FileLayoutstringAccepted = importrow2("Text10") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("ACH_Routing_ABA") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("ACH_Account") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("ACH_Checkingorsavings") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("Amount") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("Description") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("Text3") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("Text1") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("Text11") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("Text12") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("Text13") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("Text14") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & importrow2("Text15") & strdelim
                    FileLayoutstringAccepted = FileLayoutstringAccepted & "000000000000000" & strdelim

                    'Version.
                    FileLayoutstringAccepted = FileLayoutstringAccepted & "Rejected"

                    strRejectReasons = ""
                    If importrow2("DateInvalid") = True Then
                        strRejectReasons = "1:Invalid Date"
                    End If
                    If importrow2("AmountInvalid") = True Then
                        If Len(strRejectReasons) > 0 Then
                            strRejectReasons = strRejectReasons & "/" & "2:Invalid Amount"
                        Else
                            strRejectReasons = "2:Invalid Amount"
                        End If
                    End If
                    If importrow2("ACH_Routing_ABAInvalid") = True Then
                        If Len(strRejectReasons) > 0 Then
                            strRejectReasons = strRejectReasons & "/" & "3:Invalid Routing Number"
                        Else
                            strRejectReasons = "3:Invalid Routing Number"
                        End If
                    End If

                    If importrow2("ACH_AccountINvalid") = True Then
                        If Len(strRejectReasons) > 0 Then
                            strRejectReasons = strRejectReasons & "/" & "4:Invalid Account Number"
                        Else
                            strRejectReasons = "4:Invalid Account Number"
                        End If
                    End If

                    If importrow2("NotonFile_Invalid") = True Then
                        If Len(strRejectReasons) > 0 Then
                            strRejectReasons = strRejectReasons & "/" & "5:Invalid Lookup"
                        Else
                            strRejectReasons = "5:Invalid Lookup"
                        End If
                    End If


                    FileLayoutstringAccepted = FileLayoutstringAccepted & strdelim & strRejectReasons

                    srw.Write(FileLayoutstringAccepted)
                    srw.WriteLine()

                End If
            Next

            'confirmation.


            adoCommand3.Connection = cnnhome
            adoCommand3.CommandType = CommandType.Text

            ' The third section reads the posted rows of this import from tblmasterboth. Its
            ' column in the zero-placeholder position holds fldACHDetailSequenceNumber instead.
            adoCommand3.CommandText = "Select Text10, ACH_Routing_ABA, ACH_Account, ACH_CheckingorSavings, Amount, Description, Text3, Text1, Text11, Text12, Text13, Text14, Text15, fldACHDetailSequenceNumber from tblmasterboth where importno = " & intImportNo & " "

            adoDA3.SelectCommand = adoCommand3
            adodset5.Clear()
            adodset5 = New DataSet
            adoDA3.Fill(adodset5)
            Dim importrow3 As DataRow
            For Each importrow3 In adodset5.Tables(0).Rows
                FileLayoutstring = importrow3("Text10") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("ACH_Routing_ABA") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("ACH_Account") & strdelim
                ' A value of 0 is written as "chk", and any other value as "sav". Held rows above
                ' write the raw value instead.
                If importrow3("ACH_CheckingorSavings") = 0 Then
                    FileLayoutstring = FileLayoutstring & "chk" & strdelim
                Else
                    FileLayoutstring = FileLayoutstring & "sav" & strdelim
                End If
                ' The amount is fixed to two decimals: 12.5 becomes "12.50" and 1234.567 becomes
                ' "1234.57".
                FileLayoutstring = FileLayoutstring & Format(importrow3("Amount"), "0.00") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("Description") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("Text3") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("Text1") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("Text11") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("Text12") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("Text13") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("Text14") & strdelim
                FileLayoutstring = FileLayoutstring & importrow3("Text15") & strdelim
                ' The sequence number sits in the same column as the zero placeholder of the held
                ' rows, so all three sections line up.
                FileLayoutstring = FileLayoutstring & importrow3("fldACHDetailSequenceNumber") & strdelim
                'verification.
                FileLayoutstring = FileLayoutstring & "Accepted"
                srw.Write(FileLayoutstring)
                srw.WriteLine()

            Next
            Finally
            ' Closing flushes the buffered text to disk. Until this runs, the file may be empty or
            ' incomplete.
            srw.Close()
            End Try

        Next
        ' The commands are disposed only when every import finishes without an exception.
        adoCommand.Dispose()
        adoCommand2.Dispose()
        adoCommand3.Dispose()
        adoCommand4.Dispose()


        Catch ex As Exception
            ' The message joins the shared error prefix and suffix with the procedure name and
            ' with the description and number that Err takes from the caught exception.
            MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMainNET.ATPEGFileGen " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
        End Try

    End Sub

End Class
