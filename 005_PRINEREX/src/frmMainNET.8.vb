' Refreshes the main control's custom import menus from the open home database, then runs the Easy
' Steps routine for the active system setting. The first step logs a start time in the shared
' timer array. Next, a flag is worked out from the registration state, the system setting and the
' license count. If the home connection is open, each row of the custom menu selections table is
' read, and the flag decides whether those rows drive the visibility, captions and show flags of
' selection slots 1 to 25. The recordset is closed before the Easy Steps call, and the forward and
' back strings are cleared at the end.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports ADODB  'must also set reference in project to Microsoft ActiveX Data Objects 6.1 Library
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmMainNET
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Every step sits inside one outer Try, so any error that is not caught inside ends in one
    ''' generic message box and the rest of the method is skipped. Nothing is returned. The results
    ''' are the menu item properties, the strCaptionSIKnn and bolShowSIKnn module state, and
    ''' whatever the chosen Easy Steps routine does.
    ''' </summary>
    Public Sub updatemenus()
        Try

        ' TimeOfDay.ToString gives the time of day as hours, minutes, seconds and fractional
        ' seconds. Nothing is added for the date.
        tmStartupTimer06 = DateTime.Now.TimeOfDay.ToString()
        strTimerString = "Start of UpdateMenus (frmMainNET) - counter = " & CStr(intTimerCounter) & " time: " & tmStartupTimer06
        ' The entry is written at the current counter position before the counter moves, so each
        ' call records its own start in the next free slot.
        arrTimer(intTimerCounter) = strTimerString
        ' In timer mode the same text also pops up in a message box, which blocks the refresh
        ' until the user dismisses it.
        If bolTimerMode Then
            MsgBox(strTimerString)
        End If
        ' The counter stops advancing once it passes 30. At 30, a call writes slot 30 and moves to
        ' 31. Every later call then overwrites slot 31 and leaves the counter at 31.
        If intTimerCounter > 30 Then
            'skip
        Else
            intTimerCounter = intTimerCounter + 1
        End If
        ' The shared string is emptied so that the next timing point starts fresh.
        strTimerString = ""
        '
        Dim intSubscript As Integer
        ' bolEnableDisable decides whether the custom menu rows may change the menus. Its default
        ' is False, so any path below that does not set it leaves the menus as they were.
        Dim bolMenuActive As Boolean, bolEnableDisable As Boolean

        ' An unregistered copy always lets the custom menu rows apply, whatever the system
        ' setting.
        If bolisregistered = False Then
            bolEnableDisable = True
        Else
            ' The setting decides the flag for registered copies only. Case 3 assigns nothing, so
            ' for that setting the flag stays False and the menu loop further down is skipped.
            Select Case intSystemBRBAFSetting
                Case 1 ' No system selected
                    bolEnableDisable = True
                Case 2 ' ACH transmitting
                    ' When transmitting, a license count of 2 or more is needed. For example,
                    ' intACHlicense = 1 gives False, so the menus keep their earlier state. When
                    ' not transmitting, the rows always apply.
                    If bolTransmittingwithACHorPosPay Then
                        If intACHlicense > 1 Then
                            bolEnableDisable = True
                        Else
                            bolEnableDisable = False
                        End If
                    Else
                        bolEnableDisable = True
                    End If
                Case 3 ' BAI
            End Select
        End If

        'EBANK MENU

        If cnnhomeADODB.State = ADODB.ObjectStateEnum.adStateClosed Then
            'do not continue until accounts file is set up
            Exit Sub
        Else
            ' A recordset left open by an earlier call is closed first, so the Open below does not
            ' fail on an object that is already open.
            If rstCustomImportMenus.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rstCustomImportMenus.Close()
            End If


            'connect to cashdb file to get recordset
            Try
                ' A new Recordset is built on each call. If Open then fails, the object stays
                ' closed, and the State test below treats that the same as an empty table.
                rstCustomImportMenus = New ADODB.Recordset
                ' A keyset cursor with optimistic locking allows the in-place edits below. Each
                ' Update writes its row back straight away.
                rstCustomImportMenus.Open(("Select * from tblcustomimportmenuselections"), cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Catch ex As Exception
                ' The cursor goes back to the default before the message, so no busy cursor shows
                ' while the message box waits.
                Cursor.Current = Cursors.Default
                ' For database type 1, a help page opens in the default browser and the message
                ' presents the failure as a possibly corrupted data file. Any other type gets the
                ' generic global error text. In both cases the method goes on, and the closed
                ' recordset is caught by the check below.
                If intDatabase = 1 Then
                    Process.Start("https://help.vendor.example/hc/en-us/articles/360033991234")
                    MsgBox("It appears that the data file (brd) may be corrupted.  Please 'Fix' and/or 'Restore' the file using the help page which just opened" & vbCrLf & vbCrLf & "Procedure: PRINEREX.frmMainNET.updatemenus " & vbCrLf & Err.Description & vbCrLf & _
                "Error Number:  " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
                Else
                    MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.updatemenus " & vbCrLf & Err.Description & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
                End If

            End Try

            ' OrElse keeps the BOF and EOF properties from being read on a closed recordset. BOF
            ' and EOF both being true means the table has no rows, so nothing below this runs. The
            ' recordset close and Easy Steps call further down still happen.
            If rstCustomImportMenus.State = ADODB.ObjectStateEnum.adStateClosed OrElse (rstCustomImportMenus.BOF And rstCustomImportMenus.EOF) Then
                'do not continue
            Else
                Try
                    ' The name is compared in lower case, so any capitalisation of the sample
                    ' account matches. Only that account has its stored menu flags rewritten.
                    If LCase(straccountname) = "sample" Then
                        ' With setting 2 while transmitting, every row is marked active. In every
                        ' other case, every row is marked inactive. This rewrite comes before the
                        ' read loop, so that loop sees the new values.
                        If intSystemBRBAFSetting = 2 And bolTransmittingwithACHorPosPay Then
                            rstCustomImportMenus.MoveFirst()
                            Do While Not rstCustomImportMenus.EOF
                                ' Each row is written back one at a time. A failure partway
                                ' through leaves the earlier rows already saved.
                                rstCustomImportMenus.Fields("fldactivemenu").value = True
                                rstCustomImportMenus.Update()
                                rstCustomImportMenus.MoveNext()
                            Loop
                        Else
                            rstCustomImportMenus.MoveFirst()
                            Do While Not rstCustomImportMenus.EOF
                                rstCustomImportMenus.Fields("fldactivemenu").value = False
                                rstCustomImportMenus.Update()
                                rstCustomImportMenus.MoveNext()
                            Loop
                        End If
                    End If

                Catch ex As Exception
                    ' A failed write is reported as missing write permission on the default
                    ' directory. After that the method carries on and applies whatever flags are
                    ' stored.
                    MsgBox("*** It appears that you do not have write permissions to " & vbCrLf & globalstrdefaultdirVB & vbCrLf & vbCrLf & "Please obtain permission prior to proceeding." & vbCrLf & vbCrLf & "Details:" & vbCrLf & "Procedure: PRINEREX.frmMainNET.updatemenus " & vbCrLf & Err.Description & vbCrLf & _
               "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)

                End Try

                ' Re-checking State guards the menu loop against a recordset that did not stay
                ' open after the sample update block.
                If rstCustomImportMenus.State <> ADODB.ObjectStateEnum.adStateClosed Then
                    If bolEnableDisable Then
                        ' The cursor is sent back to the first row, because the sample rewrite may
                        ' have left it at EOF.
                        rstCustomImportMenus.MoveFirst()
                        ' Both BOF and EOF are tested after the move. If either is true there is
                        ' no current row to read, so the loop is skipped.
                        If rstCustomImportMenus.BOF Or rstCustomImportMenus.EOF Then
                            'do not continue

                        Else
                            ' A second MoveFirst puts the loop back on the first row before it
                            ' reads each record in turn.
                            rstCustomImportMenus.MoveFirst()
                            'load custom menu recordset
                            Do While Not rstCustomImportMenus.EOF
                                'determine menu being processed now
                                If rstCustomImportMenus.Fields("fldSelection").value Is DBNull.Value Then
                                    ' A null selection number maps to subscript 0. No Case below
                                    ' handles 0, so such a row changes no menu.
                                    intSubscript = 0
                                Else
                                    ' The field value is converted to Integer by the assignment.
                                    ' The number, 1 to 25, picks which slot the row controls.
                                    intSubscript = rstCustomImportMenus.Fields("fldSelection").value

                                    ' A null active flag or display name counts as inactive, so
                                    ' the entry is hidden.
                                    If rstCustomImportMenus.Fields("fldactivemenu").value Is DBNull.Value OrElse rstCustomImportMenus.Fields("fldNameMenuDisplay").value Is DBNull.Value Then
                                        bolMenuActive = False
                                    Else
                                        ' The stored active flag is assigned straight to the
                                        ' Boolean. A true value shows the slot and a false value
                                        ' hides it.
                                        bolMenuActive = rstCustomImportMenus.Fields("fldactivemenu").value
                                    End If

                                End If

                                ' Each case from 1 to 20 updates both a visible menu item and the
                                ' matching module caption and show flag. If two rows share a
                                ' number, the later row in cursor order wins.
                                Select Case intSubscript

                                    ' Slot 1 is shown only when the row is active. Its menu text
                                    ' and saved caption both come from the display name, which the
                                    ' null check above guarantees is present.
                                    Case 1

                                        If bolMenuActive Then
                                            Selection1ToolStripMenuItem.Visible = True
                                            Selection1ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK01 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK01 = True
                                        Else
                                            ' An inactive row hides the item and clears its show
                                            ' flag. The item text and saved caption keep their old
                                            ' values.
                                            Selection1ToolStripMenuItem.Visible = False
                                            bolShowSIK01 = False
                                        End If

                                    ' Cases 2 to 20 follow the same pattern as slot 1, each with
                                    ' its own menu item, caption variable and show flag.
                                    Case 2

                                        If bolMenuActive Then
                                            Selection2ToolStripMenuItem.Visible = True
                                            Selection2ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK02 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK02 = True
                                        Else
                                            Selection2ToolStripMenuItem.Visible = False
                                            bolShowSIK02 = False
                                        End If

                                    Case 3

                                        If bolMenuActive Then
                                            Selection3ToolStripMenuItem.Visible = True
                                            Selection3ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK03 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK03 = True
                                        Else
                                            Selection3ToolStripMenuItem.Visible = False
                                            bolShowSIK03 = False
                                        End If

                                    Case 4

                                        If bolMenuActive Then
                                            Selection4ToolStripMenuItem.Visible = True
                                            Selection4ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK04 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK04 = True
                                        Else
                                            Selection4ToolStripMenuItem.Visible = False
                                            bolShowSIK04 = False
                                        End If

                                    Case 5

                                        If bolMenuActive Then
                                            Selection5ToolStripMenuItem.Visible = True
                                            Selection5ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK05 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK05 = True
                                        Else
                                            Selection5ToolStripMenuItem.Visible = False
                                            bolShowSIK05 = False
                                        End If

                                    Case 6

                                        If bolMenuActive Then
                                            Selection6ToolStripMenuItem.Visible = True
                                            Selection6ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK06 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK06 = True
                                        Else
                                            Selection6ToolStripMenuItem.Visible = False
                                            bolShowSIK06 = False
                                        End If

                                    Case 7

                                        If bolMenuActive Then
                                            Selection7ToolStripMenuItem.Visible = True
                                            Selection7ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK07 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK07 = True
                                        Else
                                            Selection7ToolStripMenuItem.Visible = False
                                            bolShowSIK07 = False
                                        End If

                                    Case 8

                                        If bolMenuActive Then
                                            Selection8ToolStripMenuItem.Visible = True
                                            Selection8ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK08 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK08 = True
                                        Else
                                            Selection8ToolStripMenuItem.Visible = False
                                            bolShowSIK08 = False
                                        End If

                                    Case 9

                                        If bolMenuActive Then
                                            Selection9ToolStripMenuItem.Visible = True
                                            Selection9ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK09 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK09 = True
                                        Else
                                            Selection9ToolStripMenuItem.Visible = False
                                            bolShowSIK09 = False
                                        End If

                                    Case 10

                                        If bolMenuActive Then
                                            Selection10ToolStripMenuItem.Visible = True
                                            Selection10ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK10 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK10 = True
                                        Else
                                            Selection10ToolStripMenuItem.Visible = False
                                            bolShowSIK10 = False
                                        End If

                                    Case 11

                                        If bolMenuActive Then
                                            Selection11ToolStripMenuItem.Visible = True
                                            Selection11ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK11 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK11 = True
                                        Else
                                            Selection11ToolStripMenuItem.Visible = False
                                            bolShowSIK11 = False
                                        End If

                                    Case 12

                                        If bolMenuActive Then
                                            Selection12ToolStripMenuItem.Visible = True
                                            Selection12ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK12 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK12 = True
                                        Else
                                            Selection12ToolStripMenuItem.Visible = False
                                            bolShowSIK12 = False
                                        End If

                                    Case 13

                                        If bolMenuActive Then
                                            Selection13ToolStripMenuItem.Visible = True
                                            Selection13ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK13 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK13 = True
                                        Else
                                            Selection13ToolStripMenuItem.Visible = False
                                            bolShowSIK13 = False
                                        End If

                                    Case 14

                                        If bolMenuActive Then
                                            Selection14ToolStripMenuItem.Visible = True
                                            Selection14ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK14 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK14 = True
                                        Else
                                            Selection14ToolStripMenuItem.Visible = False
                                            bolShowSIK14 = False
                                        End If

                                    Case 15

                                        If bolMenuActive Then
                                            Selection15ToolStripMenuItem.Visible = True
                                            Selection15ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK15 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK15 = True
                                        Else
                                            Selection15ToolStripMenuItem.Visible = False
                                            bolShowSIK15 = False
                                        End If

                                    Case 16

                                        If bolMenuActive Then
                                            Selection16ToolStripMenuItem.Visible = True
                                            Selection16ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK16 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK16 = True
                                        Else
                                            Selection16ToolStripMenuItem.Visible = False
                                            bolShowSIK16 = False
                                        End If

                                    Case 17

                                        If bolMenuActive Then
                                            Selection17ToolStripMenuItem.Visible = True
                                            Selection17ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK17 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK17 = True
                                        Else
                                            Selection17ToolStripMenuItem.Visible = False
                                            bolShowSIK17 = False
                                        End If

                                    Case 18

                                        If bolMenuActive Then
                                            Selection18ToolStripMenuItem.Visible = True
                                            Selection18ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK18 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK18 = True
                                        Else
                                            Selection18ToolStripMenuItem.Visible = False
                                            bolShowSIK18 = False
                                        End If

                                    Case 19

                                        If bolMenuActive Then
                                            Selection19ToolStripMenuItem.Visible = True
                                            Selection19ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK19 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK19 = True
                                        Else
                                            Selection19ToolStripMenuItem.Visible = False
                                            bolShowSIK19 = False
                                        End If

                                    Case 20

                                        If bolMenuActive Then
                                            Selection20ToolStripMenuItem.Visible = True
                                            Selection20ToolStripMenuItem.Text = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            strCaptionSIK20 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK20 = True
                                        Else
                                            Selection20ToolStripMenuItem.Visible = False
                                            bolShowSIK20 = False
                                        End If

                                    ' Slots 21 to 25 have no menu item here. Only the caption and
                                    ' show flag are set, for other code to read.
                                    Case 21

                                        If bolMenuActive Then
                                            strCaptionSIK21 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK21 = True
                                        Else
                                            ' An inactive row clears only the show flag, so the
                                            ' earlier caption for slot 21 stays in place.
                                            bolShowSIK21 = False
                                        End If

                                    ' Slot 22 has no menu item; only its caption and show flag
                                    ' change, like slot 21.
                                    Case 22

                                        If bolMenuActive Then
                                            strCaptionSIK22 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK22 = True
                                        Else
                                            bolShowSIK22 = False
                                        End If

                                    ' Slot 23 updates its caption and show flag only.
                                    Case 23

                                        If bolMenuActive Then
                                            strCaptionSIK23 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK23 = True
                                        Else
                                            bolShowSIK23 = False
                                        End If

                                    ' Slot 24 updates its caption and show flag only.
                                    Case 24

                                        If bolMenuActive Then
                                            strCaptionSIK24 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK24 = True
                                        Else
                                            bolShowSIK24 = False
                                        End If

                                    ' Slot 25 is the highest slot that is handled. Larger numbers
                                    ' fall through to Case Else.
                                    Case 25

                                        If bolMenuActive Then
                                            strCaptionSIK25 = rstCustomImportMenus.Fields("fldNameMenuDisplay").value
                                            bolShowSIK25 = True
                                        Else
                                            bolShowSIK25 = False
                                        End If

                                    ' Subscript 0 and any number outside 1 to 25 are ignored, so
                                    ' the matching row changes no menu state.
                                    Case Else
                                        'do nothing

                                End Select

                                ' Without this MoveNext the loop would never reach EOF and would
                                ' keep processing the same row.
                                rstCustomImportMenus.MoveNext()
                            Loop

                        End If

                    Else

                    End If

                Else

                End If

            End If

        End If
        ' The recordset is closed on every path that gets this far. The next call therefore always
        ' opens a fresh one and sees the current table contents.
        If rstCustomImportMenus.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rstCustomImportMenus.Close()
        End If

        ' This choice of Easy Steps routine uses the same setting values as the flag logic above.
        ' It runs even when the menus were not updated, but not when the method exited early
        ' because the connection was closed.
        Select Case intSystemBRBAFSetting
            Case 1 ' No system selected

                ' Setting 1 always uses this routine, whatever the registration or transmitting
                ' state.
                BREASYSTEPS()

            Case 2 ' ACH transmitting with BAI

                ' With setting 2, the transmitting flag picks between two routines. The license
                ' count plays no part in this choice.
                If bolTransmittingwithACHorPosPay Then
                    ACHEASYSteps()
                Else
                    BPPEASYSTEPS()
                End If


            Case 3 ' BAI
                ' Setting 3 has a routine of its own, even though it skipped the custom menu
                ' update above. Any other setting value calls no routine.
                BRBPPEASYSTEPS()
        End Select


        ' The five forward strings are emptied only after the Easy Steps routine returns. The
        ' early exit for a closed connection leaves them untouched.
        strForward00 = ""
        strForward01 = ""
        strForward02 = ""
        strForward03 = ""
        strForward04 = ""

        ' The five back strings are emptied in the same way, at the same point and under the same
        ' conditions.
        strBack00 = ""
        strBack01 = ""
        strBack02 = ""
        strBack03 = ""
        strBack04 = ""

        Catch ex As Exception
        ' The message uses Err rather than ex, so its description, number and line come from the
        ' VB error state at the time of the failure. It gives the procedure name to help trace the
        ' error.
        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmMainNET.updatemenus " & vbCrLf & Err.Description & vbCrLf & _
                   "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
        End Try
    End Sub


End Class
