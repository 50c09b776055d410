' Sets up the credit-card GL rule grid ugCCGL each time its layout is initialized. It first
' creates the band-0 header groups. It then moves each column into a group and gives it a caption
' and width. Next it builds dropdown value lists that map stored integer codes to display text,
' including one filled from the rows of dsCCCatTypes. Last, it shows or hides groups and a column
' according to four view checkboxes. The groups must exist before columns are assigned to them,
' and every named column and dsCCCatTypes must be present when the event fires. Otherwise the
' shared Catch reports the error, and the layout keeps only the steps done before the failure.
Imports DevComponents.DotNetBar
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports ADODB

Partial Public Class frmMatchingOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs whenever the grid raises InitializeLayout, so each run rebuilds groups and value lists
    ''' from scratch. The 2nd Test, 3rd Test and Copy groups are hidden when created, but the
    ''' checkbox blocks at the end override that. Their final visibility therefore depends only on
    ''' the checkbox states at the moment the event fires. Each column key used here, from sourceseq
    ''' through fldCatBool01, must exist in band 0. A missing key throws, and no later step runs.
    ''' </summary>
    Private Sub ugCCGL_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles ugCCGL.InitializeLayout
2230:
        ' Any exception jumps to the Catch, which shows a message box and does not rethrow. The
        ' message joins strGlobalErrorString, the procedure name, Err.Description, Err.Number and
        ' Err.Erl, then ends with strGlobalErrorStringEnd. Err.Erl reports the most recent numeric
        ' label reached before the failure. The labels on each statement let the message point to
        ' the step that failed.
        Try

2232:       ugCCGL.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
2234:       ugCCGL.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True

2236:       ugCCGL.DisplayLayout.Override.ActiveRowAppearance.Reset()

2238:       ugCCGL.DisplayLayout.Bands(0).Groups.Clear()
2240:       ugCCGL.DisplayLayout.Bands(0).Groups.Add(" ")
2242:       ugCCGL.DisplayLayout.Bands(0).Groups(" ").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
2244:       ugCCGL.DisplayLayout.Bands(0).Groups.Add("Test")
2246:       ugCCGL.DisplayLayout.Bands(0).Groups("Test").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
2248:       ugCCGL.DisplayLayout.Bands(0).Groups("Test").Header.Caption = "Condition"
2250:       ugCCGL.DisplayLayout.Bands(0).Groups.Add("2nd Test")
2252:       ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
2254:       ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Header.Caption = "2nd Condition ('AND')"
2256:       ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = True
2258:       ugCCGL.DisplayLayout.Bands(0).Groups.Add("3rd Test")
2260:       ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
2262:       ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Header.Caption = "3rd Condition ('AND')"
2264:       ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = True
2266:       ugCCGL.DisplayLayout.Bands(0).Groups.Add("Action")
2268:       ugCCGL.DisplayLayout.Bands(0).Groups("Action").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
2270:       ugCCGL.DisplayLayout.Bands(0).Groups.Add("Classify")
2272:       ugCCGL.DisplayLayout.Bands(0).Groups("Classify").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
2274:       ugCCGL.DisplayLayout.Bands(0).Groups.Add("Copy")
2276:       ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
2278:       ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Header.Caption = "Copy (typically only for Merchant #'s)"
2280:       ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Hidden = True
2282:       ugCCGL.DisplayLayout.Bands(0).Groups.Add("Stop")
2284:       ugCCGL.DisplayLayout.Bands(0).Groups("Stop").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center

2286:       ugCCGL.DisplayLayout.Bands(0).Columns("sourceseq").Group = ugCCGL.DisplayLayout.Bands(0).Groups(" ")
2288:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt07").Group = ugCCGL.DisplayLayout.Bands(0).Groups(" ")
2290:       ugCCGL.DisplayLayout.Bands(0).Columns("ActiveCC").Group = ugCCGL.DisplayLayout.Bands(0).Groups(" ")
2292:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt08").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Test")
2294:       ugCCGL.DisplayLayout.Bands(0).Columns("TextBank").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Test")
2296:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt01").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Test")
2298:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt09").Group = ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test")
2300:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText01").Group = ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test")
2302:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt11").Group = ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test")
2304:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt10").Group = ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test")
2306:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText02").Group = ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test")
2308:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt12").Group = ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test")
2310:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt02").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Action")
2312:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt03").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
2314:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt04").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
2316:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt05").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
2318:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt13").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
2320:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt06").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
2322:       ugCCGL.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
2324:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText05").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Copy")
2326:       ugCCGL.DisplayLayout.Bands(0).Columns("RecordType").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Classify")
2328:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt14").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Classify")
2330:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatBool01").Group = ugCCGL.DisplayLayout.Bands(0).Groups("Stop")

2332:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt07").Header.Caption = "Order"
2334:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt07").Width = 30
2336:       ugCCGL.DisplayLayout.Bands(0).Columns("ActiveCC").Header.Caption = "Active"
2338:       ugCCGL.DisplayLayout.Bands(0).Columns("ActiveCC").Width = 50
2340:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt01").Header.Caption = "Field to test"
2342:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt14").Header.Caption = "Match Type"
2344:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt08").Header.Caption = "Test Type"
2346:       ugCCGL.DisplayLayout.Bands(0).Columns("TextBank").Header.Caption = "Text to search for"
2348:       ugCCGL.DisplayLayout.Bands(0).Columns("TextBank").Width = 125

2350:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt02").Header.Caption = "Action To Take"
2352:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt03").Header.Caption = "Copy Type"
2354:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt04").Header.Caption = "Copy Length"
2356:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt04").Width = 75
2358:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt05").Header.Caption = "Copy Start Pt (Middle)"
2360:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt05").Width = 125
2362:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt06").Header.Caption = "Copy Target Field"
2364:       ugCCGL.DisplayLayout.Bands(0).Columns("RecordType").Header.Caption = "Category"
2366:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText05").Header.Caption = "Text as (future)"
2368:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText05").Hidden = True

2370:       ugCCGL.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
2372:       ugCCGL.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Hidden = True
2374:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt13").Header.Caption = "Copy From (Source)"

2376:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText01").Width = 125
2378:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText02").Width = 125

2380:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt11").Header.Caption = "Field to Test"
2382:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText01").Header.Caption = "Text to search for"
2384:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt09").Header.Caption = "Test Type"
2386:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt12").Header.Caption = "Field to Test"
2388:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatText02").Header.Caption = "Text to search for"
2390:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt10").Header.Caption = "Test Type"
2392:       ugCCGL.DisplayLayout.Bands(0).Columns("fldCatBool01").Header.Caption = "Stop if met"


            ' Clears every value list on the layout before new ones are added. Without this, each
            ' repeated InitializeLayout would add another full set of lists. Each list below is
            ' added without a key and is reached only through the variable that holds it. The
            ' variable is then assigned directly to its column.
            ugCCGL.DisplayLayout.ValueLists.Clear()
            ' The New ValueList is at once replaced by the list that ValueLists.Add returns, so
            ' the column always gets a list owned by the layout. Despite its name, this list is
            ' attached to fldCatInt06, captioned Copy Target Field, in the Copy group. Its codes 0
            ' to 10 mean the same fields as the field-to-test lists further down. No item is added
            ' for 5, so Text5 is never offered.
            Dim valFieldToTest As ValueList
2394:       valFieldToTest = New ValueList
2396:       valFieldToTest = ugCCGL.DisplayLayout.ValueLists.Add
2398:       valFieldToTest.ValueListItems.Add(0, "Description")
2400:       valFieldToTest.ValueListItems.Add(1, "Text1")
2402:       valFieldToTest.ValueListItems.Add(2, "Text2")
2404:       valFieldToTest.ValueListItems.Add(3, "Text3")
2406:       valFieldToTest.ValueListItems.Add(4, "Text4")
2408:       valFieldToTest.ValueListItems.Add(6, "Text6")
2410:       valFieldToTest.ValueListItems.Add(7, "Text7")
2412:       valFieldToTest.ValueListItems.Add(8, "Text8")
2414:       valFieldToTest.ValueListItems.Add(9, "Text9")
2416:       valFieldToTest.ValueListItems.Add(10, "Text10")
2418:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt06")
2420:           .ValueList = valFieldToTest
2422:           .Width = 110
            End With


            ' Attaches the copy-type codes to fldCatInt03: 0 Leftmost, 1 Middle, 2 Rightmost. The
            ' Copy group also holds Copy Length in fldCatInt04 and Copy Start Pt in fldCatInt05.
            ' The start-point caption names Middle as the type it goes with. For example, a row
            ' storing 1 here shows "Middle" in the grid.
            Dim valCopyType As ValueList
2424:       valCopyType = New ValueList
2426:       valCopyType = ugCCGL.DisplayLayout.ValueLists.Add
2428:       valCopyType.ValueListItems.Add(0, "Leftmost")
2430:       valCopyType.ValueListItems.Add(1, "Middle")
2432:       valCopyType.ValueListItems.Add(2, "Rightmost")
2434:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt03")
2436:           .ValueList = valCopyType
2438:           .Width = 70
            End With

            ' Gives fldCatInt02, Action To Take, the codes 0 None, 1 Copy Segment, 2 Classify only
            ' and 3 Copy and Classify. The Action group is never hidden here. The Copy group is
            ' shown only when chkViewTestCopy is checked. A user can therefore choose 1 or 3 while
            ' the copy settings are out of view.
            Dim valActionToTake As ValueList
2440:       valActionToTake = New ValueList
2442:       valActionToTake = ugCCGL.DisplayLayout.ValueLists.Add
2444:       valActionToTake.ValueListItems.Add(0, "None")
2446:       valActionToTake.ValueListItems.Add(1, "Copy Segment")
2448:       valActionToTake.ValueListItems.Add(2, "Classify only")
2450:       valActionToTake.ValueListItems.Add(3, "Copy and Classify")
2452:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt02")
2454:           .ValueList = valActionToTake
2456:           .Width = 100
            End With

            ' Attaches the first condition's field list to fldCatInt01, Field to test. Codes 0 to
            ' 10 match the copy-target list, so a field code means the same field in either
            ' column. This list also adds 11 Amount and 12 Check Number, which the copy-target
            ' list lacks. As before, no code 5 is listed.
            Dim valCopyTo As ValueList
2458:       valCopyTo = New ValueList
2460:       valCopyTo = ugCCGL.DisplayLayout.ValueLists.Add
2462:       valCopyTo.ValueListItems.Add(0, "Description")
2464:       valCopyTo.ValueListItems.Add(1, "Text1")
2466:       valCopyTo.ValueListItems.Add(2, "Text2")
2468:       valCopyTo.ValueListItems.Add(3, "Text3")
2470:       valCopyTo.ValueListItems.Add(4, "Text4")
2472:       valCopyTo.ValueListItems.Add(6, "Text6")
2474:       valCopyTo.ValueListItems.Add(7, "Text7")
2476:       valCopyTo.ValueListItems.Add(8, "Text8")
2478:       valCopyTo.ValueListItems.Add(9, "Text9")
2480:       valCopyTo.ValueListItems.Add(10, "Text10")
2482:       valCopyTo.ValueListItems.Add(11, "Amount")
2484:       valCopyTo.ValueListItems.Add(12, "Check Number")
2486:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt01")
2488:           .ValueList = valCopyTo
2490:           .Width = 75
            End With

            ' Gives the Classify group's fldCatInt14, Match Type, the codes 0 System Match and 1
            ' Conditional Match. This column alone has its visibility set by chkViewConditional at
            ' the end of the method. It is neither hidden when created nor placed in a group that
            ' can be hidden.
            Dim valMatchType As ValueList
2492:       valMatchType = New ValueList
2494:       valMatchType = ugCCGL.DisplayLayout.ValueLists.Add
2496:       valMatchType.ValueListItems.Add(0, "System Match")
2498:       valMatchType.ValueListItems.Add(1, "Conditional Match")
2500:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt14")
2502:           .ValueList = valMatchType
2504:           .Width = 100
            End With

            ' Test-type codes for the first condition's fldCatInt08. Text tests are 2 to 4, and
            ' each negation is its test plus 3: 2→5, 3→6, 4→7. Length comparisons use 10 >, 11 <,
            ' 12 =, 13 <>, 15 >=, 16 <=, with 14 unused. Numeric comparisons repeat that pattern
            ' plus 20, so 12 "If Length = Value" pairs with 32 "If Field = Value". Codes 96 to 99
            ' hold a blank and a heading. They are added just before each block, so the dropdown,
            ' listing items in the order added, shows them as dividers.
            Dim valTestType As ValueList
2506:       valTestType = New ValueList
2508:       valTestType = ugCCGL.DisplayLayout.ValueLists.Add
2510:       valTestType.ValueListItems.Add(0, "None")
2512:       valTestType.ValueListItems.Add(2, "Anywhere in Field")
2514:       valTestType.ValueListItems.Add(3, "Starts With ...")
2516:       valTestType.ValueListItems.Add(4, "Exact text match")

2518:       valTestType.ValueListItems.Add(5, "Not anywhere in field")
2520:       valTestType.ValueListItems.Add(6, "Doesn't start with")
2522:       valTestType.ValueListItems.Add(7, "Not exact text match")
2524:       valTestType.ValueListItems.Add(98, " ")
2526:       valTestType.ValueListItems.Add(99, "<<Length of Field>>")
2528:       valTestType.ValueListItems.Add(10, "If Length > Value")
2530:       valTestType.ValueListItems.Add(11, "If Length < Value")
2532:       valTestType.ValueListItems.Add(12, "If Length = Value")
2534:       valTestType.ValueListItems.Add(13, "If Length <> Value")
2536:       valTestType.ValueListItems.Add(15, "If Length >= Value")
2538:       valTestType.ValueListItems.Add(16, "If Length <= Value")
2540:       valTestType.ValueListItems.Add(96, " ")
2542:       valTestType.ValueListItems.Add(97, "<<Numeric>>")
2544:       valTestType.ValueListItems.Add(30, "If Field > Value")
2546:       valTestType.ValueListItems.Add(31, "If Field < Value")
2548:       valTestType.ValueListItems.Add(32, "If Field = Value")
2550:       valTestType.ValueListItems.Add(33, "If Field <> Value")
2552:       valTestType.ValueListItems.Add(35, "If Field >= Value")
2554:       valTestType.ValueListItems.Add(36, "If Field <= Value")
2556:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt08")
2558:           .ValueList = valTestType
2560:           .Width = 100
            End With

            ' Builds a second, separate list with the same items for fldCatInt09, the 2nd
            ' condition's Test Type. Each test-type column gets its own ValueList object, so
            ' editing one list changes only that column. The three test-type lists are built item
            ' for item alike. A code added or renumbered in one must be matched in the others for
            ' the conditions to read the same.
            Dim valConTestType As ValueList
2562:       valConTestType = New ValueList
2564:       valConTestType = ugCCGL.DisplayLayout.ValueLists.Add
2566:       valConTestType.ValueListItems.Add(0, "None")
2568:       valConTestType.ValueListItems.Add(2, "Anywhere in Field")
2570:       valConTestType.ValueListItems.Add(3, "Starts With ...")
2572:       valConTestType.ValueListItems.Add(4, "Exact text match")

2574:       valConTestType.ValueListItems.Add(5, "Not anywhere in field")
2576:       valConTestType.ValueListItems.Add(6, "Doesn't start with")
2578:       valConTestType.ValueListItems.Add(7, "Not exact text match")
2580:       valConTestType.ValueListItems.Add(98, " ")
2582:       valConTestType.ValueListItems.Add(99, "<<Length of Field>>")
2584:       valConTestType.ValueListItems.Add(10, "If Length > Value")
2586:       valConTestType.ValueListItems.Add(11, "If Length < Value")
2588:       valConTestType.ValueListItems.Add(12, "If Length = Value")
2590:       valConTestType.ValueListItems.Add(13, "If Length <> Value")
2592:       valConTestType.ValueListItems.Add(15, "If Length >= Value")
2594:       valConTestType.ValueListItems.Add(16, "If Length <= Value")
2596:       valConTestType.ValueListItems.Add(96, " ")
2598:       valConTestType.ValueListItems.Add(97, "<<Numeric>>")
2600:       valConTestType.ValueListItems.Add(30, "If Field > Value")
2602:       valConTestType.ValueListItems.Add(31, "If Field < Value")
2604:       valConTestType.ValueListItems.Add(32, "If Field = Value")
2606:       valConTestType.ValueListItems.Add(33, "If Field <> Value")
2608:       valConTestType.ValueListItems.Add(35, "If Field >= Value")
2610:       valConTestType.ValueListItems.Add(36, "If Field <= Value")
2612:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt09")
2614:           .ValueList = valConTestType
2616:           .Width = 100
            End With

            ' Field-to-test list for the 2nd condition's fldCatInt11, with the same codes 0 to 12
            ' as the first condition's list. The 2nd Test group holds this column, fldCatInt09 and
            ' fldCatText01. The group shows only when chkViewTest2nd is checked, and its header
            ' marks it as joined to the first condition by AND.
            Dim val2ndCopyTo As ValueList
2618:       val2ndCopyTo = New ValueList
2620:       val2ndCopyTo = ugCCGL.DisplayLayout.ValueLists.Add
2622:       val2ndCopyTo.ValueListItems.Add(0, "Description")
2624:       val2ndCopyTo.ValueListItems.Add(1, "Text1")
2626:       val2ndCopyTo.ValueListItems.Add(2, "Text2")
2628:       val2ndCopyTo.ValueListItems.Add(3, "Text3")
2630:       val2ndCopyTo.ValueListItems.Add(4, "Text4")
2632:       val2ndCopyTo.ValueListItems.Add(6, "Text6")
2634:       val2ndCopyTo.ValueListItems.Add(7, "Text7")
2636:       val2ndCopyTo.ValueListItems.Add(8, "Text8")
2638:       val2ndCopyTo.ValueListItems.Add(9, "Text9")
2640:       val2ndCopyTo.ValueListItems.Add(10, "Text10")
2642:       val2ndCopyTo.ValueListItems.Add(11, "Amount")
2644:       val2ndCopyTo.ValueListItems.Add(12, "Check Number")
2646:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt11")
2648:           .ValueList = val2ndCopyTo
2650:           .Width = 75
            End With

            ' Test-type list for the 3rd condition's fldCatInt10, built item for item like the
            ' first two test-type lists. The 3rd Test group, holding fldCatInt10, fldCatText02 and
            ' fldCatInt12, is shown only when chkViewTest3rd is checked at the time the layout
            ' initializes.
            Dim val3rdTestType As ValueList
2652:       val3rdTestType = New ValueList
2654:       val3rdTestType = ugCCGL.DisplayLayout.ValueLists.Add
2656:       val3rdTestType.ValueListItems.Add(0, "None")
2658:       val3rdTestType.ValueListItems.Add(2, "Anywhere in Field")
2660:       val3rdTestType.ValueListItems.Add(3, "Starts With ...")
2662:       val3rdTestType.ValueListItems.Add(4, "Exact text match")
2664:       val3rdTestType.ValueListItems.Add(5, "Not anywhere in field")
2666:       val3rdTestType.ValueListItems.Add(6, "Doesn't start with")
2668:       val3rdTestType.ValueListItems.Add(7, "Not exact text match")
2670:       val3rdTestType.ValueListItems.Add(98, " ")
2672:       val3rdTestType.ValueListItems.Add(99, "<<Length of Field>>")
2674:       val3rdTestType.ValueListItems.Add(10, "If Length > Value")
2676:       val3rdTestType.ValueListItems.Add(11, "If Length < Value")
2678:       val3rdTestType.ValueListItems.Add(12, "If Length = Value")
2680:       val3rdTestType.ValueListItems.Add(13, "If Length <> Value")
2682:       val3rdTestType.ValueListItems.Add(15, "If Length >= Value")
2684:       val3rdTestType.ValueListItems.Add(16, "If Length <= Value")
2686:       val3rdTestType.ValueListItems.Add(96, " ")
2688:       val3rdTestType.ValueListItems.Add(97, "<<Numeric>>")
2690:       val3rdTestType.ValueListItems.Add(30, "If Field > Value")
2692:       val3rdTestType.ValueListItems.Add(31, "If Field < Value")
2694:       val3rdTestType.ValueListItems.Add(32, "If Field = Value")
2696:       val3rdTestType.ValueListItems.Add(33, "If Field <> Value")
2698:       val3rdTestType.ValueListItems.Add(35, "If Field >= Value")
2700:       val3rdTestType.ValueListItems.Add(36, "If Field <= Value")
2702:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt10")
2704:           .ValueList = val3rdTestType
2706:           .Width = 100
            End With

            ' Field-to-test list for the 3rd condition's fldCatInt12, again using codes 0 to 12
            ' from Description through Check Number, without 5. It is a separate instance, like
            ' every list here, so the three condition field columns never share one ValueList
            ' object.
            Dim val3rdCopyTo As ValueList
2708:       val3rdCopyTo = New ValueList
2710:       val3rdCopyTo = ugCCGL.DisplayLayout.ValueLists.Add
2712:       val3rdCopyTo.ValueListItems.Add(0, "Description")
2714:       val3rdCopyTo.ValueListItems.Add(1, "Text1")
2716:       val3rdCopyTo.ValueListItems.Add(2, "Text2")
2718:       val3rdCopyTo.ValueListItems.Add(3, "Text3")
2720:       val3rdCopyTo.ValueListItems.Add(4, "Text4")
2722:       val3rdCopyTo.ValueListItems.Add(6, "Text6")
2724:       val3rdCopyTo.ValueListItems.Add(7, "Text7")
2726:       val3rdCopyTo.ValueListItems.Add(8, "Text8")
2728:       val3rdCopyTo.ValueListItems.Add(9, "Text9")
2730:       val3rdCopyTo.ValueListItems.Add(10, "Text10")
2732:       val3rdCopyTo.ValueListItems.Add(11, "Amount")
2734:       val3rdCopyTo.ValueListItems.Add(12, "Check Number")
2736:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt12")
2738:           .ValueList = val3rdCopyTo
2740:           .Width = 75
            End With

            ' Copy source codes for fldCatInt13, Copy From (Source). They are offset by one from
            ' the field lists, because 0 here means "Field to Test (1st Test)". Description is 1
            ' and Text1 is 2. For example, Text2 is stored as 2 in a field-to-test column but as 3
            ' here. Only Description and Text1 to Text4 are offered as explicit sources.
            Dim valCopySource As ValueList
2742:       valCopySource = New ValueList
2744:       valCopySource = ugCCGL.DisplayLayout.ValueLists.Add
2746:       valCopySource.ValueListItems.Add(0, "Field to Test (1st Test)")
2748:       valCopySource.ValueListItems.Add(1, "Description")
2750:       valCopySource.ValueListItems.Add(2, "Text1")
2752:       valCopySource.ValueListItems.Add(3, "Text2")
2754:       valCopySource.ValueListItems.Add(4, "Text3")
2756:       valCopySource.ValueListItems.Add(5, "Text4")
2758:       With ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt13")
2760:           .ValueList = valCopySource
2762:           .Width = 125
            End With

            ' Fills the Category list from the first table of dsCCCatTypes, one item per row.
            ' RecordType is the stored value and CardName is the display text. The table must be
            ' loaded before the layout initializes. An empty table yields an empty dropdown. A
            ' DBNull CardName makes CStr throw, which ends the method in the Catch. The four
            ' checkbox blocks after this are the last steps that set visibility. They decide
            ' whether fldCatInt14 and the 2nd Test, 3rd Test and Copy groups appear, using the
            ' check states read only at this point.
            Dim valKeySource As ValueList
2764:       valKeySource = New ValueList
2766:       valKeySource = ugCCGL.DisplayLayout.ValueLists.Add
2768:       For Each drowD As DataRow In dsCCCatTypes.Tables(0).Rows
2770:           valKeySource.ValueListItems.Add(drowD("RecordType"), CStr(drowD("CardName")))
2772:
            Next
2774:       With ugCCGL.DisplayLayout.Bands(0).Columns("RecordType")
2776:           .ValueList = valKeySource
            End With

2778:       If chkViewConditional.Checked = True Then
2780:           ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt14").Hidden = False
2782:
            Else
2784:           ugCCGL.DisplayLayout.Bands(0).Columns("fldCatInt14").Hidden = True
2786:
            End If
2788:       If chkViewTest2nd.Checked = True Then
2790:           ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = False
2792:
            Else
2794:           ugCCGL.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = True
2796:
            End If
2798:       If chkViewTest3rd.Checked = True Then
2800:           ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = False
2802:
            Else
2804:           ugCCGL.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = True
2806:
            End If
2808:       If chkViewTestCopy.Checked = True Then
2810:           ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Hidden = False
2812:
            Else
2814:           ugCCGL.DisplayLayout.Bands(0).Groups("Copy").Hidden = True
2816:
            End If
2818:
        Catch ex As Exception
2820:       MsgBox(strGlobalErrorString & vbNewLine & "Procedure: PRINEREX.frmMatchingOptions.ugCCGL_InitializeLayout " & vbNewLine & Err.Description & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Line #: " & Err.Erl & vbNewLine & strGlobalErrorStringEnd)
2822:
        End Try
    End Sub
End Class
