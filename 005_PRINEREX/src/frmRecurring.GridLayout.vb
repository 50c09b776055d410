' Configures how the recurring-entries grid presents its single band: grid-wide editing and
' filtering behaviour, column captions, visibility, order, currency formats, input masks and which
' cells can be edited. The work happens in the grid's InitializeLayout handler. That handler reads
' form-level flags (bolshowmodifydate, bolshowusername, bolshowcomputername,
' bolDisplayFullAccount) and two recordsets, rsttblACH and rsttblPersistent2, so those must be set
' and positioned on a record before the grid is bound. Columns are addressed by string key, so
' each named column must exist in the bound data; a missing one raises an exception that the
' enclosing Try blocks handle.
Partial Public Class frmRecurring
    Inherits Form


    ''' <summary>
    ''' Runs when the grid builds its layout for the bound data and overrides the grid defaults for
    ''' band 0. Grid-level switches turn off group-by and row deletion but allow updates, and a cell
    ''' click enters edit mode directly. Whether a cell can then be typed into is decided per column
    ''' by the CellActivation block at the end. Columns absent from that block, such as
    ''' fldRecurringAmount and the fldCEVCurrency columns, keep the grid default and stay editable.
    ''' ColHeaderLines = 2 leaves room for the two-line caption that vbCrLf builds for
    ''' fldRecurringAmount.
    ''' </summary>
    Private Sub ugRecurring_InitializeLayout(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugRecurring.InitializeLayout
194:
        ' Any exception the inner Try blocks do not catch, such as a column key missing from the
        ' data, lands in the final Catch. That Catch shows one message box and skips every
        ' statement after the failing one. The audit-column flags each set Hidden from their value
        ' but give the same caption either way. When fldCEVLookup_ID_Name is True, Text1 takes
        ' VisiblePosition 1 ahead of Description at 2 and loses its sort indicator; otherwise the
        ' two swap. The bolDisplayFullAccount branch decides whether Expr1 appears in the column
        ' chooser, but Expr1 and Account4 are both hidden again near the end regardless.
        Try

196:        ugRecurring.DisplayLayout.Override.AllowGroupBy = Infragistics.Win.DefaultableBoolean.False
198:        ugRecurring.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False

200:        ugRecurring.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.Vertical
202:        ugRecurring.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False
204:        ugRecurring.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
206:        ugRecurring.DisplayLayout.Override.ActiveRowAppearance.Reset()
208:        ugRecurring.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
210:        ugRecurring.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit

212:        ugRecurring.DisplayLayout.Override.FilterUIType = Infragistics.Win.UltraWinGrid.FilterUIType.HeaderIcons
214:        ugRecurring.DisplayLayout.Override.FilterUIProvider = ugRecurringUIProvider


216:        ugRecurring.DisplayLayout.Bands(0).ColHeaderLines = 2


218:        ugRecurring.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
220:        ugRecurring.DisplayLayout.Bands(0).Columns("sourceseq").Header.Caption = "Record Number"

222:        ugRecurring.DisplayLayout.Bands(0).Columns("fldActive").Hidden = True
224:        ugRecurring.DisplayLayout.Bands(0).Columns("fldActive").Header.Caption = "Active"


226:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_CheckingorSavings").Hidden = True
228:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_CheckingorSavings").Header.Caption = "Checking/Savings"

230:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PersonalorCorporate").Hidden = True
232:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PersonalorCorporate").Header.Caption = "Personal/Corporate"

234:        ugRecurring.DisplayLayout.Bands(0).Columns("fldTaxFormat").Hidden = True


236:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PreNoteDRCR").Hidden = True


238:        If bolshowmodifydate = True Then
240:            ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").Hidden = False
242:            ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").Header.Caption = "Created/Modified"
244:
            Else
246:            ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").Hidden = True
248:            ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").Header.Caption = "Created/Modified"
250:
            End If


252:        If bolshowusername = True Then
254:            ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").Hidden = False
256:            ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").Header.Caption = "By (User ID)"
258:
            Else
260:            ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").Hidden = True
262:            ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").Header.Caption = "By (User ID)"
264:
            End If

266:        If bolshowcomputername = True Then
268:            ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").Hidden = False
270:            ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").Header.Caption = "From (Workstation)"
272:
            Else
274:            ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").Hidden = True
276:            ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").Header.Caption = "From (Workstation)"
278:
            End If

280:        ugRecurring.DisplayLayout.Bands(0).Columns("Description").Header.Caption = "Internal Name"
282:        ugRecurring.DisplayLayout.Bands(0).Columns("Description").Width = 180
284:        ugRecurring.DisplayLayout.Bands(0).Columns("Text1").Header.Caption = "Internal ID #"

286:        If rsttblACH.Fields("fldCEVLookup_ID_Name").Value = True Then
288:            ugRecurring.DisplayLayout.Bands(0).Columns("Text1").Header.VisiblePosition = 1
290:            ugRecurring.DisplayLayout.Bands(0).Columns("Description").Header.VisiblePosition = 2
292:            ugRecurring.DisplayLayout.Bands(0).Columns("Text1").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.None
294:
            Else
296:            ugRecurring.DisplayLayout.Bands(0).Columns("Text1").Header.VisiblePosition = 2
298:            ugRecurring.DisplayLayout.Bands(0).Columns("Description").Header.VisiblePosition = 1
300:
            End If


302:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").Header.Caption = "ABA/Routing #"

304:        ugRecurring.DisplayLayout.Bands(0).Columns("fld_emailaddress").Header.Caption = "Email"

306:        ugRecurring.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").Header.Caption = "Origination_Account"

308:        ugRecurring.DisplayLayout.Bands(0).Columns("Account4").Header.Caption = "Account (Last 4)"

310:        If bolDisplayFullAccount = True Then
312:            ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").Header.Caption = "Account_Number"
314:            ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").Hidden = False
316:            ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.False
318:            ugRecurring.DisplayLayout.Bands(0).Columns("Account4").Hidden = True
320:
            Else
322:            ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").Hidden = True
324:            ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").ExcludeFromColumnChooser = Infragistics.Win.UltraWinGrid.ExcludeFromColumnChooser.True
326:            ugRecurring.DisplayLayout.Bands(0).Columns("Account4").Hidden = False
328:
            End If

330:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEV_Type").Header.Caption = "Type"
332:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEV_Type").Hidden = True

334:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVBool2").Header.Caption = "Pre-Note Sent"
336:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVBool2").Hidden = True

338:        ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").Header.Caption = "Positive – Collect (Customers)" & vbCrLf & "Negative – Pay (Vendors and Employees)"

340:        ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").Format = "c"
342:        ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").Hidden = True

344:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText2").Header.Caption = "Group"
346:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText2").PerformAutoResize()
348:
            ' Guards the four extra currency columns separately. If any of fldCEVCurrency2 to
            ' fldCEVCurrency5 is absent from the data, the catch shows the upgrade message and
            ' execution resumes after End Try, so the remaining layout still applies. Statements
            ' before the failing one keep their effect. For example, a missing fldCEVCurrency4
            ' leaves Currency2 and Currency3 formatted and captioned but Currency5 untouched.
            ' Format "c" renders the values as currency in the current culture.
            Try
350:            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").Format = "c"
352:            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").Header.Caption = "Debit Amount (Collect)"

354:            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").Format = "c"
356:            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").Header.Caption = "Credit Amount (Pay)"

358:            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").Format = "c"
360:            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").Header.Caption = "Debit Amount 2 (Collect)"

362:            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").Format = "c"
364:            ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").Header.Caption = "Credit Amount 2 (Pay)"
366:
            Catch ex As Exception
368:            MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.)" & vbCrLf & vbCrLf & "You can fix this at Settings > Maintenance > SQL > Stored Procedures > click 'Service Pack Update'" & vbCrLf & vbCrLf & strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
370:
            End Try

372:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Header.Caption = "Recurring 2"

374:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Format = "c"

376:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText3").Header.Caption = "Group 2"
378:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText3").PerformAutoResize()

380:        If rsttblPersistent2.Fields("fldPers2bool34").Value = False Then
382:
                ' A False fldPers2bool34 selects the single-amount layout. It hides the second
                ' recurring amount (fldCEVCurrency1), its group column fldCEVText3, and the second
                ' debit and credit pair (Currency4, Currency5). fldRecurringAmount gets a mask
                ' whose "-" admits a sign, matching its caption where positive collects and
                ' negative pays, while the debit and credit masks omit it. Each mask has eight
                ' digit positions before the point and two after, so 12345678.90 fits and
                ' 123456789.00 does not. A missing column here shows the upgrade message and skips
                ' only the rest of this branch.
                Try

384:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Hidden = True
386:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText3").Hidden = True

388:                ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").MaskInput = "$-nnnnnnnn.nn"
390:                ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").PromptChar = ""
392:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").Hidden = True
394:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").Hidden = True

396:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").MaskInput = "$nnnnnnnn.nn"
398:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").PromptChar = ""

400:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").MaskInput = "$nnnnnnnn.nn"
402:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").PromptChar = ""
404:

                Catch ex As Exception
406:                MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.)" & vbCrLf & vbCrLf & "You can fix this at Settings > Maintenance > SQL > Stored Procedures > click 'Service Pack Update'" & vbCrLf & vbCrLf & strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
408:
                End Try
410:

            Else
412:
                ' A True fldPers2bool34 adds the second debit and credit pair, Currency4 and
                ' Currency5, with the same unsigned mask as Currency2 and Currency3, and shows
                ' Group 2 (fldCEVText3). fldCEVCurrency1 is first shown and given the signed mask,
                ' then hidden again a few statements later, so it ends hidden in both branches
                ' while its mask stays set. fldRecurringAmount gets the same signed mask as in the
                ' other branch. As in the False branch, a failure here is reported with the
                ' upgrade message and the method carries on after End Try.
                Try

414:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Hidden = False
416:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText3").Hidden = False
418:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").MaskInput = "$-nnnnnnnn.nn"
420:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").PromptChar = ""
422:                ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").MaskInput = "$-nnnnnnnn.nn"
424:                ugRecurring.DisplayLayout.Bands(0).Columns("fldRecurringAmount").PromptChar = ""
426:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency1").Hidden = True
428:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").MaskInput = "$nnnnnnnn.nn"
430:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency2").PromptChar = ""

432:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").MaskInput = "$nnnnnnnn.nn"
434:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency3").PromptChar = ""
436:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").Hidden = False
438:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").Hidden = False

440:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").MaskInput = "$nnnnnnnn.nn"
442:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency4").PromptChar = ""

444:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").MaskInput = "$nnnnnnnn.nn"
446:                ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVCurrency5").PromptChar = ""
448:
                Catch ex As Exception
450:                MsgBox("It appears that you recently upgraded, but have not completed it (your Stored Procedures may be outdated.)" & vbCrLf & vbCrLf & "You can fix this at Settings > Maintenance > SQL > Stored Procedures > click 'Service Pack Update'" & vbCrLf & vbCrLf & strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
452:
                End Try
454:
            End If

456:        ugRecurring.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").Hidden = True


458:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").Hidden = True

460:        ugRecurring.DisplayLayout.Bands(0).Columns("fld_emailaddress").Hidden = True

462:        ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").Hidden = True
464:        ugRecurring.DisplayLayout.Bands(0).Columns("Account4").Hidden = True

466:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVText2").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
468:        ugRecurring.DisplayLayout.Bands(0).Columns("Account4").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
470:        ugRecurring.DisplayLayout.Bands(0).Columns("Description").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
472:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_Routing_ABA").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
474:        ugRecurring.DisplayLayout.Bands(0).Columns("Expr1").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
476:        ugRecurring.DisplayLayout.Bands(0).Columns("Text1").CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
478:        ugRecurring.DisplayLayout.Bands(0).Columns("fldOriginationAccountText").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
480:        ugRecurring.DisplayLayout.Bands(0).Columns("fld_emailaddress").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
482:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEVbool2").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
484:        ugRecurring.DisplayLayout.Bands(0).Columns("fldCEV_type").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
486:        ugRecurring.DisplayLayout.Bands(0).Columns("sourceseq").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
488:        ugRecurring.DisplayLayout.Bands(0).Columns("fldActive").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
490:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_CheckingorSavings").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
492:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PersonalorCorporate").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
494:        ugRecurring.DisplayLayout.Bands(0).Columns("fldTaxFormat").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
496:        ugRecurring.DisplayLayout.Bands(0).Columns("ACH_PreNoteDRCR").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
498:        ugRecurring.DisplayLayout.Bands(0).Columns("fldModifiedDate").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
500:        ugRecurring.DisplayLayout.Bands(0).Columns("fldUserName").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
502:        ugRecurring.DisplayLayout.Bands(0).Columns("fldComputerName").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
504:


        Catch ex As Exception
506:        MsgBox(strGlobalErrorString & vbCrLf & "Procedure: PRINEREX.frmRecurring.ugRecurring_InitializeLayout " & vbCrLf & Err.Description & vbCrLf & "Error Number: " & Err.Number & vbCrLf & "Line #: " & Err.Erl & vbCrLf & strGlobalErrorStringEnd)
508:
        End Try
    End Sub


End Class
