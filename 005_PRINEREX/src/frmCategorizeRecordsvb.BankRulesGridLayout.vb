' Sets up the rules grid ugCCBank each time its layout initializes. It rebuilds the column groups,
' places each rule column in one of them, and sets captions and widths. It also attaches drop-down
' value lists that map the integer codes stored in the rows to readable choices. The handler
' depends on form state that must exist when the grid binds: dsCCCatTypes supplies the
' classification choices, and the chkViewTest2nd, chkViewTest3rd and chkViewTestCopy check boxes
' decide which optional groups are shown. Each step first writes a step number into intCounter, so
' the single Catch can report which step failed, and then the handler returns without rethrowing.
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports nsoftware.IPWorksZip
Imports DevComponents.DotNetBar.Controls
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports IxraRa.ZenviRio
Partial Public Class frmCategorizeRecordsvb
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when ugCCBank builds its layout for band 0 of its bound data. Every setting below is
    ''' applied in one pass, and any step that throws ends the setup at that point. Steps that
    ''' already ran keep their effect.
    ''' </summary>
    Private Sub ugCCBank_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugCCBank.InitializeLayout
        ' Breadcrumb for the error report. It starts at 126, and each step overwrites it with an
        ' even number just before running, so after an exception it holds the number of the step
        ' that threw. For example, if the Columns("TextBank") step fails, the last value written
        ' is 190 and the message shows "Line #: 190".
        Dim intCounter As Integer = 126
        Try

            intCounter = 128
            ' Row selectors are shown and cells are editable, so users change rule rows in place
            ' in the grid. The active-row highlight then goes back to its default look.
            ugCCBank.DisplayLayout.Override.RowSelectors = DefaultableBoolean.True
            intCounter = 130
            ugCCBank.DisplayLayout.Override.AllowUpdate = DefaultableBoolean.True


            intCounter = 132
            ugCCBank.DisplayLayout.Override.ActiveRowAppearance.Reset()

            ' assign our own definitions to the grid
            intCounter = 134
            ' Clearing first means each run of this handler starts from an empty group list in
            ' band 0, so the groups added below are the only ones, and later lines can look them
            ' up by key.
            ugCCBank.DisplayLayout.Bands(0).Groups.Clear()
            intCounter = 136
            ' The group keyed by a single space holds the hidden sequence column, the order column
            ' and the active flag. Later lines reach it by that exact one-space key, so every use
            ' of the key must match.
            ugCCBank.DisplayLayout.Bands(0).Groups.Add(" ")
            intCounter = 138
            ugCCBank.DisplayLayout.Bands(0).Groups(" ").Header.Appearance.TextHAlign = HAlign.Center


            intCounter = 140
            ' The "Test" group holds the first condition under the caption "Condition". Later
            ' lines look groups up by key, not by caption, so captions can change freely but keys
            ' cannot.
            ugCCBank.DisplayLayout.Bands(0).Groups.Add("Test")
            intCounter = 142
            ugCCBank.DisplayLayout.Bands(0).Groups("Test").Header.Appearance.TextHAlign = HAlign.Center
            intCounter = 144
            ugCCBank.DisplayLayout.Bands(0).Groups("Test").Header.Caption = "Condition"

            intCounter = 146
            ' The second and third condition groups start hidden here. Their final visibility is
            ' set at the end of this handler from the view check boxes, so these Hidden lines only
            ' matter for the steps in between.
            ugCCBank.DisplayLayout.Bands(0).Groups.Add("2nd Test")
            intCounter = 148
            ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Header.Appearance.TextHAlign = HAlign.Center
            intCounter = 150
            ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Header.Caption = "2nd Condition ('AND')"
            intCounter = 152
            ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = True

            intCounter = 154
            ugCCBank.DisplayLayout.Bands(0).Groups.Add("3rd Test")
            intCounter = 156
            ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Header.Appearance.TextHAlign = HAlign.Center
            intCounter = 158
            ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Header.Caption = "3rd Condition ('AND')"
            intCounter = 160
            ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = True

            intCounter = 162
            ugCCBank.DisplayLayout.Bands(0).Groups.Add("Action")
            intCounter = 164
            ugCCBank.DisplayLayout.Bands(0).Groups("Action").Header.Appearance.TextHAlign = HAlign.Center


            intCounter = 166
            ugCCBank.DisplayLayout.Bands(0).Groups.Add("Classify")
            intCounter = 168
            ugCCBank.DisplayLayout.Bands(0).Groups("Classify").Header.Appearance.TextHAlign = HAlign.Center


            intCounter = 170
            ' The Copy group is also hidden when created. It is shown or hidden again near the
            ' end, based on chkViewTestCopy.
            ugCCBank.DisplayLayout.Bands(0).Groups.Add("Copy")
            intCounter = 172
            ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Header.Appearance.TextHAlign = HAlign.Center
            intCounter = 174
            ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Header.Caption = "Copy (typically only for Merchant #'s)"
            intCounter = 176
            ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Hidden = True

            intCounter = 178
            ugCCBank.DisplayLayout.Bands(0).Groups.Add("Stop")
            intCounter = 180
            ugCCBank.DisplayLayout.Bands(0).Groups("Stop").Header.Appearance.TextHAlign = HAlign.Center


            intCounter = 182
            ' A column joins a group by setting its Group property to that group, and each column
            ' is assigned to exactly one group in the assignments below.
            ugCCBank.DisplayLayout.Bands(0).Columns("sourceseq").Group = ugCCBank.DisplayLayout.Bands(0).Groups(" ")
            intCounter = 184
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt07").Group = ugCCBank.DisplayLayout.Bands(0).Groups(" ")
            intCounter = 186
            ugCCBank.DisplayLayout.Bands(0).Columns("ActiveCC").Group = ugCCBank.DisplayLayout.Bands(0).Groups(" ")

            intCounter = 188
            ' The first condition is three columns: the test type (fldCatInt08), the value to
            ' compare against (TextBank) and the field being tested (fldCatInt01). Their captions
            ' and value lists further down confirm these roles.
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt08").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Test")
            intCounter = 190
            ugCCBank.DisplayLayout.Bands(0).Columns("TextBank").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Test")
            intCounter = 192
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt01").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Test")

            intCounter = 194
            ' The second condition uses fldCatInt09 for the test type, fldCatText01 for the value
            ' and fldCatInt11 for the field. The third condition uses fldCatInt10, fldCatText02
            ' and fldCatInt12 in the same roles.
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt09").Group = ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test")
            intCounter = 196
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText01").Group = ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test")
            intCounter = 198
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt11").Group = ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test")

            intCounter = 200
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt10").Group = ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test")
            intCounter = 202
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText02").Group = ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test")
            intCounter = 204
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt12").Group = ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test")

            intCounter = 206
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt02").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Action")

            intCounter = 208
            ' Seven columns go into the Copy group, including fldCatText05 and
            ' MerchantOffsetStartGL, which are hidden further down. A hidden column stays in its
            ' group and keeps its data; it just isn't drawn.
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt03").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
            intCounter = 210
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt04").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
            intCounter = 212
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt05").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
            intCounter = 214
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt13").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
            intCounter = 216
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt06").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
            intCounter = 218
            ugCCBank.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")
            intCounter = 220
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText05").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Copy")


            intCounter = 222
            ' Classify and Stop each hold a single column: RecordType, whose drop-down comes from
            ' dsCCCatTypes, and the fldCatBool01 flag.
            ugCCBank.DisplayLayout.Bands(0).Columns("RecordType").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Classify")

            intCounter = 224
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatBool01").Group = ugCCBank.DisplayLayout.Bands(0).Groups("Stop")

            intCounter = 226
            ' Captions and widths are applied after grouping. The columns that later get a value
            ' list have their widths set next to that list, not in this block.
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt07").Header.Caption = "Order"
            intCounter = 228
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt07").Width = 30

            intCounter = 230
            ugCCBank.DisplayLayout.Bands(0).Columns("ActiveCC").Header.Caption = "Active"
            intCounter = 232
            ugCCBank.DisplayLayout.Bands(0).Columns("ActiveCC").Width = 50

            intCounter = 234
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt01").Header.Caption = "Field to test"
            intCounter = 236
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt08").Header.Caption = "Test Type"
            intCounter = 238
            ugCCBank.DisplayLayout.Bands(0).Columns("TextBank").Header.Caption = "Text to search for (Value)"
            intCounter = 240
            ugCCBank.DisplayLayout.Bands(0).Columns("TextBank").Width = 150

            intCounter = 242
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt02").Header.Caption = "Action To Take"

            intCounter = 244
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt03").Header.Caption = "Copy Type"
            intCounter = 246
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt04").Header.Caption = "Copy Length"
            intCounter = 248
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt04").Width = 75
            intCounter = 250
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt05").Header.Caption = "Copy Start Pt (Middle)"
            intCounter = 252
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt05").Width = 125
            intCounter = 254
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt06").Header.Caption = "Copy Target Field"

            intCounter = 256
            ugCCBank.DisplayLayout.Bands(0).Columns("RecordType").Header.Caption = "Classify as"
            intCounter = 258
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText05").Header.Caption = "Text as (future)"
            intCounter = 260
            ' fldCatText05, sourceseq and MerchantOffsetStartGL are hidden from view, but they
            ' remain bound columns, so their values stay in each row.
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText05").Hidden = True
            intCounter = 262
            ugCCBank.DisplayLayout.Bands(0).Columns("sourceseq").Hidden = True
            intCounter = 264
            ugCCBank.DisplayLayout.Bands(0).Columns("MerchantOffsetStartGL").Hidden = True


            intCounter = 266
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatBool01").Header.Caption = "Stop if met"

            intCounter = 268
            ' The second and third conditions reuse the captions of the first. Users tell the
            ' three apart only by the group headers "Condition", "2nd Condition ('AND')" and "3rd
            ' Condition ('AND')".
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt11").Header.Caption = "Field to Test"
            intCounter = 270
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText01").Header.Caption = "Text to search for (Value)"
            intCounter = 272
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt09").Header.Caption = "Test Type"

            intCounter = 274
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt12").Header.Caption = "Field to Test"
            intCounter = 276
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText02").Header.Caption = "Text to search for (Value)"
            intCounter = 278
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt10").Header.Caption = "Test Type"

            intCounter = 280
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt13").Header.Caption = "Copy From (Source)"


            intCounter = 282
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText01").Width = 150
            intCounter = 284
            ugCCBank.DisplayLayout.Bands(0).Columns("fldCatText02").Width = 150


            intCounter = 286
            ' All value lists in the layout are cleared before new ones are added, so repeated
            ' runs of this handler don't pile up lists. The lists have no keys and are reached
            ' only through the local variables below, which is why each one is attached to its
            ' column right after it is filled.
            ugCCBank.DisplayLayout.ValueLists.Clear()
            Dim vlList As Infragistics.Win.ValueList
            vlList = New Infragistics.Win.ValueList
            intCounter = 288
            ' The ValueList created on the line above is replaced by the one Add returns. The
            ' returned list is the one in the layout's ValueLists collection, and it is the one
            ' attached to the column.
            vlList = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 290
            ' ValueListItems.Add takes the stored data value first and the display text second. A
            ' cell in fldCatInt06 holding 3 shows "Text3", and choosing "Text3" writes 3. Code 5
            ' is not in this list, so users cannot pick it as a copy target.
            vlList.ValueListItems.Add(0, "Description")
            intCounter = 292
            vlList.ValueListItems.Add(1, "Text1")
            intCounter = 294
            vlList.ValueListItems.Add(2, "Text2")
            intCounter = 296
            vlList.ValueListItems.Add(3, "Text3")
            intCounter = 298
            vlList.ValueListItems.Add(4, "Text4")
            intCounter = 300
            vlList.ValueListItems.Add(6, "Text6")
            intCounter = 302
            vlList.ValueListItems.Add(7, "Text7")
            intCounter = 304
            vlList.ValueListItems.Add(8, "Text8")
            intCounter = 306
            vlList.ValueListItems.Add(9, "Text9")
            intCounter = 308
            vlList.ValueListItems.Add(10, "Text10")

            intCounter = 310
            Dim uGridColumn As Infragistics.Win.UltraWinGrid.UltraGridColumn
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt06")
            intCounter = 312
            ' Attaching the list turns "Copy Target Field" (fldCatInt06) into a drop-down of these
            ' ten field choices.
            uGridColumn.ValueList = vlList
            intCounter = 314
            uGridColumn.Width = 110

            intCounter = 316
            Dim vlCopyList As Infragistics.Win.ValueList
            vlCopyList = New Infragistics.Win.ValueList
            intCounter = 318
            ' Copy type codes are 0 leftmost, 1 middle and 2 rightmost. "Copy Length"
            ' (fldCatInt04) and "Copy Start Pt (Middle)" (fldCatInt05) sit beside this column in
            ' the Copy group.
            vlCopyList = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 320
            vlCopyList.ValueListItems.Add(0, "Leftmost")
            intCounter = 322
            vlCopyList.ValueListItems.Add(1, "Middle")
            intCounter = 324
            vlCopyList.ValueListItems.Add(2, "Rightmost")
            intCounter = 326
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt03")
            intCounter = 328
            uGridColumn.ValueList = vlCopyList
            intCounter = 330
            uGridColumn.Width = 70

            intCounter = 332
            Dim vlActionList As Infragistics.Win.ValueList
            vlActionList = New Infragistics.Win.ValueList
            intCounter = 334
            ' Action codes run from 0 to 3. The label for 3 joins the labels for 1 and 2, so a
            ' rule set to 3 is shown as copying a segment and also classifying.
            vlActionList = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 336
            vlActionList.ValueListItems.Add(0, "None")
            intCounter = 338
            vlActionList.ValueListItems.Add(1, "Copy Segment")
            intCounter = 340
            vlActionList.ValueListItems.Add(2, "Classify only")
            intCounter = 342
            vlActionList.ValueListItems.Add(3, "Copy and Classify")
            intCounter = 344
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt02")
            intCounter = 346
            uGridColumn.ValueList = vlActionList
            intCounter = 348
            uGridColumn.Width = 100

            intCounter = 350
            Dim vlcoseList As Infragistics.Win.ValueList
            vlcoseList = New Infragistics.Win.ValueList
            intCounter = 352
            ' The field-to-test list uses the same codes as the copy-target list, plus 11 for
            ' Amount and 12 for Check Number, so codes 0 to 10 name the same field in both lists.
            ' Code 5 is absent here too.
            vlcoseList = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 354
            vlcoseList.ValueListItems.Add(0, "Description")
            intCounter = 356
            vlcoseList.ValueListItems.Add(1, "Text1")
            intCounter = 358
            vlcoseList.ValueListItems.Add(2, "Text2")
            intCounter = 360
            vlcoseList.ValueListItems.Add(3, "Text3")
            intCounter = 362
            vlcoseList.ValueListItems.Add(4, "Text4")
            intCounter = 364
            vlcoseList.ValueListItems.Add(6, "Text6")
            intCounter = 366
            vlcoseList.ValueListItems.Add(7, "Text7")
            intCounter = 368
            vlcoseList.ValueListItems.Add(8, "Text8")
            intCounter = 370
            vlcoseList.ValueListItems.Add(9, "Text9")
            intCounter = 372
            vlcoseList.ValueListItems.Add(10, "Text10")
            intCounter = 374
            vlcoseList.ValueListItems.Add(11, "Amount")
            intCounter = 376
            vlcoseList.ValueListItems.Add(12, "Check Number")


            intCounter = 378
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt01")
            intCounter = 380
            ' Setting the value list on fldCatInt01 makes "Field to test" a drop-down, and its
            ' stored integer is the code from the list above.
            uGridColumn.ValueList = vlcoseList
            intCounter = 382
            uGridColumn.Width = 75


            intCounter = 384
            Dim vlTestType1List As Infragistics.Win.ValueList
            vlTestType1List = New Infragistics.Win.ValueList
            intCounter = 386
            vlTestType1List = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 388
            ' Test type codes fall in three bands: text tests 2 to 7, length tests 10 to 16 and
            ' numeric tests 30 to 36, with 14 and 34 not used. In the text band, 5, 6 and 7 are
            ' labeled as the negations of 2, 3 and 4. Each numeric code is its length code plus
            ' 20, with the same operator: 12 "If Length = Value" pairs with 32 "If Field = Value".
            vlTestType1List.ValueListItems.Add(0, "None")

            intCounter = 390
            vlTestType1List.ValueListItems.Add(2, "Anywhere in Field")

            intCounter = 392
            vlTestType1List.ValueListItems.Add(3, "Starts With ...")

            intCounter = 394
            vlTestType1List.ValueListItems.Add(4, "Exact text match")

            intCounter = 396
            vlTestType1List.ValueListItems.Add(5, "Not anywhere in field")

            intCounter = 398
            vlTestType1List.ValueListItems.Add(6, "Doesn't start with")

            intCounter = 400
            vlTestType1List.ValueListItems.Add(7, "Not exact text match")

            intCounter = 402
            ' Codes 98, 99, 96 and 97 are a blank entry and a bracketed label that act as headings
            ' in the drop-down. They are ordinary items, so they can be picked and stored like any
            ' other code. The drop-down lists items in the order they were added, which puts 98
            ' and 99 above 10 to 16.
            vlTestType1List.ValueListItems.Add(98, " ")

            intCounter = 404
            vlTestType1List.ValueListItems.Add(99, "<<Length of Field>>")
            intCounter = 406
            vlTestType1List.ValueListItems.Add(10, "If Length > Value")
            intCounter = 408
            vlTestType1List.ValueListItems.Add(11, "If Length < Value")
            intCounter = 410
            vlTestType1List.ValueListItems.Add(12, "If Length = Value")
            intCounter = 412
            vlTestType1List.ValueListItems.Add(13, "If Length <> Value")
            intCounter = 414
            vlTestType1List.ValueListItems.Add(15, "If Length >= Value")
            intCounter = 416
            vlTestType1List.ValueListItems.Add(16, "If Length <= Value")

            intCounter = 418
            vlTestType1List.ValueListItems.Add(96, " ")
            intCounter = 420
            vlTestType1List.ValueListItems.Add(97, "<<Numeric>>")

            intCounter = 422
            vlTestType1List.ValueListItems.Add(30, "If Field > Value")
            intCounter = 424
            vlTestType1List.ValueListItems.Add(31, "If Field < Value")
            intCounter = 426
            vlTestType1List.ValueListItems.Add(32, "If Field = Value")
            intCounter = 428
            vlTestType1List.ValueListItems.Add(33, "If Field <> Value")
            intCounter = 430
            vlTestType1List.ValueListItems.Add(35, "If Field >= Value")
            intCounter = 432
            vlTestType1List.ValueListItems.Add(36, "If Field <= Value")

            intCounter = 434
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt08")
            intCounter = 436
            ' This list serves the first condition's test type only. The second and third
            ' conditions get their own lists with identical items below, so any change to these
            ' codes must be made in all three lists.
            uGridColumn.ValueList = vlTestType1List
            intCounter = 438
            uGridColumn.Width = 100


            intCounter = 440
            Dim vlTestType2List As Infragistics.Win.ValueList
            vlTestType2List = New Infragistics.Win.ValueList
            intCounter = 442
            ' Item-for-item copy of the first test-type list, for the second condition's test
            ' type, fldCatInt09.
            vlTestType2List = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 444
            vlTestType2List.ValueListItems.Add(0, "None")

            intCounter = 446
            vlTestType2List.ValueListItems.Add(2, "Anywhere in Field")

            intCounter = 448
            vlTestType2List.ValueListItems.Add(3, "Starts With ...")

            intCounter = 450
            vlTestType2List.ValueListItems.Add(4, "Exact text match")

            intCounter = 452
            vlTestType2List.ValueListItems.Add(5, "Not anywhere in field")

            intCounter = 454
            vlTestType2List.ValueListItems.Add(6, "Doesn't start with")

            intCounter = 456
            vlTestType2List.ValueListItems.Add(7, "Not exact text match")

            intCounter = 458
            vlTestType2List.ValueListItems.Add(98, " ")
            intCounter = 460
            vlTestType2List.ValueListItems.Add(99, "<<Length of Field>>")
            intCounter = 462
            vlTestType2List.ValueListItems.Add(10, "If Length > Value")
            intCounter = 464
            vlTestType2List.ValueListItems.Add(11, "If Length < Value")
            intCounter = 466
            vlTestType2List.ValueListItems.Add(12, "If Length = Value")
            intCounter = 468
            vlTestType2List.ValueListItems.Add(13, "If Length <> Value")
            intCounter = 470
            vlTestType2List.ValueListItems.Add(15, "If Length >= Value")
            intCounter = 472
            vlTestType2List.ValueListItems.Add(16, "If Length <= Value")

            intCounter = 474
            vlTestType2List.ValueListItems.Add(96, " ")
            intCounter = 476
            vlTestType2List.ValueListItems.Add(97, "<<Numeric>>")

            intCounter = 478
            vlTestType2List.ValueListItems.Add(30, "If Field > Value")
            intCounter = 480
            vlTestType2List.ValueListItems.Add(31, "If Field < Value")
            intCounter = 482
            vlTestType2List.ValueListItems.Add(32, "If Field = Value")
            intCounter = 484
            vlTestType2List.ValueListItems.Add(33, "If Field <> Value")
            intCounter = 486
            vlTestType2List.ValueListItems.Add(35, "If Field >= Value")
            intCounter = 488
            vlTestType2List.ValueListItems.Add(36, "If Field <= Value")

            intCounter = 490
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt09")
            intCounter = 492
            uGridColumn.ValueList = vlTestType2List
            intCounter = 494
            uGridColumn.Width = 100

            intCounter = 496
            Dim vl2ndList As Infragistics.Win.ValueList
            vl2ndList = New Infragistics.Win.ValueList
            intCounter = 498
            ' Field list for the second condition (fldCatInt11), with the same codes as the first
            ' condition's field list, including 11 Amount and 12 Check Number.
            vl2ndList = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 500
            vl2ndList.ValueListItems.Add(0, "Description")
            intCounter = 502
            vl2ndList.ValueListItems.Add(1, "Text1")
            intCounter = 504
            vl2ndList.ValueListItems.Add(2, "Text2")
            intCounter = 506
            vl2ndList.ValueListItems.Add(3, "Text3")
            intCounter = 508
            vl2ndList.ValueListItems.Add(4, "Text4")
            intCounter = 510
            vl2ndList.ValueListItems.Add(6, "Text6")
            intCounter = 512
            vl2ndList.ValueListItems.Add(7, "Text7")
            intCounter = 514
            vl2ndList.ValueListItems.Add(8, "Text8")
            intCounter = 516
            vl2ndList.ValueListItems.Add(9, "Text9")
            intCounter = 518
            vl2ndList.ValueListItems.Add(10, "Text10")
            intCounter = 520
            vl2ndList.ValueListItems.Add(11, "Amount")
            intCounter = 522
            vl2ndList.ValueListItems.Add(12, "Check Number")
            intCounter = 524
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt11")
            intCounter = 526
            uGridColumn.ValueList = vl2ndList
            intCounter = 528
            uGridColumn.Width = 75


            intCounter = 530
            Dim vl2ndTest As Infragistics.Win.ValueList
            vl2ndTest = New Infragistics.Win.ValueList
            intCounter = 532
            ' Test-type list for the third condition (fldCatInt10), again with the same codes as
            ' the first.
            vl2ndTest = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 534
            vl2ndTest.ValueListItems.Add(0, "None")

            intCounter = 536
            vl2ndTest.ValueListItems.Add(2, "Anywhere in Field")

            intCounter = 538
            vl2ndTest.ValueListItems.Add(3, "Starts With ...")

            intCounter = 540
            vl2ndTest.ValueListItems.Add(4, "Exact text match")

            intCounter = 542
            vl2ndTest.ValueListItems.Add(5, "Not anywhere in field")

            intCounter = 544
            vl2ndTest.ValueListItems.Add(6, "Doesn't start with")

            intCounter = 546
            vl2ndTest.ValueListItems.Add(7, "Not exact text match")

            intCounter = 548
            vl2ndTest.ValueListItems.Add(98, " ")
            intCounter = 550
            vl2ndTest.ValueListItems.Add(99, "<<Length of Field>>")
            intCounter = 552
            vl2ndTest.ValueListItems.Add(10, "If Length > Value")
            intCounter = 554
            vl2ndTest.ValueListItems.Add(11, "If Length < Value")
            intCounter = 556
            vl2ndTest.ValueListItems.Add(12, "If Length = Value")
            intCounter = 558
            vl2ndTest.ValueListItems.Add(13, "If Length <> Value")
            intCounter = 560
            vl2ndTest.ValueListItems.Add(15, "If Length >= Value")
            intCounter = 562
            vl2ndTest.ValueListItems.Add(16, "If Length <= Value")

            intCounter = 564
            vl2ndTest.ValueListItems.Add(96, " ")
            intCounter = 566
            vl2ndTest.ValueListItems.Add(97, "<<Numeric>>")

            intCounter = 568
            vl2ndTest.ValueListItems.Add(30, "If Field > Value")
            intCounter = 570
            vl2ndTest.ValueListItems.Add(31, "If Field < Value")
            intCounter = 572
            vl2ndTest.ValueListItems.Add(32, "If Field = Value")
            intCounter = 574
            vl2ndTest.ValueListItems.Add(33, "If Field <> Value")
            intCounter = 576
            vl2ndTest.ValueListItems.Add(35, "If Field >= Value")
            intCounter = 578
            vl2ndTest.ValueListItems.Add(36, "If Field <= Value")

            intCounter = 580
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt10")
            intCounter = 582
            uGridColumn.ValueList = vl2ndTest
            intCounter = 584
            uGridColumn.Width = 100

            intCounter = 586
            Dim vl3rdList As Infragistics.Win.ValueList
            vl3rdList = New Infragistics.Win.ValueList
            intCounter = 588
            ' Field list for the third condition (fldCatInt12), with the same codes as the other
            ' two field lists.
            vl3rdList = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 590
            vl3rdList.ValueListItems.Add(0, "Description")
            intCounter = 592
            vl3rdList.ValueListItems.Add(1, "Text1")
            intCounter = 594
            vl3rdList.ValueListItems.Add(2, "Text2")
            intCounter = 596
            vl3rdList.ValueListItems.Add(3, "Text3")
            intCounter = 598
            vl3rdList.ValueListItems.Add(4, "Text4")
            intCounter = 600
            vl3rdList.ValueListItems.Add(6, "Text6")
            intCounter = 602
            vl3rdList.ValueListItems.Add(7, "Text7")
            intCounter = 604
            vl3rdList.ValueListItems.Add(8, "Text8")
            intCounter = 606
            vl3rdList.ValueListItems.Add(9, "Text9")
            intCounter = 608
            vl3rdList.ValueListItems.Add(10, "Text10")
            intCounter = 610
            vl3rdList.ValueListItems.Add(11, "Amount")
            intCounter = 612
            vl3rdList.ValueListItems.Add(12, "Check Number")

            intCounter = 614
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt12")
            intCounter = 616
            uGridColumn.ValueList = vl3rdList
            intCounter = 618
            uGridColumn.Width = 75

            intCounter = 620
            Dim vlPulldownList As Infragistics.Win.ValueList
            vlPulldownList = New Infragistics.Win.ValueList
            intCounter = 622
            vlPulldownList = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 624
            ' The copy source list is numbered differently, shifted by one: 0 means the first
            ' condition's field, 1 Description, 2 Text1, and so on up to 5 Text4. So Text2 is
            ' stored as 3 in fldCatInt13 but as 2 in fldCatInt06 and fldCatInt01, and code that
            ' reads these columns must not mix the two numberings.
            vlPulldownList.ValueListItems.Add(0, "Field to Test (1st Test)")
            intCounter = 626
            vlPulldownList.ValueListItems.Add(1, "Description")
            intCounter = 628
            vlPulldownList.ValueListItems.Add(2, "Text1")
            intCounter = 630
            vlPulldownList.ValueListItems.Add(3, "Text2")
            intCounter = 632
            vlPulldownList.ValueListItems.Add(4, "Text3")
            intCounter = 634
            vlPulldownList.ValueListItems.Add(5, "Text4")
            intCounter = 636
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("fldCatInt13")
            intCounter = 638
            uGridColumn.ValueList = vlPulldownList
            intCounter = 640
            uGridColumn.Width = 125

            intCounter = 642
            Dim vlCardTypeList As Infragistics.Win.ValueList
            vlCardTypeList = New Infragistics.Win.ValueList
            intCounter = 644
            vlCardTypeList = Me.ugCCBank.DisplayLayout.ValueLists.Add()
            intCounter = 646
            ' Classification choices come from the rows in the first table of dsCCCatTypes when
            ' the layout initializes, so that dataset must be filled before the grid binds; with
            ' no rows, the "Classify as" drop-down has no choices. Each row's RecordType is the
            ' stored value and CardName is the text. A null CardName makes CStr throw, which lands
            ' in the Catch with the breadcrumb at 648.
            For Each row As DataRow In dsCCCatTypes.Tables(0).Rows
                intCounter = 648
                vlCardTypeList.ValueListItems.Add(row.Item("RecordType"), CStr(row.Item("CardName")))
                intCounter = 650
            Next

            intCounter = 652
            uGridColumn = Me.ugCCBank.DisplayLayout.Bands(0).Columns("RecordType")
            intCounter = 654
            uGridColumn.ValueList = vlCardTypeList

            intCounter = 656
            ' Each optional group ends up visible only when its view check box is checked,
            ' replacing the Hidden = True set when the group was created. The check boxes are read
            ' once for each run of this handler.
            If chkViewTest2nd.Checked = True Then
                intCounter = 658
                ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = False
                intCounter = 660
            Else
                intCounter = 662
                ugCCBank.DisplayLayout.Bands(0).Groups("2nd Test").Hidden = True
                intCounter = 664
            End If

            intCounter = 666
            If chkViewTest3rd.Checked = True Then
                intCounter = 668
                ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = False
                intCounter = 670
            Else
                intCounter = 672
                ugCCBank.DisplayLayout.Bands(0).Groups("3rd Test").Hidden = True
                intCounter = 674
            End If

            intCounter = 676
            If chkViewTestCopy.Checked = True Then
                intCounter = 678
                ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Hidden = False
                intCounter = 680
            Else
                intCounter = 682
                ugCCBank.DisplayLayout.Bands(0).Groups("Copy").Hidden = True
                intCounter = 684
            End If

            ' Last breadcrumb, written only after every layout step has finished.
            intCounter = 686

        Catch ex As Exception
            ' The failing step number is copied before intCounter is overwritten with 688, so the
            ' message reports where the error happened and not the Catch's own step.
            Dim intErrorLine As Integer = intCounter
            intCounter = 688
            ' In a Catch block, Err reflects the caught exception, so Err.Description and
            ' Err.Number describe it. The message is only shown, not rethrown, so the grid keeps
            ' whichever layout steps had finished and the form carries on.
            MsgBox(strGlobalErrorString & vbCrLf & _
                   "Procedure: PRINEREX.frmCategorizeRecordsvb.ugCCBank_InitializeLayout " & vbCrLf & _
                   Err.Description & vbCrLf & _
                   "Error Number: " & Err.Number & vbCrLf & _
                   "Line #: " & intErrorLine & vbCrLf & _
                   strGlobalErrorStringEnd)
            intCounter = 690

        End Try

    End Sub

End Class
