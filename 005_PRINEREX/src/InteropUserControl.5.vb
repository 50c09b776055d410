' Loads the working session for one account in the reporting control. The single GetConnections
' routine takes account and path settings from its caller, opens the shared accounts database and
' finds the chosen account. It then opens that account's data either as a password-protected Jet
' file or as a SQL Server catalog. From the settings tables it fills module-level flags, builds
' the report and date-range combo boxes for the current product mode, works out current and prior
' period date ranges from tblPeriods, and sets menu visibility and security flags. Later code uses
' the connections, recordsets and flags left behind in fields of the partial class, and several
' early exits return with only part of that state set.
Imports System.Data.SqlClient


Partial Public Class InteropUserControl
    Inherits UserControl

    ''' <summary>
    ''' Entry point called with the caller's account name, default directory, accounts-file path,
    ''' product-mode setting, ACH/PosPay transmit flag and command timeout. The steps run in a fixed
    ''' order: accounts file, account lookup, account connections, settings, menus, periods, then
    ''' security. Each later step reads flags or recordsets set by earlier ones, so reordering them
    ''' breaks the routine. A missing file, an unknown account, an empty Location or an empty tblACH
    ''' ends the routine quietly or after a message box, and the combo boxes and flags from any
    ''' earlier call stay as they were.
    ''' </summary>
    Public Sub GetConnections(straccount As String, strdefaultdirVB As String, strpathbrd As String, VB6intbrbafsetting As Integer, VB6boltransmittingwithachorpospay As Boolean, intvb6timeout As Integer)

        Dim e As Integer = 418

        ' Every step sits inside this one Try, so an exception anywhere stops the rest of setup.
        ' The Catch at the end reports the error, except right after a failed SQL Server open,
        ' where the message has already been shown.
        Try

            e = 420
            ' Startup timing trace. The time of day is stored in arrTimer at slot intTimerCounter
            ' and is shown in a message box only in timer mode. The counter advances only while it
            ' is 30 or less, so it stops at 31 and every later trace overwrites slot 31; arrTimer
            ' must therefore have at least 32 slots. The same block appears three more times
            ' below.
            tmStartupTimer03 = System.DateTime.Now.TimeOfDay.ToString
            e = 422
            strTimerString = "Start of GetConnections (InteropUserControl) - counter = " & intTimerCounter & " time: " & tmStartupTimer03
            e = 424
            arrTimer(intTimerCounter) = strTimerString
            e = 426
            If bolTimerMode = True Then
                e = 428
                MsgBox(strTimerString)
                e = 430
            End If
            e = 432
            If intTimerCounter > 30 Then
                e = 434
            Else
                e = 436
                intTimerCounter = intTimerCounter + 1
                e = 438
            End If
            e = 440
            ' Cleared on every call so that a value set during the previous account's session is
            ' not carried into this one.
            bolUsedQBOThisSessionThisAccount = False
            e = 442
            strTimerString = ""


            e = 444
            ' The caller's arguments are kept unchanged in the global* fields; the second set of
            ' copies just below supplies the names the rest of this routine reads.
            globalstraccount = straccount
            e = 446
            globalstrdefaultdirVB = strdefaultdirVB
            e = 448
            globalstrpathbrd = strpathbrd
            e = 450
            globalVB6intbrbafsetting = VB6intbrbafsetting
            e = 452
            globalVB6boltransmittingwithachorpospay = VB6boltransmittingwithachorpospay
            e = 454
            ' The caller's timeout is stored in intcommandtimeout for commands run after setup.
            intcommandtimeout = intvb6timeout

            e = 456
            straccountname = straccount
            e = 458
            strdefaultdir = strdefaultdirVB
            e = 460
            straccountsbrd = strpathbrd
            e = 462
            ' GetParent returns the folder that holds the accounts file. An empty or malformed
            ' path raises an exception here, and the outer Catch reports it.
            strparentfilepath = System.IO.Directory.GetParent(straccountsbrd).ToString

            e = 464
            ' An ADO State is an integer that is zero when closed, so any nonzero value counts as
            ' open. Closing first lets the routine run again without an "already open" error when
            ' the caller switches accounts.
            If cnnAccounts.State Then
                e = 466
                cnnAccounts.Close()
                e = 468
            End If
            e = 470
            If rstAccounts.State Then
                e = 472
                rstAccounts.Close()
                e = 474
            End If
            e = 476
            If rsttblSystemPersistent.State Then
                e = 478
                rsttblSystemPersistent.Close()
                e = 480
            End If

            e = 482
            'open Accounts file

            e = 484
            Dim strAccountsFile As String
            strAccountsFile = strdefaultdir & "accounts.brd"
            e = 486
            ' Only the caller's path is tested. When that file is absent the routine returns with
            ' no message and leaves the menus, connections and flags below untouched.
            If System.IO.File.Exists(straccountsbrd) Then
                e = 488
            Else
                e = 490
                Exit Sub
            End If

            e = 494
            If cnnAccounts.State Then
                e = 496
                cnnAccounts.Close()
                e = 498
            End If
            e = 500
            'open accounts.brd
            cnnAccounts.Open("provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & straccountsbrd & ";Jet OLEDB:Database Password=" & "ACCOUNTS_DB_PASSWORD" & ";")
            e = 502
            ' tblSystemPersistent is read from its first row. If the table is empty, the field
            ' reads below raise an error at EOF and the outer Catch ends setup.
            rsttblSystemPersistent.Open("SELECT * FROM tblSystemPersistent", cnnAccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            e = 504
            'the application that calls IUC sets the intDatabase, which determines whether Accounts.brd is .brd or SQL Server
            strComLineParameterReportName = ""

            e = 506

            ' intDatabase decides the storage for the rest of the routine: 1 means Jet .brd files
            ' and 2 means SQL Server. With any other value rstAccounts is never opened, so the BOF
            ' test further down raises an error on the closed recordset.
            intDatabase = rsttblSystemPersistent.Fields("fldintDatabase").Value

            e = 508
            ' These flags are taken straight from fields with no NULL check, so a NULL in any of
            ' them stops setup with a conversion error.
            bolisCitrix = rsttblSystemPersistent.Fields("fldDisplayEasySteps").Value
            e = 510
            bolisAlternateLocation = rsttblSystemPersistent.Fields("fldSysPersBoolean08").Value
            e = 512
            intSystemCustomCode = rsttblSystemPersistent.Fields("SystemCustomCode").Value
            e = 514
            bolSuppressGettingStartedIcons = rsttblSystemPersistent.Fields("fldSysPersBoolean09").Value
            e = 516
            bolGettingStartedIconsHelpisNowTicket = rsttblSystemPersistent.Fields("fldSysPersBoolean10").Value


            e = 518
            ' Jet lists accounts by Name and SQL Server by FieldOrderBy, descending. In both cases
            ' the account is later located with Find, not by its position.
            Select Case intDatabase
                Case 1
                    e = 520
                    rstAccounts.Open("SELECT * FROM AccountMaster ORDER BY Name", cnnAccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    e = 522
                Case 2
                    e = 524
                    rstAccounts.Open("SELECT * FROM AccountMaster ORDER BY FieldOrderBy DESC", cnnAccounts, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                    e = 526
            End Select

            e = 528
            ' Only system custom code 321 hides the Accounts tab; every other code shows it.
            If intSystemCustomCode = 321 Then
                e = 530
                bolSuppressAccountsTab = True
                e = 532
            Else
                e = 534
                bolSuppressAccountsTab = False
                e = 536
            End If

            e = 538
            ' An empty account name stops setup before any account data is opened. A nonempty name
            ' is also added to the control's caption.
            If straccountname <> "" Then
                e = 540
                strComLineParameterAccountName = straccountname
                'pass variable
                e = 542
                Me.Text = "DaldaLix Advanced Reporting" & " - " & strComLineParameterAccountName
                e = 544
            Else
                e = 546
                MsgBox("No account name found.")
                e = 548
                Exit Sub
            End If

            e = 552
            ' After the "No accounts listed" message, setup ends before any account database
            ' is opened.
            If rstAccounts.BOF And rstAccounts.EOF Then
                e = 554
                MsgBox("No accounts listed")
                e = 556
                Exit Sub
            Else
                e = 558
                rstAccounts.MoveFirst()
                e = 560
                ' Find searches forward from the current row, which is why MoveFirst comes
                ' first. It uses the quoted account name as the criteria value, and EOF after
                ' Find means the name is not in AccountMaster.
                rstAccounts.Find("Name" & "=" & "'" & Replace(strComLineParameterAccountName, "'", "''") & "'")
                e = 562
                If rstAccounts.EOF Then
                    e = 564
                    ' The account name is not among the rows loaded when rstAccounts was opened,
                    ' so the message asks for a restart and setup stops.
                    MsgBox("Please exit and then re-enter the software so that you can see an updated account list.")
                    e = 566
                    Exit Sub
                End If
                e = 570
                ' Location holds the account's data file path, which becomes the Jet data source
                ' below. The SQL Server connection does not use it because its catalog is the
                ' account name. An empty Location ends setup silently.
                strdeskaccountpath = rstAccounts.Fields("Location").Value
                e = 572
                If Len(strdeskaccountpath) < 1 Then
                    e = 574
                    Exit Sub
                End If
                e = 578

                e = 580
                ' InStr with text compare ignores case and returns a 1-based position, or 0 when
                ' the text is absent. A Location that contains this text anywhere, in any case,
                ' ends setup silently.
                Dim intBankRecComPosition As Integer = InStr(strdeskaccountpath, "bankreconciliationcom", CompareMethod.Text)
                e = 582
                If intBankRecComPosition > 0 Then
                    e = 584
                    Exit Sub
                End If

                'redirect the sample location
                e = 588
                ' For the account named sample, in any case, Jet mode switches to data\Sample.brd
                ' under the caller's default directory. SQL Server mode changes nothing, because
                ' its catalog name already comes from the account name.
                If LCase(strComLineParameterAccountName) = "sample" Then
                    e = 590
                    Select Case intDatabase
                        Case 1
                            e = 592
                            strdeskaccountpath = globalstrdefaultdirVB & "data\Sample.brd"
                            e = 594
                        Case 2
                            e = 596
                    End Select
                End If
                e = 598
            End If

            e = 600
            Select Case intDatabase
                Case 1

                    e = 602
                    ' This same connection string is used again when the ADODB connection is
                    ' opened for Jet further down, so both connections point at the same file.
                    connstrbrd = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strdeskaccountpath & ";Jet OLEDB:Database Password=" & "ACCOUNT_DB_PASSWORD" & ";"


                    e = 604
                    ' A nonzero State means the connection is not closed. It is closed first
                    ' because an ADO.NET connection accepts a new ConnectionString only while it
                    ' is closed.
                    If cnnhomebrd.State Then
                        e = 606
                        cnnhomebrd.Close()
                        e = 608
                    End If
                    e = 610
                    cnnhomebrd.ConnectionString = connstrbrd
                    e = 612
                    cnnhomebrd.Open()
                    e = 614
                Case 2

                    e = 616
                    ' The server name comes from tblSystemPersistent and the catalog is the
                    ' account name itself, so each account is its own database. Appending an empty
                    ' string turns a NULL server name into an empty string instead of failing the
                    ' assignment.
                    strSQLDataSource = rsttblSystemPersistent.Fields("fldSQLServername").Value & ""
                    e = 618
                    strSQLInitialCatalog = strComLineParameterAccountName
                    e = 620
                    bolsspi = False
                    ' The login is chosen in this order. If the MSDE flag is set, the fixed sa
                    ' login is used. Otherwise a nonempty stored login ID is used with its stored
                    ' password. Otherwise Windows integrated security is used. All three
                    ' connections built below follow this choice.
                    If rsttblSystemPersistent.Fields("fldSQLServer_MSDE").Value = True Then
                        e = 622
                        strSQLUserID = "sa"
                        e = 624
                        strSQLPassword = "SQL_SA_PASSWORD"
                        e = 626
                    Else
                        If Len(rsttblSystemPersistent.Fields("fldSQLServerID").Value) > 0 Then
                            e = 628
                            strSQLUserID = rsttblSystemPersistent.Fields("fldSQLServerID").Value & ""
                            e = 630
                            ' The stored password is kept encrypted. ckinteropcrypt.Decrypt
                            ' returns the plain form that goes into every connection built below.
                            strSQLPassword = rsttblSystemPersistent.Fields("fldServerEncryptedPassword").Value
                            e = 632
                            strSQLPassword = ckinteropcrypt.Decrypt(strSQLPassword)
                            e = 634
                        Else
                            e = 636
                            ' bolsspi is cleared above and set to True only here, so the
                            ' connection strings built below use integrated security only for
                            ' this login mode.
                            bolsspi = True
                            e = 638
                        End If
                    End If
                    e = 640
                    ' Copies of the chosen credentials kept in separate fields; at this point they
                    ' hold the same values as the main ones.
                    strSQLUserIDSample = strSQLUserID
                    e = 642
                    strSQLPasswordSample = strSQLPassword

                    e = 644
                    If bolsspi = False Then
                        e = 646
                        ' The SQL login form carries the user ID and password. The SSPI form in
                        ' the Else branch carries no credentials.
                        connstr = "Data Source=" & strSQLDataSource & ";" & "Initial Catalog=" & strSQLInitialCatalog & ";" & "User ID=" & strSQLUserID & ";" & "Password=" & strSQLPassword
                        e = 648
                    Else
                        e = 650
                        connstr = "Data Source=" & strSQLDataSource & ";" & "Initial Catalog=" & strSQLInitialCatalog & ";" & "Integrated Security=SSPI"
                        e = 652
                    End If


                    e = 654
                    If cnnhome.State Then
                        e = 656
                        cnnhome.Close()
                        e = 658
                    End If
                    e = 660
                    cnnhome.ConnectionString = connstr
                    e = 662
                    ' A failed open is treated as the state right after migrating to SQL Server:
                    ' boljustmigrated is set, a message with the error text is shown, and setup
                    ' continues. The cnnSQL2 open below then normally fails against the same
                    ' catalog. The outer Catch sees the flag, clears it and shows no second
                    ' message.
                    Try
                        e = 664
                        cnnhome.Open()
                        e = 666
                    Catch ex As Exception
                        e = 668
                        boljustmigrated = True
                        e = 670
                        MsgBox("Congratulations on migrating to SQL Server or SQL Server Express.  The next screen will enable you to create accounts.  Press ‘OK’ to continue." & vbNewLine & vbNewLine & " If you have not recently migrated, please review the message below:" & vbNewLine & vbNewLine & "Procedure: PRINEREX.InteropUserControl.GetConnections " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd, , "Congratulations")
                        e = 672
                    End Try
                    e = 674

                    If bolsspi = False Then
                        e = 676
                        ' Built exactly like connstr, so cnnSQL2 is a second, independent
                        ' connection to the same catalog with the same login.
                        connstrSQL2 = "Data Source=" & strSQLDataSource & ";" & "Initial Catalog=" & strSQLInitialCatalog & ";" & "User ID=" & strSQLUserID & ";" & "Password=" & strSQLPassword
                        e = 678
                    Else
                        e = 680
                        connstrSQL2 = "Data Source=" & strSQLDataSource & ";" & "Initial Catalog=" & strSQLInitialCatalog & ";" & "Integrated Security=SSPI"
                        e = 682
                    End If

                    e = 684
                    If cnnSQL2.State Then
                        e = 686
                        cnnSQL2.Close()
                        e = 688
                    End If
                    e = 690
                    cnnSQL2.ConnectionString = connstrSQL2
                    e = 692
                    ' If this open fails, the outer Catch takes over. After a failed cnnhome open,
                    ' the flag set in that inner Catch keeps the error from being reported twice.
                    cnnSQL2.Open()
                    e = 694

            End Select

            e = 696
            Select Case intDatabase
                Case 1
                    e = 698
                    ' ExecuteScalar returns the first column of the first row of tbllngperiod, or
                    ' Nothing when the table is empty. lngperiod is the current period number
                    ' searched for in tblPeriods later, and dtMonth supplies the caption of the
                    ' change-period menu item.
                    cmdGetPeriodBRD.Connection = cnnhomebrd
                    e = 700
                    cmdGetPeriodBRD.CommandText = "select fldlngperiod from tbllngperiod"
                    e = 702
                    lngperiod = cmdGetPeriodBRD.ExecuteScalar

                    e = 704
                    cmdGetPeriodBRD.CommandText = "select fldmonth from tbllngperiod"
                    e = 706
                    dtMonth = cmdGetPeriodBRD.ExecuteScalar
                    e = 708

                Case 2
                    e = 710
                    cmdGetPeriodSQL.Connection = cnnhome
                    e = 712
                    cmdGetPeriodSQL.CommandText = "select fldlngperiod from tbllngperiod"
                    e = 714
                    lngperiod = cmdGetPeriodSQL.ExecuteScalar

                    e = 716
                    cmdGetPeriodSQL.CommandText = "select fldmonth from tbllngperiod"
                    e = 718
                    dtMonth = cmdGetPeriodSQL.ExecuteScalar
                    e = 720
                ' With any other intDatabase value, lngperiod and dtMonth keep whatever they held
                ' before.
                Case Else
                    e = 722

            End Select

            e = 724
            ' cnnhomeADODB is the ADO (COM) connection behind the keyset recordsets below. It is
            ' separate from the ADO.NET connections opened above.
            If cnnhomeADODB.State Then
                e = 726
                cnnhomeADODB.Close()
                e = 728
            End If
            e = 730
            Select Case intDatabase
                Case 1
                    e = 732
                    cnnhomeADODB.Open(connstrbrd)
                    e = 734
                Case 2
                    e = 736
                    ' SQL Server mode uses the SQLNCLI11 native client provider, with connection
                    ' properties set one at a time. DataTypeCompatibility 80 makes the provider
                    ' report newer SQL Server types as types that ADO can handle.
                    cnnhomeADODB.Provider = "SQLNCLI11"
                    e = 738
                    cnnhomeADODB.Properties("DataTypeCompatibility").Value = 80
                    e = 740
                    ' Data Source is read again from the field rather than from strSQLDataSource,
                    ' so a NULL server name is not turned into an empty string here.
                    cnnhomeADODB.Properties("Data Source").Value = rsttblSystemPersistent.Fields("fldSQLServername").Value
                    e = 742
                    cnnhomeADODB.Properties("Initial Catalog").Value = strSQLInitialCatalog
                    e = 744
                    ' The login follows the same choice as the ADO.NET strings: a user ID and
                    ' password, or integrated security.
                    If bolsspi = False Then
                        e = 746
                        cnnhomeADODB.Properties("User Id").Value = strSQLUserID
                        e = 748
                        cnnhomeADODB.Properties("Password").Value = strSQLPassword
                        e = 750
                    Else
                        e = 752
                        cnnhomeADODB.Properties("Integrated Security").Value = "SSPI"
                        e = 754
                    End If
                    e = 756
                    cnnhomeADODB.Open()
                    e = 758

            End Select
            e = 760
            ' Closes every recordset this routine reopens, plus rstCustomImportMenus, so a second
            ' call for a different account starts with closed recordsets.
            If rsttblACH.State Then
                e = 762
                rsttblACH.Close()
                e = 764
            End If
            e = 766
            If rsttblPersistent.State Then
                e = 768
                rsttblPersistent.Close()
                e = 770
            End If
            e = 772
            If rsttblPersistent2.State Then
                e = 774
                rsttblPersistent2.Close()
                e = 776
            End If

            e = 778
            If rsttblPeriods.State Then
                e = 780
                rsttblPeriods.Close()
                e = 782
            End If
            e = 784
            If rstCustomImportMenus.State Then
                e = 786
                rstCustomImportMenus.Close()
                e = 788
            End If
            e = 790
            ' tblACH is read from its first row. An empty table ends setup here, before
            ' tblPersistent, tblPersistent2 and tblPeriods are opened, so menus, periods and
            ' security flags keep their earlier values.
            rsttblACH.Open("SELECT * FROM tblACH", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

            e = 792
            If rsttblACH.BOF And rsttblACH.EOF Then
                e = 794
                Exit Sub
            Else

                e = 798

                e = 800
                ' The Canada/US flag comes from tblACH's first row with no NULL check.
                bolCanada_US = rsttblACH.Fields("fldtblACHBoolean42").Value
                e = 802
                ' Personal/corporate codes 14, 16, 18 and 24 change nothing, so bolACHshowtext6
                ' keeps its earlier value. Codes 21 to 23 hide the edit button and set
                ' bolisReturnNOCEnrollAcct. Any other code only clears bolACHshowtext6.
                ' bolisReturnNOCEnrollAcct is never cleared here, so once it is set it stays True
                ' for later calls.
                Select Case rsttblACH.Fields("ACH_PersonalorCorporate").Value
                    Case 14, 16, 18, 24
                        e = 804
                    Case 21, 22, 23
                        e = 806
                        btnedit.Visible = False
                        e = 808
                        bolACHshowtext6 = False
                        e = 810
                        bolisReturnNOCEnrollAcct = True
                        e = 812
                    Case Else
                        e = 814
                        bolACHshowtext6 = False
                        e = 816
                End Select

                e = 818
                bolACHConsolidated = False
                e = 820
                ' The account counts as consolidated when either flag is True, but a NULL in
                ' either one forces False. For example, True with NULL gives False, while True
                ' with False gives True.
                If rsttblACH.Fields("fldtblACHBoolean36").Value Is DBNull.Value Or rsttblACH.Fields("fldtblACHBoolean27").Value Is DBNull.Value Then
                    e = 822
                    bolACHConsolidated = False
                    e = 824
                Else
                    e = 826
                    If rsttblACH.Fields("fldtblACHBoolean36").Value = True Or rsttblACH.Fields("fldtblACHBoolean27").Value = True Then
                        e = 828
                        bolACHConsolidated = True
                        e = 830
                    Else
                        e = 832
                        bolACHConsolidated = False
                        e = 834
                    End If
                    e = 836
                End If
            End If

            e = 838
            rsttblPersistent.Open("SELECT * FROM tblPersistent", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            e = 840
            rsttblPersistent2.Open("SELECT * FROM tblPersistent2", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            e = 842
            ' Ordering by Period matters: the period-date logic below finds the current period and
            ' then uses MovePrevious to reach earlier periods.
            rsttblPeriods.Open("SELECT * FROM tblPeriods Order by Period", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            e = 844
            ' A local recordset reads two tblPersistent3 flags from its first row and is closed
            ' right away. If the table is empty, the field reads raise an error.
            Dim rsttblPersistent3 As New ADODB.Recordset
            e = 846
            If rsttblPersistent3.State Then
                e = 848
                rsttblPersistent3.Close()
                e = 850
            End If
            e = 852
            rsttblPersistent3.Open("SELECT fldPers3bool50, fldPers3bool57 FROM tblPersistent3", cnnhomeADODB, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            e = 854
            bolExcludeUnmatchedFromRematching = rsttblPersistent3.Fields("fldPers3bool50").Value
            e = 856
            bolShowFullAccountNumber_v2 = rsttblPersistent3.Fields("fldPers3bool57").Value
            e = 858
            rsttblPersistent3.Close()
            e = 860
            ' Each guarded read like this one turns a NULL field into a default, such as an empty
            ' string, False or "none", instead of failing on the conversion.
            If rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value Is DBNull.Value Then
                e = 862
                strSeedForEncryptionGF = ""
                e = 864
            Else
                e = 866
                strSeedForEncryptionGF = rsttblPersistent.Fields("fldPGPDefaultHotkey903Plus").Value
                e = 868
            End If
            e = 870
            ' Checks that tblPersistent2 has a row. When the table is empty,
            ' bolshowclassicreporting keeps its earlier value.
            If rsttblPersistent2.EOF = False And rsttblPersistent2.BOF = False Then
                e = 872
                If rsttblPersistent2.Fields("fldAdvancedReportingShow").Value Is DBNull.Value Then
                    e = 874
                    bolshowclassicreporting = False
                    e = 876
                Else
                    e = 878
                    bolshowclassicreporting = rsttblPersistent2.Fields("fldAdvancedReportingShow").Value
                    e = 880
                End If
                e = 882
            End If
            e = 884
            ' This read has no EOF guard and no NULL check, so tblPersistent2 must have a row with
            ' a non-NULL value here; otherwise the outer Catch ends setup.
            bolShowSecurityMenuSelection = rsttblPersistent2.Fields("fldPers2bool15").Value
            e = 886
            bolShowGettingStarted = True
            e = 888
            If rsttblPersistent2.EOF = False And rsttblPersistent2.BOF = False Then
                e = 890
                If rsttblPersistent2.Fields("fldPers2bool16").Value Is DBNull.Value Then
                    e = 892
                    bolShowGettingStarted = True
                    e = 894
                Else
                    e = 896
                    ' The flag works in reverse: False or NULL in fldPers2bool16 shows Getting
                    ' Started, and only True hides it.
                    If rsttblPersistent2.Fields("fldPers2bool16").Value = False Then
                        e = 898
                        bolShowGettingStarted = True
                        e = 900
                    Else
                        e = 902
                        bolShowGettingStarted = False
                        e = 904
                    End If
                    e = 906
                End If
                e = 908
            End If

            e = 910
            ' When tblPersistent is empty, bolshowadvancedrecon is left as it was.
            If rsttblPersistent.EOF = False And rsttblPersistent.BOF = False Then
                e = 912
                If rsttblPersistent.Fields("fldShowReconciliation").Value Is DBNull.Value Then
                    e = 914
                    bolshowadvancedrecon = False
                    e = 916
                Else
                    e = 918
                    ' ADO matches field names without regard to case, so this reads the same
                    ' column tested just above.
                    bolshowadvancedrecon = rsttblPersistent.Fields("fldshowreconciliation").Value
                    e = 920
                End If
                e = 922

            End If
            e = 924
            intSystemBRBAFSetting = VB6intbrbafsetting
            e = 926
            ' Only True sets bolisnotUSdate; False and NULL both keep US date format.
            If rsttblPersistent2.Fields("fldInternationalFormat").Value Is DBNull.Value Then
                e = 928
                bolisnotUSdate = False
                e = 930
            Else
                e = 932
                If rsttblPersistent2.Fields("fldInternationalFormat").Value = True Then
                    e = 934
                    bolisnotUSdate = True
                    e = 936
                Else
                    e = 938
                    bolisnotUSdate = False
                    e = 940
                End If
                e = 942
            End If

            e = 944
            bolRunningQBSoftware = False
            e = 946
            If rsttblPersistent2.Fields("fldPers2bool48").Value Is DBNull.Value Then
                e = 948
                bolRunningQBSoftware = False
                e = 950
            Else
                e = 952
                If rsttblPersistent2.Fields("fldPers2bool48").Value = True Then
                    e = 954
                    bolRunningQBSoftware = True
                    e = 956
                Else
                    e = 958
                    bolRunningQBSoftware = False
                    e = 960
                End If
                e = 962
            End If

            e = 964
            bolTransmittingwithACHorPosPay = VB6boltransmittingwithachorpospay
            e = 966
            ' Maps the product-mode setting to intBR1_BPP2_ACH3. Setting 1 stays 1. Setting 2
            ' becomes 3 when the caller is transmitting with ACH or PosPay, and 2 otherwise. Any
            ' other value becomes 3. For example, setting 2 with the transmit flag True gives 3.
            Select Case intSystemBRBAFSetting
                Case 1 'Bank recon
                    e = 968
                    intBR1_BPP2_ACH3 = 1
                    e = 970
                Case 2 'PosPay
                    e = 972
                    If bolTransmittingwithACHorPosPay = True Then
                        e = 974
                        intBR1_BPP2_ACH3 = 3
                        e = 976
                    Else
                        e = 978
                        intBR1_BPP2_ACH3 = 2
                        e = 980
                    End If
                    e = 982
                Case Else
                    e = 984
                    intBR1_BPP2_ACH3 = 3
                    e = 986
            End Select

            e = 988

            ' A NULL or empty version marks an upgrade as needed and sets the NULL/empty flag, but
            ' does not show the upgrade button. Only a stored version lower than
            ' strVersionStoredCodedProcedure shows it. When both values are text they are compared
            ' character by character, so "10" counts as lower than "9".
            ' bolStoredProcedureUpgradeNeeded is only ever set to True here, never reset.
            If IsDBNull(rsttblPersistent2.Fields("fldAdvancedReportingVersionStoredProcedure").Value) Then
                e = 990
                bolStoredProcedureUpgradeNeeded = True
                e = 992
                bolStoredProcedureVersionNULLEMPTY = True
                e = 994
            Else
                e = 996
                If Len(rsttblPersistent2.Fields("fldAdvancedReportingVersionStoredProcedure").Value) < 1 Then
                    e = 998
                    bolStoredProcedureUpgradeNeeded = True
                    e = 1000
                    bolStoredProcedureVersionNULLEMPTY = True
                    e = 1002
                Else
                    e = 1004
                    If rsttblPersistent2.Fields("fldAdvancedReportingVersionStoredProcedure").Value < strVersionStoredCodedProcedure Then
                        e = 1006
                        bolStoredProcedureUpgradeNeeded = True
                        e = 1008
                        btnUpgradeStoredProcedures.Visible = True
                        e = 1010
                    End If
                    e = 1012
                End If
                e = 1014
            End If
            e = 1016
            ' A NULL transmit method becomes "none" and a NULL default issue file name becomes an
            ' empty string.
            If rsttblPersistent.Fields("PosPayTransmitMethod").Value Is DBNull.Value Then
                e = 1018
                strpospaytransmitmethod = "none"
                e = 1020
            Else
                e = 1022
                strpospaytransmitmethod = rsttblPersistent.Fields("PosPayTransmitMethod").Value
                e = 1024
            End If
            e = 1026
            If rsttblPersistent.Fields("PosPayDefIssueFileName").Value Is DBNull.Value Then
                e = 1028
                strpospaydefissuefilename = ""
                e = 1030
            Else
                e = 1032
                strpospaydefissuefilename = rsttblPersistent.Fields("PosPayDefIssueFileName").Value
                e = 1034
            End If
            e = 1036
            ' The two site flags are read only while tblPersistent is open, with NULL treated as
            ' False.
            If rsttblPersistent.State = ADODB.ObjectStateEnum.adStateOpen Then
                e = 1038
                If rsttblPersistent.Fields("fldonCC").Value Is DBNull.Value Then
                    e = 1040
                    bolCCon = False
                    e = 1042
                Else
                    e = 1044
                    ' When the recordset is not open, bolCCon and bolSiteson keep their earlier
                    ' values.
                    bolCCon = rsttblPersistent.Fields("fldonCC").Value
                    e = 1046
                End If
                e = 1048
                If rsttblPersistent.Fields("fldOnSite").Value Is DBNull.Value Then
                    e = 1050
                    bolSiteson = False
                    e = 1052
                Else
                    e = 1054
                    bolSiteson = rsttblPersistent.Fields("fldonSite").Value
                    e = 1056
                End If
                e = 1058
            End If


            e = 1060
            ' CustomCode has no NULL check, so a NULL here ends setup. Only code 2073 loads
            ' strRightNetworkServer; for any other code it keeps its earlier value.
            intcustomcode = rsttblPersistent.Fields("CustomCode").Value
            e = 1062
            If intcustomcode = 2073 Then
                e = 1064
                If rsttblPersistent.Fields("UTableNameBank").Value Is DBNull.Value Then
                    e = 1066
                    strRightNetworkServer = ""
                    e = 1068
                Else
                    e = 1070
                    strRightNetworkServer = rsttblPersistent.Fields("UTableNameBank").Value
                    e = 1072
                End If
                e = 1074
            End If
            e = 1076
            ' Clears six shared strings so that values from the previous account are not reused.
            strSamplePers3Memo01 = ""
            e = 1078
            strSamplePers3Memo02 = ""
            e = 1080
            strSamplePers3Text42 = ""
            e = 1082
            strPers3Pers3Memo01 = ""
            e = 1084
            strPers3Pers3Memo02 = ""
            e = 1086
            strPers3Pers3Text42 = ""

            e = 1088
            bolQBOEUseDatabase_Variable = False
            e = 1090
            strCustomText1 = rsttblSystemPersistent.Fields("fldCustomText1").Value & ""
            e = 1092
            ' Full account numbers are shown when fldCustomText1 matches either literal code, or
            ' when the tblPersistent3 flag read above is True.
            If strCustomText1 = "ACCOUNTFULL835354" Or strCustomText1 = "ACCOUNTFULL27" Or bolShowFullAccountNumber_v2 = True Then
                e = 1094
                bolDisplayFullAccount = True
                e = 1096
            Else
                e = 1098
                bolDisplayFullAccount = False
                e = 1100
            End If


            e = 1102
            ' Creates new, empty adapters, data sets and command builders for the storage in use,
            ' replacing any left from an earlier call. cmdbuilder2 is attached to da2, which this
            ' routine does not create, so da2 must already be assigned for that builder to
            ' generate commands.
            Select Case intDatabase

                Case 1
                    e = 1104
                    'global data variables
                    daRecordsbrd = New OleDb.OleDbDataAdapter
                    e = 1106
                    dsrecordsbrd = New DataSet
                    e = 1108
                    ' The OleDb command builder is tied to daRecordsbrd so it can generate update
                    ' commands once a select command is set on that adapter.
                    cmdbuilderbrd = New OleDb.OleDbCommandBuilder(daRecordsbrd)
                    e = 1110
                Case 2
                    e = 1112
                    'global data variables
                    daRecords = New SqlClient.SqlDataAdapter
                    e = 1114
                    dsRecords = New DataSet
                    e = 1116
                    ' The SQL command builder is tied to daRecords in the same way for SQL Server
                    ' accounts.
                    cmdbuilder = New SqlClient.SqlCommandBuilder(daRecords)
                    e = 1118
                    cmdbuilder2 = New SqlClient.SqlCommandBuilder(da2)
                    e = 1120

            End Select

            e = 1122
            tmStartupTimer18 = System.DateTime.Now.TimeOfDay.ToString
            e = 1124
            strTimerString = "Middle of GetConnections (InteropUserControl) prior to loading available reports - counter = " & intTimerCounter & " time: " & tmStartupTimer18
            e = 1126
            arrTimer(intTimerCounter) = strTimerString
            e = 1128
            If bolTimerMode = True Then
                e = 1130
                MsgBox(strTimerString)
                e = 1132
            End If
            e = 1134
            If intTimerCounter > 30 Then
                e = 1136
            Else
                e = 1138
                intTimerCounter = intTimerCounter + 1
                e = 1140
            End If
            e = 1142
            strTimerString = ""


            '-------------------------- load available reports --------------------------------------------------------
            e = 1144
            ' Combo1 is rebuilt from scratch for each product mode. Empty strings act as spacer
            ' rows and angle-bracketed strings act as headings, but both are ordinary items that
            ' can be selected. Each report is added as its plain display text, so that exact text
            ' is what a selection returns.
            Select Case intSystemBRBAFSetting
                'BR_ Bank recon

                'when filtering, it only exports the visible records to excel.

                Case 1
                    e = 1146
                    Me.btnUnMatchRecords.Visible = True
                    e = 1148
                    With Combo1
                        e = 1150
                        .Items.Clear()
                        e = 1152
                        .Items.Add("Select a Report")
                        e = 1154
                        .Items.Add("")


                        e = 1156
                        ' System custom code 242 adds a heading and site items at the top of the
                        ' list. When tblPersistent Text1 equals DisableCodeFiltering, the single
                        ' site item is replaced by two items; NULL or any other text keeps the
                        ' single item. The same test is repeated near the end of the list for the
                        ' matching detail items.
                        If rsttblSystemPersistent.Fields("SystemCustomCode").Value = 242 Then
                            e = 1158
                            .Items.Add("<Cottonwood...>")
                            e = 1160
                            If rsttblPersistent.Fields("Text1").Value Is DBNull.Value Then
                                e = 1162
                                .Items.Add("Site Reconciliation")
                                e = 1164
                            Else

                                e = 1166
                                If rsttblPersistent.Fields("Text1").Value = "DisableCodeFiltering" Then
                                    e = 1168
                                    .Items.Add("Store Cash Rec.")
                                    e = 1170
                                    .Items.Add("AP Operating")
                                    e = 1172
                                Else

                                    e = 1174
                                    .Items.Add("Site Reconciliation")
                                    e = 1176
                                End If
                                e = 1178
                            End If
                            e = 1180
                            .Items.Add("Ending Balances by Period")
                            e = 1182
                            .Items.Add("Ending Balances by Site")
                            e = 1184
                            .Items.Add(" ")
                            e = 1186
                        End If

                        e = 1188
                        ' Both storage types add the same two rows; any other intDatabase value
                        ' adds nothing here.
                        Select Case intDatabase
                            Case 1 'brd
                                e = 1190
                                .Items.Add("Quick Find")
                                e = 1192
                                .Items.Add("")
                                e = 1194
                            Case 2 'SQL
                                e = 1196
                                .Items.Add("Quick Find")
                                e = 1198
                                .Items.Add("")
                                e = 1200
                        End Select


                        e = 1202
                        ' Custom code 246 adds its block of check-tracking items; custom code 237
                        ' adds a single detail item further down.
                        If rsttblPersistent.Fields("CustomCode").Value = 246 Then
                            e = 1204
                            .Items.Add("Issued Checks")
                            e = 1206
                            .Items.Add("RPO")
                            e = 1208
                            .Items.Add("RPO Exceptions")
                            e = 1210
                            .Items.Add("RPO Not Reissued")
                            e = 1212
                            .Items.Add("Reissued")
                            e = 1214
                            .Items.Add("Reissued Exceptions")
                            e = 1216
                            .Items.Add("Stale Checks")
                            e = 1218
                            .Items.Add("Stop Payments")
                            e = 1220
                            .Items.Add("Check History")
                            e = 1222
                            .Items.Add("")
                            e = 1224
                        End If

                        e = 1226
                        If rsttblPersistent.Fields("CustomCode").Value = 237 Then
                            e = 1228
                            .Items.Add("BAI Detail")
                            e = 1230
                            .Items.Add("")
                            e = 1232
                        End If


                        e = 1234
                        .Items.Add("< Record Listings >")
                        e = 1236
                        .Items.Add("All Records")
                        e = 1238
                        .Items.Add("All Records (All Text Fields)")
                        e = 1240
                        .Items.Add("Bank Only")
                        e = 1242
                        .Items.Add("General Ledger Only")
                        e = 1244
                        .Items.Add("Unimportable Records")
                        e = 1246
                        .Items.Add("Unimportable Records - Last Import")
                        e = 1248
                        .Items.Add("")

                        e = 1250
                        .Items.Add("< Reports >")


                        e = 1252
                        ' Code 324 puts the current-unmatched item under its own heading, with
                        ' spacers around it. Every other code adds the same item with no heading.
                        If intcustomcode = 324 Then
                            e = 1254
                            .Items.Add("")
                            e = 1256
                            .Items.Add("< TELREVIO Custom >")
                            e = 1258
                            .Items.Add("Unmatched Items thru current")
                            e = 1260
                            .Items.Add("")
                            e = 1262
                        Else
                            e = 1264
                            .Items.Add("Unmatched Items thru current")
                            e = 1266
                        End If
                        e = 1268
                        .Items.Add("Unmatched Items (period sensitive)")
                        e = 1270
                        .Items.Add("Unmatched without OS Checks")

                        e = 1272
                        .Items.Add("Matched Only")
                        e = 1274
                        .Items.Add("Outstanding Checks")

                        e = 1276
                        .Items.Add("Conditional Matches to Review")
                        e = 1278
                        .Items.Add("Conditional Matches Accepted")
                        e = 1280
                        .Items.Add("")
                        e = 1282
                        .Items.Add(" < Other >")
                        e = 1284
                        .Items.Add("Import Logs")
                        e = 1286
                        .Items.Add("Periods")
                        e = 1288
                        .Items.Add("Unmark Reconciled Periods")
                        e = 1290
                        .Items.Add("Automation log")
                        e = 1292
                        .Items.Add("Manually Added Records")
                        e = 1294
                        .Items.Add("Balancing Entries")
                        e = 1296
                        .Items.Add("")
                        e = 1298
                        .Items.Add("")
                        e = 1300
                        .Items.Add("")
                        e = 1302
                        ' These three rows are a warning shown inside the list. The items after
                        ' them are still added and can be picked.
                        .Items.Add("<Do not click the reports below>")
                        e = 1304
                        .Items.Add("<Instead, run from Maintenance or>")
                        e = 1306
                        .Items.Add("<the origination form/report>")

                        e = 1308
                        .Items.Add("Matched - Out of Balance")

                        e = 1310
                        .Items.Add("TS Support")
                        e = 1312
                        .Items.Add("Reconciliation Report")
                        e = 1314
                        .Items.Add("Reconciliation Report Out of Balance")
                        e = 1316
                        .Items.Add("Bank Statement Summary")
                        e = 1318
                        .Items.Add("Bank Statement Detail")
                        e = 1320
                        .Items.Add("GL Statement Summary")
                        e = 1322
                        .Items.Add("GL Statement Detail")
                        e = 1324
                        .Items.Add("")
                        e = 1326
                        .Items.Add("")
                        e = 1328
                        .Items.Add("")
                        e = 1330
                        .Items.Add("< Legacy >")
                        e = 1332
                        .Items.Add("Custom Menus")
                        e = 1334
                        .Items.Add("In process - integration only")

                        e = 1336
                        If rsttblSystemPersistent.Fields("SystemCustomCode").Value = 242 Then
                            e = 1338
                            If rsttblPersistent.Fields("Text1").Value Is DBNull.Value Then
                                e = 1340
                                .Items.Add("Site Reconciliation Details")
                                e = 1342
                            Else
                                e = 1344
                                If rsttblPersistent.Fields("Text1").Value = "DisableCodeFiltering" Then
                                    e = 1346
                                    .Items.Add("Store Cash Rec. Details")
                                    e = 1348
                                    .Items.Add("AP Operating Details")
                                    e = 1350
                                Else
                                    e = 1352
                                    .Items.Add("Site Reconciliation Details")
                                    e = 1354
                                End If
                                e = 1356
                            End If
                            e = 1358
                            .Items.Add(" ")
                            e = 1360
                        End If
                        e = 1362
                        .Items.Add("Control Panel Summary")
                        e = 1364
                        .Items.Add("Control Panel Detail")


                        e = 1366
                        ' The Admin role with custom code 2092 gets three security listings under
                        ' a heading; with code 3095 it gets only the users listing. Both tests
                        ' need the exact role text Admin.
                        If strVB6RoleName = "Admin" And intcustomcode = 2092 Then
                            e = 1368
                            .Items.Add("<Security Listings (Admin Only)>")
                            e = 1370
                            .Items.Add("Security - Users")
                            e = 1372
                            .Items.Add("Security - Roles")
                            e = 1374
                            .Items.Add("Security - Features")
                            e = 1376
                            .Items.Add("")
                            e = 1378
                            .Items.Add("")
                            e = 1380
                        End If

                        e = 1382
                        If strVB6RoleName = "Admin" And intcustomcode = 3095 Then
                            e = 1384
                            .Items.Add("")
                            e = 1386
                            .Items.Add("Security - Users")
                            e = 1388
                            .Items.Add("")
                            e = 1390
                        End If

                        e = 1392
                        ' Selecting the placeholder means no report is chosen when the control
                        ' first appears.
                        .SelectedItem = "Select a Report"
                        e = 1394
                    End With
                    e = 1396


                Case 2

                    e = 1398
                    ' PosPay mode hides the unmatch button that bank-recon mode shows.
                    Me.btnUnMatchRecords.Visible = False

                    e = 1400
                    ' PosPay mode with transmitting turned on builds the ACH-style list; without
                    ' transmitting it builds the shorter list in the Else branch.
                    If bolTransmittingwithACHorPosPay = True Then
                        e = 1402
                        With Combo1
                            e = 1404
                            .Items.Clear()
                            e = 1406
                            .Items.Add("Select a Report")
                            e = 1408
                            .Items.Add("")

                            e = 1410
                            .Items.Add("< Search >")

                            e = 1412
                            .Items.Add("Quick Find")

                            e = 1414
                            .Items.Add("")
                            e = 1416
                            .Items.Add("< Record Listings >")

                            e = 1418
                            .Items.Add("All Records")
                            e = 1420
                            .Items.Add("All Records (All Text Fields)")

                            e = 1422
                            .Items.Add("")

                            e = 1424
                            ' The CTX import flag replaces the three ACH untransmitted items with
                            ' the two CTX items.
                            If rsttblPersistent.Fields("fldCTX_EDI_Import").Value = True Then
                                e = 1426
                                .Items.Add("Untransmitted CTX Records")
                                e = 1428
                                .Items.Add("Transmitted CTX Records")
                                e = 1430
                            Else
                                e = 1432
                                .Items.Add("Untransmitted ACH Records")
                                e = 1434
                                .Items.Add("Untransmitted ACH Credits")
                                e = 1436
                                .Items.Add("Untransmitted ACH Debits")
                                e = 1438
                            End If

                            e = 1440
                            .Items.Add("")
                            e = 1442
                            .Items.Add("Unimportable Records")
                            e = 1444
                            .Items.Add("Unimportable Records - Last Import")
                            e = 1446
                            .Items.Add("")
                            e = 1448
                            .Items.Add("Last Records Imported")
                            e = 1450
                            .Items.Add("Last ACH Records Transmitted")
                            e = 1452
                            Select Case intDatabase
                                Case 1
                                    e = 1454
                                    .Items.Add("Deleted Records")
                                    e = 1456
                                Case 2
                                    e = 1458
                                    ' Deleted Records always appears on Jet, but on SQL Server
                                    ' only when UFileNameGL holds that exact literal.
                                    If rsttblPersistent.Fields("UFileNameGL").Value = "ALLOWDELETE45256" Then
                                        e = 1460
                                        .Items.Add("Deleted Records")
                                        e = 1462
                                    End If
                                    e = 1464
                            End Select

                            e = 1466
                            .Items.Add("")
                            e = 1468
                            .Items.Add("< Reports >")
                            e = 1470
                            .Items.Add("Import Logs")
                            e = 1472
                            .Items.Add("Transmittal Log")
                            e = 1474
                            .Items.Add("Records By Transmission")
                            e = 1476
                            .Items.Add("Manually Added Records")

                            e = 1478
                            .Items.Add("")
                            e = 1480
                            .Items.Add("< Profile Based >")

                            e = 1482
                            .Items.Add("All Profiles")
                            e = 1484
                            .Items.Add("Customers")
                            e = 1486
                            .Items.Add("Employees")
                            e = 1488
                            .Items.Add("Vendors")
                            e = 1490
                            .Items.Add("Audit Profile Changes")
                            e = 1492
                            .Items.Add("Audit New Profiles")
                            e = 1494
                            ' Licence gating, traced through the branches. Unregistered installs
                            ' get every item. Registered installs get TXP only when intACHlicense
                            ' is above 1, the email block when the licence is above 1 or
                            ' bolEmailAddedToStandardACH is set, and the returns block only when
                            ' the licence is above 2. With licence 2 and no email flag: TXP and
                            ' emails, no returns. With licence 1 and the email flag: emails only.
                            If bolisregistered Then
                                e = 1496
                                If intACHlicense > 1 Then
                                    e = 1498
                                    .Items.Add("TXP - Government Agencies")
                                    e = 1500
                                Else
                                    e = 1502
                                End If
                                e = 1504
                            Else
                                e = 1506
                                .Items.Add("TXP - Government Agencies")
                                e = 1508
                            End If
                            e = 1510
                            .Items.Add("Recurring & Pre-note Transactions")
                            e = 1512
                            .Items.Add("Profiles – Information Missing")
                            e = 1514
                            If bolisregistered Then
                                e = 1516
                                If bolEmailAddedToStandardACH = True Or intACHlicense > 1 Then
                                    e = 1518
                                    .Items.Add("")
                                    e = 1520
                                    .Items.Add("< Emails >")
                                    e = 1522
                                    .Items.Add("Email - Notification Mark/Unmark")
                                    e = 1524
                                    .Items.Add("Email log - This Account")
                                    e = 1526
                                    .Items.Add("Email log - This Workstation")
                                    e = 1528
                                    .Items.Add("")
                                    e = 1530
                                Else
                                    e = 1532
                                End If
                                e = 1534
                                If intACHlicense > 2 Then
                                    e = 1536
                                    .Items.Add("")
                                    e = 1538
                                    .Items.Add("Multiple Origination Accounts")
                                    e = 1540
                                    .Items.Add("")
                                    e = 1542
                                    .Items.Add("< Returns >")
                                    e = 1544
                                    .Items.Add("ACH Return Files - All Records")
                                    e = 1546
                                    .Items.Add("ACH Return Files - Returns Only")
                                    e = 1548
                                    .Items.Add("ACH Return Files - Changes Only")
                                    e = 1550
                                    .Items.Add("")
                                    e = 1552
                                Else
                                    e = 1554
                                End If
                                e = 1556
                            Else
                                e = 1558
                                .Items.Add("Multiple Origination Accounts")
                                e = 1560
                                .Items.Add("")
                                e = 1562
                                .Items.Add("< Returns >")
                                e = 1564
                                .Items.Add("ACH Return Files - All Records")
                                e = 1566
                                .Items.Add("ACH Return Files - Returns Only")
                                e = 1568
                                .Items.Add("ACH Return Files - Changes Only")
                                e = 1570
                                .Items.Add("")
                                e = 1572
                                .Items.Add("< Emails >")
                                e = 1574
                                .Items.Add("Email - Notification Mark/Unmark")
                                e = 1576
                                .Items.Add("Email log - This Account")
                                e = 1578
                                .Items.Add("Email log - This Workstation")
                                e = 1580
                                .Items.Add("")
                                e = 1582
                            End If

                            e = 1584
                            .Items.Add("Periods")
                            e = 1586
                            .Items.Add("Automation log")
                            e = 1588
                            .Items.Add("")
                            e = 1590
                            ' Custom code 484 adds three ABA number listings, each with its own
                            ' sort order.
                            If intcustomcode = 484 Then
                                e = 1592
                                .Items.Add("<ABA Number Listings>")
                                e = 1594
                                .Items.Add("ABA Numbers (by ABA Number)")
                                e = 1596
                                .Items.Add("ABA Numbers (by Date)")
                                e = 1598
                                .Items.Add("ABA Numbers (by Bank Name)")
                                e = 1600
                            End If
                            e = 1602
                            .Items.Add("")
                            e = 1604
                            .Items.Add("")
                            e = 1606
                            .Items.Add("")
                            e = 1608
                            .Items.Add("< Legacy >")

                            e = 1610
                            .Items.Add("Customers, Employees, and Vendors")

                            e = 1612
                            .Items.Add("TS Support")
                            e = 1614
                            ' The legacy items follow the same gating. Registered installs need a
                            ' licence above 1 for the tax forms and custom menus, and a licence
                            ' above 1 or the email flag for the legacy email item. Unregistered
                            ' installs get all four items.
                            If bolisregistered Then
                                e = 1616
                                If bolEmailAddedToStandardACH = True Or intACHlicense > 1 Then
                                    e = 1618
                                    .Items.Add("Email - Notification Mark/Unmark - Legacy")
                                    e = 1620
                                End If

                                e = 1622
                                If intACHlicense > 1 Then
                                    e = 1624
                                    .Items.Add("Tax Forms (TXP)")
                                    e = 1626
                                    .Items.Add("Custom Menus")
                                    e = 1628
                                    .Items.Add("In process - integration only")
                                    e = 1630
                                Else
                                    e = 1632
                                End If
                                e = 1634
                            Else
                                e = 1636
                                .Items.Add("Tax Forms (TXP)")
                                e = 1638
                                .Items.Add("Email - Notification Mark/Unmark - Legacy")
                                e = 1640
                                .Items.Add("Custom Menus")
                                e = 1642
                                .Items.Add("In process - integration only")
                                e = 1644
                            End If

                            e = 1646
                            .Items.Add("Control Panel Summary")
                            e = 1648
                            .Items.Add("Control Panel Detail")
                            e = 1650
                            .Items.Add("Verification-Profiles")
                            e = 1652
                            .Items.Add("Verification-Transactions")
                            e = 1654
                            .Items.Add("Re-Transmit a File")

                            e = 1656
                            If strVB6RoleName = "Admin" And intcustomcode = 2092 Then
                                e = 1658
                                .Items.Add("")
                                e = 1660
                                .Items.Add("")
                                e = 1662
                                .Items.Add("<Security Listings (Admin Only)>")
                                e = 1664
                                .Items.Add("Security - Users")
                                e = 1666
                                .Items.Add("Security - Roles")
                                e = 1668
                                .Items.Add("Security - Features")
                                e = 1670
                                .Items.Add("")
                                e = 1672
                                .Items.Add("")
                                e = 1674
                            End If

                            e = 1676
                            If strVB6RoleName = "Admin" And intcustomcode = 3095 Then
                                e = 1678
                                .Items.Add("")
                                e = 1680
                                .Items.Add("Security - Users")
                                e = 1682
                                .Items.Add("")
                                e = 1684
                            End If
                            e = 1686
                            .SelectedItem = "Select a Report"
                            e = 1688
                        End With

                        e = 1690
                    Else

                        ' Without transmitting, custom codes 251, 273 and 245 each put their own
                        ' items first; the rest of the list is the same for every code.
                        e = 1692
                        With Combo1

                            e = 1694
                            .Items.Clear()
                            e = 1696
                            .Items.Add("Select a Report")
                            e = 1698
                            .Items.Add("")

                            e = 1700
                            If rsttblPersistent.Fields("CustomCode").Value = 251 Then
                                e = 1702
                                .Items.Add("< DRAVARIO >")
                                e = 1704
                                .Items.Add("DRAVARIO - All Records")
                                e = 1706
                                .Items.Add("DRAVARIO - Adjustments")
                                e = 1708
                                .Items.Add("")
                                e = 1710
                            End If

                            e = 1712
                            If rsttblPersistent.Fields("CustomCode").Value = 273 Then
                                e = 1714
                                .Items.Add("DorneVik")
                                e = 1716
                                .Items.Add("")
                                e = 1718
                            End If

                            e = 1720
                            If rsttblPersistent.Fields("CustomCode").Value = 245 Then
                                e = 1722
                                .Items.Add("< Fidelity >")
                                e = 1724
                                .Items.Add("Users")
                                e = 1726
                                .Items.Add("Accounts")
                                e = 1728
                                .Items.Add("Users-Accounts")
                                e = 1730
                                .Items.Add("")
                                e = 1732
                            Else
                                e = 1734
                            End If
                            e = 1736
                            .Items.Add("Quick Find")
                            e = 1738
                            .Items.Add("")

                            e = 1740
                            .Items.Add("All Records")
                            e = 1742
                            .Items.Add("All Records (All Text Fields)")

                            e = 1744
                            .Items.Add("Untransmitted Records")
                            e = 1746
                            .Items.Add("Unimportable Records")
                            e = 1748
                            .Items.Add("Unimportable Records - Last Import")
                            e = 1750
                            .Items.Add("")

                            e = 1752
                            .Items.Add("Transmittal Log")
                            e = 1754
                            .Items.Add("Import Logs")
                            e = 1756
                            .Items.Add("Records By Transmission")
                            e = 1758
                            .Items.Add("Voided Checks")
                            e = 1760
                            .Items.Add("Manually Added Records")

                            e = 1762
                            .Items.Add("Periods")
                            e = 1764
                            .Items.Add("Automation log")
                            e = 1766
                            .Items.Add("")
                            e = 1768
                            .Items.Add("")
                            e = 1770
                            .Items.Add("")
                            e = 1772
                            .Items.Add("< Legacy >")
                            e = 1774
                            .Items.Add("TS Support")
                            e = 1776
                            .Items.Add("Custom Menus")
                            e = 1778
                            .Items.Add("In process - integration only")
                            e = 1780

                            .Items.Add("Control Panel Summary")

                            e = 1782
                            .Items.Add("Control Panel Detail")
                            e = 1784
                            .Items.Add("Re-Transmit a File")


                            e = 1786
                            If strVB6RoleName = "Admin" And intcustomcode = 2092 Then
                                e = 1788
                                .Items.Add("")
                                e = 1790
                                .Items.Add("")
                                e = 1792
                                .Items.Add("<Security Listings (Admin Only)>")
                                e = 1794
                                .Items.Add("Security - Users")
                                e = 1796
                                .Items.Add("Security - Roles")
                                e = 1798
                                .Items.Add("Security - Features")
                                e = 1800
                                .Items.Add("")
                                e = 1802
                                .Items.Add("")
                                e = 1804
                            End If

                            e = 1806
                            If strVB6RoleName = "Admin" And intcustomcode = 3095 Then
                                e = 1808
                                .Items.Add("")
                                e = 1810
                                .Items.Add("Security - Users")
                                e = 1812
                                .Items.Add("")
                                e = 1814
                            End If

                            e = 1816
                            .SelectedItem = "Select a Report"
                            e = 1818
                        End With
                        e = 1820
                    End If
                    e = 1822

                ' Mode 3 adds no placeholder and sets no selection, so Combo1 starts with nothing
                ' chosen.
                Case 3
                    e = 1824
                    With Combo1

                        e = 1826
                        .Items.Clear()
                        e = 1828
                        .Items.Add("< Record Listings >")
                        e = 1830
                        .Items.Add("All Records")
                        e = 1832
                        .Items.Add("Bank Only")
                        e = 1834
                        .Items.Add("General Ledger Only")
                        e = 1836
                        .Items.Add("Untransmitted Records")
                        e = 1838
                        .Items.Add("Unimportable Records")
                        e = 1840
                        .Items.Add("Unimportable Records - Last Import")
                        e = 1842
                        .Items.Add("")

                        e = 1844
                        .Items.Add("Unmatched Items (period sensitive)")
                        e = 1846
                        .Items.Add("Unmatched Items thru current")
                        e = 1848
                        .Items.Add("Unmatched without OS Checks")

                        e = 1850
                        .Items.Add("Matched Only")
                        e = 1852
                        .Items.Add("Outstanding Checks")

                        e = 1854
                        .Items.Add("Transmittal Log")

                        e = 1856
                        .Items.Add("Records By Transmission")

                        e = 1858
                        .Items.Add("")

                        e = 1860
                        .Items.Add(" < Other >")
                        e = 1862
                        .Items.Add("Import Logs")
                        e = 1864
                        .Items.Add("Manually Added Records")
                        e = 1866
                        .Items.Add("All Records (All Text Fields)")
                        e = 1868
                        .Items.Add("Periods")

                        e = 1870
                        .Items.Add("")
                        e = 1872

                    End With
                    e = 1874
            End Select

            e = 1876
            ' Combo2 receives the date-range choices. Modes 1 and 3 include the four period-ending
            ' items and mode 2 leaves them out. Any other mode leaves Combo2 as it was.
            Select Case intSystemBRBAFSetting
                'BR_ Bank recon
                Case 1
                    e = 1878
                    With Combo2
                        e = 1880
                        .Items.Clear()
                        e = 1882
                        .Items.Add("<Select date below>")
                        e = 1884
                        .Items.Add("Last Month")

                        e = 1886
                        .Items.Add("Last 3 Months")

                        e = 1888
                        .Items.Add("Last 6 Months")

                        e = 1890
                        .Items.Add("Current Period Ending")

                        e = 1892
                        .Items.Add("Prior Period Ending")
                        e = 1894
                        .Items.Add("2 Periods Prior Ending")
                        e = 1896
                        .Items.Add("3 Periods Prior Ending")

                        e = 1898
                        .Items.Add("Last Year")

                        e = 1900
                        .Items.Add("User Defined Date Range")

                        e = 1902
                        .Items.Add("All Periods")

                        e = 1904
                        .SelectedItem = "<Select date below>"
                        e = 1906
                    End With
                    e = 1908
                Case 2
                    e = 1910
                    With Combo2
                        e = 1912
                        .Items.Clear()
                        e = 1914
                        .Items.Add("<Select date below>")
                        e = 1916
                        .Items.Add("Last Month")

                        e = 1918
                        .Items.Add("Last 3 Months")

                        e = 1920
                        .Items.Add("Last 6 Months")

                        e = 1922
                        .Items.Add("Last Year")

                        e = 1924
                        .Items.Add("User Defined Date Range")

                        e = 1926
                        .Items.Add("All Periods")

                        e = 1928
                        .SelectedItem = "<Select date below>"
                        e = 1930
                    End With
                    e = 1932
                Case 3
                    e = 1934
                    With Combo2
                        e = 1936
                        .Items.Clear()
                        e = 1938
                        .Items.Add("<Select date below>")

                        e = 1940
                        .Items.Add("Last Month")

                        e = 1942
                        .Items.Add("Last 3 Months")

                        e = 1944
                        .Items.Add("Last 6 Months")

                        e = 1946
                        .Items.Add("Current Period Ending")

                        e = 1948
                        .Items.Add("Prior Period Ending")
                        e = 1950
                        .Items.Add("2 Periods Prior Ending")
                        e = 1952
                        .Items.Add("3 Periods Prior Ending")

                        e = 1954
                        .Items.Add("Last Year")

                        e = 1956
                        .Items.Add("User Defined Date Range")

                        e = 1958
                        .Items.Add("All Periods")

                        e = 1960
                        .SelectedItem = "<Select date below>"
                        e = 1962
                    End With
                    e = 1964

            End Select


            '---------------------------------- end of load available reports -----------------------
            e = 1966
            ' Only a report name longer than one character is placed into Combo1's text.
            If Len(strComLineParameterReportName) > 1 Then
                e = 1968
                Combo1.Text = strComLineParameterReportName
                e = 1970
            End If
            e = 1972
            'rstPeriods open
            Select Case intDatabase
                Case 1
                    e = 1974
                    ' Find searches forward from the current row. rsttblPeriods has just been
                    ' opened and sits on its first row, so the search covers every period. Jet
                    ' mode has no Sample retry after it.
                    rsttblPeriods.Find("period=" & lngperiod)
                    e = 1976
                Case 2
                    e = 1978
                    rsttblPeriods.Find("period=" & lngperiod)

                    e = 1980
                    ' The test against "sample" ignores case, like the LCase test used for
                    ' the path redirect. When the current period is missing from tblPeriods
                    ' for Sample, the code searches again from the first row for the fixed
                    ' period 114.
                    If rsttblPeriods.EOF = True And LCase(straccount) = "sample" Then
                        '1/8/2020 if you delete the most current periods in the periods file and are using a previous economic period with the sample file, it could crash.
                        e = 1982
                        rsttblPeriods.MoveFirst()
                        e = 1984
                        lngperiod = 114
                        e = 1986
                        rsttblPeriods.Find("period=" & lngperiod)
                        e = 1988
                    End If
                    e = 1990
            End Select
            e = 1992
            ' When the period is still not found, an account named exactly Sample (this test is
            ' case-sensitive, unlike the earlier LCase test) gets period 114, and setup ends here.
            ' That skips menu and security setup and leaves rsttblPeriods open. For example, an
            ' account named sample in SQL mode whose retry also fails gets the message instead.
            ' Every other account gets the message and continues without period dates.
            If rsttblPeriods.EOF Then
                e = 1994
                If straccount = "Sample" Then
                    e = 1996
                    lngperiod = 114
                    e = 1998
                    Exit Sub
                Else

                    e = 2002
                    MsgBox("Reselect an ending period. DaldaLix #4001")
                    e = 2004
                End If
                e = 2006
            Else

                e = 2008
                'intialize variables - old code
                Try
                    e = 2010
                    ' The current period's Month gives the ending date. If it cannot be formatted,
                    ' as with NULL, every period date falls back to today and the jump skips the
                    ' stepping below. On that path datefrom and the From editor are not set.
                    dtPeriodEnding = FormatDateTime(rsttblPeriods.Fields("Month").Value, DateFormat.ShortDate)
                    e = 2012
                Catch ex As Exception
                    e = 2014
                    dtPeriodEnding = Format(Date.Today, "MM/dd/yyyy")
                    e = 2016
                    dateto = Format(Date.Today, "MM/dd/yyyy")
                    e = 2018
                    UltraDateTimeEditorTo.Value = Format(Date.Today, "MM/dd/yyyy")
                    e = 2020
                    dtPeriodBeginning = Format(Date.Today, "MM/dd/yyyy")
                    e = 2022
                    dtPeriodMinus1Ending = dtPeriodBeginning
                    e = 2024
                    dtPeriodMinus1Beginning = dtPeriodBeginning
                    e = 2026
                    dtPeriodMinus2Ending = dtPeriodBeginning
                    e = 2028
                    dtPeriodMinus2Beginning = dtPeriodBeginning
                    e = 2030
                    dtPeriodMinus3Ending = dtPeriodMinus2Beginning
                    e = 2032
                    dtPeriodMinus3Beginning = dtPeriodMinus2Beginning
                    e = 2034
                    dtPeriodLast = Format(Date.Today, "MM/dd/yyyy")
                    e = 2036
                    GoTo PeriodsLoaded
                End Try
                e = 2040
                ' dateto and the To editor take the same ending date as dtPeriodEnding.
                dateto = FormatDateTime(rsttblPeriods.Fields("Month").Value, DateFormat.ShortDate)
                e = 2042
                UltraDateTimeEditorTo.Value = FormatDateTime(rsttblPeriods.Fields("Month").Value, DateFormat.ShortDate)
                e = 2044
                ' Steps back one period. The current period begins the day after the previous
                ' period's Month. For example, a previous Month on the last day of a month gives
                ' the first day of the next month. With no earlier period, the beginning equals
                ' the ending, which is a one-day range.
                rsttblPeriods.MovePrevious()
                e = 2046
                If rsttblPeriods.BOF Then
                    e = 2048
                    dtPeriodBeginning = dtPeriodEnding
                    e = 2050
                    datefrom = dtPeriodBeginning
                    e = 2052
                    UltraDateTimeEditorFrom.Value = dtPeriodBeginning
                    e = 2054
                Else
                    e = 2056
                    dtPeriodBeginning = FormatDateTime(rsttblPeriods.Fields("Month").Value, DateFormat.ShortDate)
                    e = 2058
                    dtPeriodBeginning = DateAdd(DateInterval.Day, 1, dtPeriodBeginning)
                    e = 2060
                    datefrom = dtPeriodBeginning
                    e = 2062
                    UltraDateTimeEditorFrom.Value = dtPeriodBeginning
                    e = 2064
                End If

                e = 2066
                ' When the treasury lock is on, the locked range runs from the current period's
                ' beginning to its ending.
                If bolDocxTreasuryLocked Then
                    e = 2068
                    dtDocxTreasuryLockedStart = dtPeriodBeginning
                    e = 2070
                    dtDocxTreasuryLockedEnd = dateto
                    e = 2072
                End If

                e = 2074
                ' The next three blocks each step back one row and test BOF before every
                ' MovePrevious, so they never move past the first row. A prior period ends on the
                ' Month of the row under the cursor and begins the day after the row before it. At
                ' BOF both dates fall back to the later period's beginning, overwriting any ending
                ' already read. With only two periods, every prior-period date becomes the current
                ' period's beginning.
                If rsttblPeriods.BOF = True Then
                    e = 2076
                    '' This occurred when the first period was reconciled, although the rstAccounts account had 0 records.
                    dtPeriodMinus1Ending = dtPeriodBeginning
                    e = 2078
                    dtPeriodMinus1Beginning = dtPeriodBeginning
                    e = 2080
                Else
                    e = 2082
                    dtPeriodMinus1Ending = rsttblPeriods.Fields("Month").Value
                    e = 2084
                    rsttblPeriods.MovePrevious()
                    e = 2086
                    If rsttblPeriods.BOF = True Then
                        e = 2088
                        dtPeriodMinus1Ending = dtPeriodBeginning
                        e = 2090
                        dtPeriodMinus1Beginning = dtPeriodBeginning
                        e = 2092
                    Else
                        e = 2094
                        dtPeriodMinus1Beginning = rsttblPeriods.Fields("Month").Value
                        e = 2096
                        dtPeriodMinus1Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus1Beginning)
                        e = 2098
                    End If
                    e = 2100
                End If
                e = 2102
                If rsttblPeriods.BOF = True Then
                    e = 2104
                    dtPeriodMinus2Ending = dtPeriodMinus1Beginning
                    e = 2106
                    dtPeriodMinus2Beginning = dtPeriodMinus1Beginning
                    e = 2108
                Else
                    e = 2110
                    dtPeriodMinus2Ending = rsttblPeriods.Fields("Month").Value
                    e = 2112
                    rsttblPeriods.MovePrevious()
                    e = 2114
                    If rsttblPeriods.BOF = True Then
                        e = 2116
                        dtPeriodMinus2Ending = dtPeriodMinus1Beginning
                        e = 2118
                        dtPeriodMinus2Beginning = dtPeriodMinus1Beginning
                        e = 2120
                    Else
                        e = 2122
                        dtPeriodMinus2Beginning = rsttblPeriods.Fields("Month").Value
                        e = 2124
                        dtPeriodMinus2Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus2Beginning)
                        e = 2126
                    End If
                    e = 2128
                End If
                e = 2130
                If rsttblPeriods.BOF = True Then
                    e = 2132
                    dtPeriodMinus3Ending = dtPeriodMinus2Beginning
                    e = 2134
                    dtPeriodMinus3Beginning = dtPeriodMinus2Beginning
                    e = 2136
                Else
                    e = 2138
                    dtPeriodMinus3Ending = rsttblPeriods.Fields("Month").Value
                    e = 2140
                    rsttblPeriods.MovePrevious()
                    e = 2142
                    If rsttblPeriods.BOF = True Then
                        e = 2144
                        dtPeriodMinus3Ending = dtPeriodMinus2Beginning
                        e = 2146
                        dtPeriodMinus3Beginning = dtPeriodMinus2Beginning
                        e = 2148
                    Else
                        e = 2150
                        dtPeriodMinus3Beginning = rsttblPeriods.Fields("Month").Value
                        e = 2152
                        dtPeriodMinus3Beginning = DateAdd(DateInterval.Day, 1, dtPeriodMinus3Beginning)
                        e = 2154
                    End If
                    e = 2156
                End If
                e = 2158
                ' MoveLast reaches the highest Period, and its Month becomes dtPeriodLast.
                rsttblPeriods.MoveLast()
                e = 2160
                dtPeriodLast = rsttblPeriods.Fields("Month").Value
                e = 2162
            End If
PeriodsLoaded:
            e = 2164
            ' Closed on every path that reaches this point, including the fallback jump; the next
            ' call reopens it.
            rsttblPeriods.Close()

            e = 2166
            ' Gives Combo1 focus so a report can be picked right away.
            Combo1.Select()

            e = 2168
            Select Case intDatabase
                ' 1 brd

                Case 1
                    e = 2170
                    ' Jet accounts never show the stored-procedure upgrade button, whatever the
                    ' version check above found.
                    btnUpgradeStoredProcedures.Visible = False
                    e = 2172
            End Select

            e = 2174
            tmStartupTimer19 = System.DateTime.Now.TimeOfDay.ToString
            e = 2176
            strTimerString = "Middle of GetConnections (InteropUserControl) after loading available reports - counter = " & intTimerCounter & " time: " & tmStartupTimer19
            e = 2178
            arrTimer(intTimerCounter) = strTimerString
            e = 2180
            If bolTimerMode = True Then
                e = 2182
                MsgBox(strTimerString)
                e = 2184
            End If
            e = 2186
            If intTimerCounter > 30 Then
                e = 2188
            Else
                e = 2190
                intTimerCounter = intTimerCounter + 1
                e = 2192
            End If
            e = 2194
            strTimerString = ""

            e = 2196
            'form load code
            bolAllowDelete = False
            e = 2198
            ' Mode 1 hides the period-change, hold and profile-delete items and shows the period
            ' picker; custom code 246 also sets bolDORaccount. Mode 2 hides the period items and
            ' the picker, then hides either the profile-delete item or the bank-rec edit item
            ' depending on transmitting. Any other mode changes no menu items.
            Select Case intSystemBRBAFSetting
                'when tied into AP, this may need a different setting.

                Case 1
                    e = 2200
                    ChangeCurrentPeriodToolStripMenuItem1.Visible = False
                    e = 2202
                    ChangeAndSaveCurrentPeriodToolStripMenuItem1.Visible = False
                    e = 2204
                    DtpToolStripMenuItem.Visible = True
                    e = 2206
                    PlaceOnHoldToolStripMenuItem.Visible = False
                    e = 2208
                    RemoveHoldToolStripMenuItem.Visible = False
                    e = 2210
                    DeleteAllCEVProfilesToolStripMenuItem.Visible = False
                    e = 2212
                    If rsttblPersistent.Fields("CustomCode").Value = 246 Then
                        e = 2214
                        UnmarkPeriodAsReconciledToolStripMenuItem.Visible = False 'this means, when checked, that RPO records should not be considered for moving to next period.
                        e = 2216
                        bolDORaccount = True
                        e = 2218
                        ' intcustomcode was read from this same field, so it is already 246 and
                        ' this assignment does not change it.
                        intcustomcode = 246
                        e = 2220
                    Else
                        e = 2222
                        UnmarkPeriodAsReconciledToolStripMenuItem.Visible = False
                        e = 2224
                        bolDORaccount = False
                        e = 2226
                    End If
                    e = 2228
                Case 2
                    e = 2230
                    ToolStripMenuItem5.Visible = False
                    e = 2232
                    ChangeCurrentPeriodToolStripMenuItem.Visible = False
                    e = 2234
                    ChangeAndSaveCurrentPeriodToolStripMenuItem.Visible = False
                    e = 2236
                    ChangeCurrentPeriodToolStripMenuItem1.Visible = False
                    e = 2238
                    ChangeAndSaveCurrentPeriodToolStripMenuItem1.Visible = False
                    e = 2240
                    DtpToolStripMenuItem.Visible = False
                    e = 2242
                    If bolTransmittingwithACHorPosPay = False Then
                        e = 2244
                        DeleteAllCEVProfilesToolStripMenuItem.Visible = False
                        e = 2246
                    Else
                        e = 2248
                        BankRecEditToolStripMenuItem.Visible = False
                        e = 2250
                    End If
                    e = 2252
            End Select
            e = 2254
            ' The caption uses dtMonth from tbllngperiod, not the period ending date worked out
            ' above.
            DtpToolStripMenuItem.Text = "Change Current Period" & " - " & dtMonth
            e = 2256
            e = 2258
            e = 2260
            e = 2262
            e = 2264
            e = 2266
            e = 2268
            e = 2270
            e = 2272
            e = 2274
            e = 2276
            ' strdatepwd is built from the digits of today's date. Left and Right work on the
            ' number's text, so a one-digit month or day supplies the same digit to both. Month 7
            ' gives 7*6 = 42 and 7*20 = 140, while month 12 gives 1*6 = 6 and 2*20 = 40. The day's
            ' digits are multiplied by 2 and 13, and the year's first two and last two digits by
            ' 24 and 42.
            Dim dtDaysCheck As Date = FormatDateTime(Date.Now, DateFormat.ShortDate)
            e = 2278
            Dim intMonthtoday As Integer = dtDaysCheck.Month
            e = 2280
            Dim intDaytoday As Integer = dtDaysCheck.Day
            e = 2282
            Dim intYeartoday As Integer = dtDaysCheck.Year
            e = 2284
            Dim intMonthFirstDigit As Integer = Microsoft.VisualBasic.Left(intMonthtoday, 1)
            e = 2286
            Dim intMonthSecondDigit As Integer = Microsoft.VisualBasic.Right(intMonthtoday, 1)
            e = 2288
            Dim intdayFirstDigit As Integer = Microsoft.VisualBasic.Left(intDaytoday, 1)
            e = 2290
            Dim intdaySecondDigit As Integer = Microsoft.VisualBasic.Right(intDaytoday, 1)
            e = 2292
            Dim intYearFirstDigit As Integer = Microsoft.VisualBasic.Left(intYeartoday, 2)
            e = 2294
            Dim intYearSecondDigit As Integer = Microsoft.VisualBasic.Right(intYeartoday, 2)
            e = 2296
            intMonthFirstDigit = intMonthFirstDigit * 6
            e = 2298
            intMonthSecondDigit = intMonthSecondDigit * 20
            e = 2300
            intdayFirstDigit = intdayFirstDigit * 2
            e = 2302
            intdaySecondDigit = intdaySecondDigit * 13
            e = 2304
            intYearFirstDigit = intYearFirstDigit * 24
            e = 2306
            intYearSecondDigit = intYearSecondDigit * 42
            e = 2308
            ' The products are joined without separators in this order: year-first, day-second,
            ' month-second, day-first, year-second, month-first. For example, day 25 contributes
            ' 65 in the second position and 4 in the fourth. Because the products vary in width,
            ' the string's length varies with the date.
            strdatepwd = intYearFirstDigit.ToString & intdaySecondDigit.ToString & intMonthSecondDigit.ToString & intdayFirstDigit.ToString & intYearSecondDigit.ToString & intMonthFirstDigit.ToString
            e = 2310
            btnSigma.Visible = False

            e = 2312
            'Change the main form according to the screen resolution
            e = 2314

            Dim screenWidth As Long
            Dim screenHeight As Long

            ' Only the primary screen's full bounds are checked. Only a height of exactly 768
            ' pixels narrows the splitter to 75; any other height keeps the existing distance.
            screenWidth = Screen.PrimaryScreen.Bounds.Width
            e = 2316
            e = 2318
            screenHeight = Screen.PrimaryScreen.Bounds.Height
            e = 2320

            If screenHeight = 768 Then
                e = 2322
                Me.SplitContainer2.SplitterDistance = 75
                e = 2324
            Else
                e = 2326
            End If

            e = 2328
            ' Five combinations of the three flags are handled explicitly. Deletions disabled
            ' set to False together with either of the other flags set to True falls to the
            ' last branch, which sets the security flags from the other two flags.
            If rsttblPersistent2.Fields("flddisablerecorddeletions").Value = False And rsttblPersistent2.Fields("fldRequireDesktopLogin").Value = False And rsttblPersistent2.Fields("fldAllowDomainIDandPassword").Value = False Then
                e = 2330
                bolUsingUACSecurity = False
                e = 2332
                bolUsingAccountSecurity = False
                e = 2334
                bolUsingWindowsAuth = False
                e = 2336
                bolEnabledSomeLevelofSecurity = False
                e = 2338
            ElseIf rsttblPersistent2.Fields("flddisablerecorddeletions").Value = True And rsttblPersistent2.Fields("fldRequireDesktopLogin").Value = False And rsttblPersistent2.Fields("fldAllowDomainIDandPassword").Value = False Then

                e = 2340
                bolUsingUACSecurity = False
                e = 2342
                bolUsingAccountSecurity = True
                e = 2344
                bolUsingWindowsAuth = False
                e = 2346
                bolEnabledSomeLevelofSecurity = True
                e = 2348
            ElseIf rsttblPersistent2.Fields("flddisablerecorddeletions").Value = True And rsttblPersistent2.Fields("fldRequireDesktopLogin").Value = False And rsttblPersistent2.Fields("fldAllowDomainIDandPassword").Value = True Then

                e = 2350
                bolUsingUACSecurity = False
                e = 2352
                bolUsingAccountSecurity = True
                e = 2354
                bolUsingWindowsAuth = True
                e = 2356
                bolEnabledSomeLevelofSecurity = True
                e = 2358
            ElseIf rsttblPersistent2.Fields("flddisablerecorddeletions").Value = True And rsttblPersistent2.Fields("fldRequireDesktopLogin").Value = True And rsttblPersistent2.Fields("fldAllowDomainIDandPassword").Value = False Then
                e = 2360
                bolUsingUACSecurity = True
                e = 2362
                bolUsingAccountSecurity = False
                e = 2364
                bolUsingWindowsAuth = False
                e = 2366
                bolEnabledSomeLevelofSecurity = True
                e = 2368
            ElseIf rsttblPersistent2.Fields("flddisablerecorddeletions").Value = True And rsttblPersistent2.Fields("fldRequireDesktopLogin").Value = True And rsttblPersistent2.Fields("fldAllowDomainIDandPassword").Value = True Then

                e = 2370
                bolUsingUACSecurity = True
                e = 2372
                bolUsingAccountSecurity = False
                e = 2374
                bolUsingWindowsAuth = True
                e = 2376
                bolEnabledSomeLevelofSecurity = True
                e = 2378
            Else
                bolUsingUACSecurity = rsttblPersistent2.Fields("fldRequireDesktopLogin").Value
                bolUsingAccountSecurity = Not bolUsingUACSecurity
                bolUsingWindowsAuth = rsttblPersistent2.Fields("fldAllowDomainIDandPassword").Value
                bolEnabledSomeLevelofSecurity = True
            End If

            e = 2380
            ' Custom code 296 sets bolisRHF; every other code clears it.
            If rsttblPersistent.Fields("CustomCode").Value = 296 Then
                e = 2382
                bolisRHF = True
                e = 2384
            Else
                e = 2386
                bolisRHF = False
                e = 2388
            End If

            e = 2390
            ' Strong passwords are required for every account, whatever the settings tables hold.
            bolRequireStrongPWD = True

            e = 2392
            ' A NULL BAI-to-Excel flag is treated as False.
            If rsttblPersistent2.Fields("fldPers2bool10").Value Is DBNull.Value Then
                e = 2394
                bolShowBAI2Excel = False
                e = 2396
            Else
                e = 2398
                bolShowBAI2Excel = rsttblPersistent2.Fields("fldPers2Bool10").Value
                e = 2400
            End If

            e = 2402
            ' Custom code 245 shows only the relationships item. Other codes hide it along with
            ' the resend item, which this routine never shows.
            If rsttblPersistent.Fields("CustomCode").Value = 245 Then
                e = 2404
                FidelityUseraccountRelationshipsToolStripMenuItem.Visible = True
                e = 2406
            Else
                e = 2408
                FidelityUseraccountRelationshipsToolStripMenuItem.Visible = False
                e = 2410
                FidelityResendByUserToolStripMenuItem.Visible = False
                e = 2412
            End If

            e = 2414
            tmStartupTimer20 = System.DateTime.Now.TimeOfDay.ToString
            e = 2416
            strTimerString = "End of GetConnections (InteropUserControl) after loading available reports - counter = " & intTimerCounter & " time: " & tmStartupTimer20
            e = 2418
            arrTimer(intTimerCounter) = strTimerString
            e = 2420
            If bolTimerMode = True Then
                e = 2422
                MsgBox(strTimerString)
                e = 2424
            End If
            e = 2426
            If intTimerCounter > 30 Then
                e = 2428
            Else
                e = 2430
                intTimerCounter = intTimerCounter + 1
                e = 2432
            End If
            e = 2434
            strTimerString = ""
            e = 2436
            ' The remote directories are read only while tblPersistent2 is open, and the reports
            ' directory also needs tblPersistent to be open. When either flag is False, its
            ' directory string is not cleared, so a path from an earlier account remains in it.
            If rsttblPersistent2.State Then
                e = 2438
                If rsttblPersistent.State Then
                    e = 2440
                    boluseRemoteReportsDirectories = rsttblPersistent2.Fields("fldPers2bool27").Value
                    e = 2442
                    If boluseRemoteReportsDirectories Then
                        e = 2444
                        strRemoteReportsDirectory = rsttblPersistent.Fields("DefaultReportDir").Value
                        e = 2446
                    End If
                    e = 2448
                Else
                    e = 2450
                    boluseRemoteReportsDirectories = False
                    e = 2452
                End If
                e = 2454
                bolUseRemoteArchiveDirectories = rsttblPersistent2.Fields("fldPers2bool28").Value
                e = 2456
                If bolUseRemoteArchiveDirectories Then
                    e = 2458
                    strRemoteArchiveDirectory = rsttblPersistent2.Fields("fldPers2Text29").Value
                    e = 2460
                End If
                e = 2462
            Else
                e = 2464
                bolUseRemoteArchiveDirectories = False
                e = 2466
                boluseRemoteReportsDirectories = False
                e = 2468
            End If
            e = 2470

        Catch ex As Exception
            'if just migrated to SQL, 
            e = 2472
            ' boljustmigrated is set only when the SQL Server open fails. Its message has already
            ' been shown, so this path clears the flag and returns without a second message.
            If boljustmigrated Then
                e = 2474
                boljustmigrated = False
                'return to calling procedure; msgbox already prompted. 
                e = 2476
            Else
                e = 2478
                ' Any other failure shows the shared error text with the routine name and the
                ' error's description and number. Setup stops at the failing step, and the
                ' connections and flags set before it stay in place.
                MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.InteropUserControl.GetConnections " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
                e = 2480
            End If
            e = 2482
        End Try


    End Sub


End Class
