' Decodes one panel record into an array of panel objects in two stages. First, a Select Case on
' procCode picks one layout builder, and that builder fills the local text lines and sets
' itemCount. Then each line from 1 to itemCount is split into fields. The numeric type in
' fields(2) decides how the fields map onto one PanelObjType: control count, control type codes,
' geometry, caption, tag and data slots. Every decoded caption then gets the same final pass,
' which separates a bracketed output caption from the displayed one. Option Strict Off matters
' here because many fields are assigned as strings straight into properties of other types and
' rely on implicit conversion.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Extreme.Mathematics

Imports Extreme.Statistics
Partial Module PanelBuilder

	''' <summary>
	''' procCode selects both the builder that produces the lines and, later, the argument passed to
	''' UpdateTrialDisable. itemCount arrives ByRef and is read after the builder call, so its final
	''' value is whatever the builder left. panelObjs is reallocated and overwritten only when
	''' itemCount is positive; otherwise it comes back as it was passed in.
	''' </summary>
	Public Sub ParsePanelRecord(ByRef procCode As Integer, ByRef itemCount As Integer, ByRef panelObjs() As PanelObjects.PanelObjType, ByRef scriptText As String, ByRef context As PanelContext) ' decodes the record lines into the panel obj array
        ' Receives the second value from ParseTwoValues in the flagged-caption branch of types 0
        ' and 30, where only Width is kept from fields(7).
        Dim unusedValue As Integer
        ' Numeric value of the header line lines(0). It is set to 0 when that line is empty
        ' instead of being passed to EvaluateNumber.
        Dim headerValue As Integer
        ' Walks 0 to itemCount while the array is presized, so element 0 gets the same Parent and
        ' ControlType arrays as the real items.
        Dim idx As Integer
        ' Shared index into lines and panelObjs. Items occupy 1 to itemCount in both arrays, so
        ' line n always decodes into panelObjs(n).
        Dim itemIdx As Integer

        ' Used only by type 39 to copy its 22 data fields into Data(0) through Data(21).
        Dim dataIdx As Integer

        ' Starts at 8 and advances once per item, and once more for several types. Indexing into
        ' lines uses itemIdx, not this counter.
        Dim lineCounter As Integer
        ' Result of SplitFields. The guards below read fields(N+1) only when fieldCount > N, which
        ' treats this value as the last populated field index.
        Dim fieldCount As Integer

        ' Trimmed caption field shared by types 0, 30, 5, 13, 31 and 49. It is held here so its
        ' first character can be tested before the caption is stored.
        Dim captionText As String
        ' Nothing in this method assigns lines before it is read, so its contents come from the
        ' builder chosen in the Select Case. Element 0 is a header and elements 1 to itemCount are
        ' item lines.
        Dim lines() As String
        ' Per-item field array, reset to two slots before each split and then grown by
        ' SplitFields. Index 1 holds the tab index, 2 the type, 3 the page and 4 the top. Field 5
        ' holds the left edge pair, 6 the height, 7 the width pair, 8 the tag and 9 the primary
        ' data, with type-specific fields from 10 on.
        Dim fields() As String
        ' 1-based position of the opening bracket string in the caption, or 0 when absent. It is
        ' set by InStr during the final caption pass.
        Dim openPos As Integer
        ' Position of the closing bracket string. Both positions must be positive before the inner
        ' text is sliced out.
        Dim closePos As Integer
        ' Caption length for types 4 and 41, captured so the last eight characters can be removed.
        Dim helpCaptionLength As Integer
        ' Caption length for type 80, used the same way as helpCaptionLength.
        Dim listCaptionLength As Integer
        ' Caption length for type 83, taken after the caption has been pulled from the third
        ' sub-part of fields(11).
        Dim kmCaptionLength As Integer
        ' Sub-parts of fields(11) for type 83, read from index 1. The code reads indices 1 to 3,
        ' so that field must split into at least three parts.
        Dim kmParts() As String
        ' Count returned by SplitList for type 83. The code reads kmParts(1) to kmParts(3)
        ' regardless of this value.
        Dim kmPartCount As Integer

        ' VB runs only the first Case whose list contains procCode, and every branch passes the
        ' same five arguments. For a code not listed here, no builder runs, and lines and
        ' itemCount keep their incoming state.
        Select Case procCode
            Case 396
                ' Code 396 is listed first, but Select Case order only matters when a value
                ' appears in more than one list.
                SheetLayouts.PopulateSheetLayout(procCode, scriptText, itemCount, lines, context)
            Case 5
                ' Code 5 alone goes to LayoutModule.BuildLayout; the builder only supplies lines
                ' and itemCount, and the decoding below is the same for every code.
                LayoutModule.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 6, 7, 8, 9, 10, 11, 322
                ' Code 322 sits outside the 6 to 11 run but shares its builder.
                ScreenBuilder2.BuildScreenEntries(procCode, scriptText, itemCount, lines, context)
            Case 12, 13, 14, 15, 16
                FormLayout.BuildControls(procCode, scriptText, itemCount, lines, context)
            Case 18, 19, 20, 21
                PageLayoutBuilder.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 22, 23, 24
                RowTableBuilder.BuildRows(procCode, scriptText, itemCount, lines, context)
            Case 25, 26, 316, 317
                ' Codes 25, 26 and 316 to 323 (except 322) all reach ScreenDefinitions.BuildPage
                ' through three separate Case lines. Merging or splitting these lists does not
                ' change behaviour.
                ScreenDefinitions.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 318, 319, 320
                ScreenDefinitions.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 321, 323
                ScreenDefinitions.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 27, 28, 29, 30, 31, 32, 33, 34, 35
                ' Nine consecutive codes from 27 to 35 share one builder method.
                PageBuilder4.BuildPageItems(procCode, scriptText, itemCount, lines, context)
            Case 40, 41, 671
                ReportFormBuilder.BuildFormLayout(procCode, scriptText, itemCount, lines, context)
            Case 43, 44, 45
                DialogLayouts2.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 46, 51, 52, 53, 55, 56, 57
                StageLayouts.BuildStagePage(procCode, scriptText, itemCount, lines, context)
            Case 397, 410
                ScreenBuilder4.BuildScreen(procCode, scriptText, itemCount, lines, context)
            Case 63, 64, 67, 68, 69
                SheetFiller.FillSheet(procCode, scriptText, itemCount, lines, context)
            Case 92, 93, 94, 95, 96, 97, 98, 99
                ' PanelRecordHandler92.BuildLayout is also reached from codes 119 to 123, 441,
                ' 442, 151 and 152 in later Case lines.
                PanelRecordHandler92.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 100, 101, 102, 103, 104, 105, 106, 107, 108, 520, 521, 522, 523, 524, 525, 526, 527, 528, 529, 530, 531, 532, 533, 553, 554, 555, 575, 578, 582
                ' The longest list covers 100 to 108, 520 to 533, 553 to 555, 575, 578 and 582. A
                ' code added here must not also appear in an earlier Case, or the earlier one
                ' wins.
                PanelRecordHandler100.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 114, 115
                ScreenLayout.FillScreen(procCode, scriptText, itemCount, lines, context)
            Case 119, 120, 121, 123, 441, 442
                ' Same handler as codes 92 to 99, listed separately.
                PanelRecordHandler92.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 124, 125, 235, 236, 237, 238
                PageDefinitions.FillPageDefinition(procCode, scriptText, itemCount, lines, context)
            Case 128, 139, 140, 141, 324
                LayoutLoader.LoadLayout(procCode, scriptText, itemCount, lines, context)
            Case 135, 450, 451, 452, 453, 454, 455, 456, 457, 458, 459, 460, 461, 462, 463, 464, 465, 466, 467, 468, 469, 490, 491, 492, 493, 494
                ' Code 135 joins the 450 to 469 and 490 to 494 runs in one builder.
                PassPageLayouts.FillPageLayout(procCode, scriptText, itemCount, lines, context)
            Case 131, 142
                ScreenLayoutTable.BuildLayoutItems(procCode, scriptText, itemCount, lines, context)
            Case 146, 147, 229, 230, 231, 232, 233, 234
                LayoutBuilder3.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 150, 597, 603, 604
                ' SheetBuilder5.BuildSheetForCode receives procCode, and it is also reached from
                ' 158, 159, 199, 250 and 252 in a later Case.
                SheetBuilder5.BuildSheetForCode(procCode, scriptText, itemCount, lines, context)
            Case 151, 152
                ' Third Case routing to PanelRecordHandler92.BuildLayout.
                PanelRecordHandler92.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 153, 154
                ' RangeTableBuilder.BuildRangeTable is reached again from codes 256 to 259 further
                ' down.
                RangeTableBuilder.BuildRangeTable(procCode, scriptText, itemCount, lines, context)
            Case 157, 169, 254, 255, 297, 366, 415, 416, 417
                ReportLayoutBuilder.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 158, 159, 199, 250, 252
                SheetBuilder5.BuildSheetForCode(procCode, scriptText, itemCount, lines, context)
            Case 160, 161, 162, 163
                LayoutBuilder10.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 164, 165, 167
                PanelLayouts.BuildPanel(procCode, scriptText, itemCount, lines, context)
            Case 649
                ' Code 649 goes to SheetLayoutBuilder.BuildLayout, as do 200, 201, 203 and 647
                ' later in the list.
                SheetLayoutBuilder.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 181, 182, 183, 184, 185, 186, 187, 346
                ' LayoutBuilder11 serves two entry points: BuildLayout for this list and
                ' BuildScreen for the next.
                LayoutBuilder11.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 148, 204, 206, 207, 351, 352, 353, 354, 560, 561, 567, 568, 576, 577, 579, 580, 583, 584, 596, 601, 602
                ' A long, non-contiguous list routed to LayoutBuilder11.BuildScreen, distinct from
                ' BuildLayout above.
                LayoutBuilder11.BuildScreen(procCode, scriptText, itemCount, lines, context)
            Case 217, 218, 219, 220, 221, 222, 223, 224, 225, 226, 227, 228, 359
                ScreenBuilder.BuildScreen(procCode, scriptText, itemCount, lines, context)
            Case 248, 645, 646
                ' Second route into LayoutBuilder3.BuildLayout, alongside 146, 147 and 229 to 234.
                LayoutBuilder3.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 200, 201, 203, 647
                SheetLayoutBuilder.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 242, 243, 244
                PageBuilder3.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 245, 246, 247, 364, 369, 569, 581, 617
                ReportLayoutBuilder3.BuildReportLayout(procCode, scriptText, itemCount, lines, context)
            Case 249, 251, 253
                ReportLayouts2.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 256, 257, 258, 259
                ' Second route into RangeTableBuilder.BuildRangeTable.
                RangeTableBuilder.BuildRangeTable(procCode, scriptText, itemCount, lines, context)
            Case 288, 289
                LayoutBuilder4.FillScreen(procCode, scriptText, itemCount, lines, context)
            Case 291, 296
                SheetBuilder2.BuildSheetStage(procCode, scriptText, itemCount, lines, context)
            Case 292, 293
                ReportPages.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 300, 301, 302, 303, 304
                FormLayout3.PopulateLayout(procCode, scriptText, itemCount, lines, context)
            Case 306, 307, 308, 309, 310
                FormLayout2.PopulateControlTable(procCode, scriptText, itemCount, lines, context)
            Case 311, 312, 313, 314
                ' PageLayoutBuilder2.BuildPage handles 311 to 314 here and 315 on its own Case
                ' line below.
                PageLayoutBuilder2.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 315
                PageLayoutBuilder2.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 325, 326
                ScreenBuilder3.FillScreenText(procCode, scriptText, itemCount, lines, context)
            Case 327, 328, 329, 330
                ScreenBuilder5.BuildScreenFields(procCode, scriptText, itemCount, lines, context)
            Case 340, 341, 342, 343, 344, 345, 347, 348, 349
                QuestionSetLoader.LoadQuestionSet(procCode, scriptText, itemCount, lines, context)
            Case 350, 355, 356, 357, 358
                PageLayouts3.BuildPageRows(procCode, scriptText, itemCount, lines, context)
            Case 361, 362, 363, 367, 368
                ControlBuilder.BuildScreen(procCode, scriptText, itemCount, lines, context)
            Case 370, 371
                LayoutBuilder7.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 380, 381, 382, 383, 384, 385, 386, 388, 389, 595
                LayoutBuilder2.FillPageRows(procCode, scriptText, itemCount, lines, context)
            Case 390, 391, 392, 393, 394, 395, 399
                ButtonLayouts.BuildPageLayout(procCode, scriptText, itemCount, lines, context)
            Case 400, 401, 402, 403, 405, 406
                LayoutBuilder6.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 411, 412, 413, 414, 418, 419
                ReportSectionTables.BuildSectionTable(procCode, scriptText, itemCount, lines, context)
            Case 420, 421, 422
                PassTableLoader.FillPassTable(procCode, scriptText, itemCount, lines, context)
            Case 424, 425
                LayoutBuilder9.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 430, 431, 432, 433, 434, 435, 436, 437, 438, 439
                PageLayout.FillLayout(procCode, scriptText, itemCount, lines, context)
            Case 440, 443, 446, 470, 473
                FormLayoutBuilder.BuildControls(procCode, scriptText, itemCount, lines, context)
            Case 444, 447, 471
                ReportLayoutBuilder4.BuildReportLayout(procCode, scriptText, itemCount, lines, context)
            Case 445, 448, 472, 475
                SheetBuilder3.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 476, 477, 478, 479, 480, 481
                DialogScreenBuilder.BuildScreen(procCode, scriptText, itemCount, lines, context)
            Case 449, 474, 482, 483, 484, 485, 486, 487, 488, 489
                DialogLayouts.BuildControlLayout(procCode, scriptText, itemCount, lines, context)
            Case 495, 496, 497, 498, 499
                SheetLayouts2.BuildSheetLayout(procCode, scriptText, itemCount, lines, context)
            Case 500, 501, 502, 503, 504, 505, 506, 507
                PageLoader.LoadPageRows(procCode, scriptText, itemCount, lines, context)
            Case 511, 515
                LayoutBuilder8.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 534, 535, 536, 537, 538, 539
                StageLayouts2.BuildStageLabels(procCode, scriptText, itemCount, lines, context)
            Case 540, 541, 542, 543, 544, 545, 546, 547, 548, 549
                ScreenLayouts.BuildScreenLayout(procCode, scriptText, itemCount, lines, context)
            Case 550
                ' PanelRecordHandler550.BuildLayout is reached from 550, 618, 625 to 629 and 659
                ' across four Case lines.
                PanelRecordHandler550.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 551, 552, 556, 557, 558, 559
                ReportLayouts.BuildReportLayout(procCode, scriptText, itemCount, lines, context)
            Case 562, 563, 564, 565, 566
                PassTableBuilder.BuildRangeTable(procCode, scriptText, itemCount, lines, context)
            Case 570, 571, 572, 573, 574
                PageBuilder.FillPage(procCode, scriptText, itemCount, lines, context)
            Case 585, 586, 587, 588, 589
                LayoutBuilder.FillPassTable(procCode, scriptText, itemCount, lines, context)
            Case 590, 591, 592, 593, 594, 598, 599
                PageLayouts6.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 600, 605, 606, 607, 608, 609
                ControlSheetBuilder.BuildControlSheet(procCode, scriptText, itemCount, lines, context)
            Case 610, 611, 612, 613, 614, 615, 616, 619
                PageLayouts.BuildPageLayout(procCode, scriptText, itemCount, lines, context)
            Case 618
                ' Second route into PanelRecordHandler550.
                PanelRecordHandler550.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 620, 621, 622, 623, 624
                FormLayoutBuilder2.BuildFormLayout(procCode, scriptText, itemCount, lines, context)
            Case 625, 626, 627, 628, 629
                ' Third route into PanelRecordHandler550.
                PanelRecordHandler550.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 630, 631, 632, 633, 634, 635, 639
                PageLayoutBuilder3.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 640, 641, 642, 643, 644, 648
                PageLayouts4.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 650, 651, 652, 653, 655, 656, 657, 658
                PageLayouts2.PopulatePage(procCode, scriptText, itemCount, lines, context)
            Case 659
                ' Fourth route into PanelRecordHandler550.
                PanelRecordHandler550.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 660, 661, 662, 663
                PanelRecordHandler660.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 664, 665, 726, 730
                PanelRecordHandler664.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 669
                ButtonLayout.BuildButtonLayout(procCode, scriptText, itemCount, lines, context)
            Case 670, 672, 673, 674, 675, 676, 677
                PanelRecordHandler670.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 678, 679
                LayoutBuilder12.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 680, 681, 682, 683, 684, 685, 686, 687, 688, 689
                SheetBuilder4.PopulateSheet(procCode, scriptText, itemCount, lines, context)
            Case 690, 691, 692, 694, 695, 696, 697, 698, 699
                ReportLayoutBuilder2.BuildPageLayout(procCode, scriptText, itemCount, lines, context)
            Case 700, 701, 702, 703, 704, 705, 706, 707, 708, 709
                SheetBuilder.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 710, 711, 712, 713, 714, 715, 716, 717, 718, 719
                ScreenTables.LoadScreenTable(procCode, scriptText, itemCount, lines, context)
            Case 720, 721, 722, 723, 724, 725, 727, 728, 729, 732, 733, 734, 736, 737, 738, 740, 742, 743, 744, 746
                ' Codes 720 to 746 are split between this handler and PanelRecordHandler731. The
                ' split follows the explicit lists, not a numeric range.
                PanelRecordHandler720.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 731, 735, 739, 741, 745, 751, 753, 759
                PanelRecordHandler731.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 747, 748, 749
                ScreenLoader.BuildScreen(procCode, scriptText, itemCount, lines, context)
            Case 750, 752, 754, 755, 756, 757, 758
                ReportBuilder.FillEntries(procCode, scriptText, itemCount, lines, context)
            Case 760, 761, 762, 763, 764, 765
                PanelRecordHandler760.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 770, 771, 772, 773, 774, 775, 776, 777, 778, 779
                PanelRecordHandler770.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 780, 781, 782, 783, 784, 785, 786, 787, 788, 789
                PanelRecordHandler780.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 790, 791, 792, 793, 794, 795, 796, 797, 798, 799
                PanelRecordHandler790.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 800, 801, 802, 803, 804, 805, 806, 807, 808, 809
                PanelRecordHandler800.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 810, 811, 812, 813, 814, 815, 816, 817, 818, 819
                PanelRecordHandler810.BuildLayout(procCode, scriptText, itemCount, lines, context)
            Case 820, 821, 822, 823, 825, 826, 827, 828, 829
                PageBuilder2.BuildPage(procCode, scriptText, itemCount, lines, context)
            Case 830, 831, 832, 833, 834, 835, 836, 837, 838, 839
                DialogueScripts.BuildStage(procCode, scriptText, itemCount, lines, context)
            Case 840, 841, 842, 843, 844, 845, 846, 847, 848, 849
                StepTable.ConfigureStep(procCode, scriptText, itemCount, lines, context)
            Case 850, 851, 852, 853, 854, 855, 856, 857, 858, 859
                PageLayouts5.FillPage(procCode, scriptText, itemCount, lines, context)
            Case 860, 861, 862, 863, 864, 865, 866
                ' Last builder in the dispatch; after the Select Case, decoding no longer depends
                ' on which builder ran.
                ReportSheetBuilder.BuildSheetByCode(procCode, scriptText, itemCount, lines, context)
            End Select

            ' When itemCount is zero or negative, nothing is allocated and the item loop below
            ' does not run, so panelObjs is returned unchanged.
            If itemCount > 0 Then
                ' Allocates indices 0 to itemCount, one more than the number of items. This keeps
                ' panelObjs(n) aligned with lines(n), since lines(0) is the header.
                ReDim panelObjs(itemCount)
                For idx = 0 To itemCount
                    With panelObjs(idx)
                        ' Each object, including element 0, gets MParent = 5 and a Parent array
                        ' with indices 0 to 5.
                        .MParent = 5
                        ReDim .Parent(.MParent)
                        ' ControlType gets indices 0 to 3. Some types write ControlType(3), so
                        ' index 3 is the highest slot any case below may use.
                        ReDim .ControlType(3)
                    End With
                Next idx
                ' lineCounter begins at 8 before the first item and is advanced inside the item
                ' loop.
                lineCounter = 8
                ' The header line is evaluated only when it is non-empty; an empty header yields 0
                ' without calling EvaluateNumber.
                If Len(lines(0)) > 0 Then
                    headerValue = CInt(MathHelper.EvaluateNumber(lines(0)))
                Else
                    headerValue = 0
                End If
            End If  'if itemCount>0
            ' Items start at 1 because lines(0) was consumed as the header. With itemCount = 3,
            ' lines(1) to lines(3) fill panelObjs(1) to panelObjs(3).
            For itemIdx = 1 To itemCount
                ' Enabled and Disabled are set before the length check, so even placeholder items
                ' for blank lines carry Enabled = 1 and Disabled = 0.
                panelObjs(itemIdx).Enabled = 1
                panelObjs(itemIdx).Disabled = 0
                lineCounter = lineCounter + 1
                ' A line of zero or one character is not decoded. It takes the Else branch, which
                ' marks the object as a placeholder with Type and Page of -1.
                If Len(lines(itemIdx)) > 1 Then
                    ' Compares the first four characters with a string table entry. A match only
                    ' decides whether those four characters are dropped before splitting.
                    If VB.Left$(lines(itemIdx), 4) = StringTable.GetResourceString(311941) Then
                        panelObjs(itemIdx).NewVersion = 1
                        ' Drops the first four characters. A 30-character line becomes its last 26
                        ' characters.
                        lines(itemIdx) = VB.Right$(lines(itemIdx), lines(itemIdx).Length - 4)
                    Else
                        ' NewVersion is 1 on both branches, so it does not record whether the
                        ' prefix was present.
                        panelObjs(itemIdx).NewVersion = 1
                    End If
                    ' Resets fields to two slots so nothing from the previous item's split can
                    ' leak into this one.
                    ReDim fields(1)
                    ' The line is split on a string table separator into fields. The next
                    ' statement indexes fields(8) unconditionally, so the split must leave at
                    ' least nine slots.
                    fieldCount = SeriesSpecParser.SplitFields(lines(itemIdx), StringTable.GetResourceString(86663), fields, 8, 1)
                    ' Appends a string table separator and Str(itemIdx) to fields(8). Str adds a
                    ' leading space for non-negative numbers, so item 3 gains "<separator> 3".
                    ' Most types copy fields(8) to Tag, so their tags carry the item number; types
                    ' 22 and 73 take Tag from other fields and do not.
                    fields(8) = fields(8) & StringTable.GetResourceString(117110) & Str(itemIdx)
                    With panelObjs(itemIdx)
                        ' The type code drives the Select Case below; it is evaluated through
                        ' EvaluateNumber and then CInt, so it is always a whole number.
                        .Type = CInt(MathHelper.EvaluateNumber(fields(2)))
                        ' Page is read for every decoded type, before any type-specific handling.
                        .Page = CInt(MathHelper.EvaluateNumber(fields(3)))
                        ' Each case sets NumControls and the matching ControlType slots, sizes
                        ' Data and Values2 to NumDimensions, and maps fields onto properties.
                        ' Values2 is sized alongside Data but not filled here.
                        Select Case .Type
                            ' Types 0 and 30 get two control slots. Their optional panel
                            ' definition is at fields(11) when fieldCount exceeds 10.
                            Case 0, 30
                                .NumControls = 2
                                .ControlType(1) = 2
                                .ControlType(2) = 14
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                ' Caption is trimmed first, so leading spaces cannot hide the
                                ' one-character marker tested next.
                                captionText = Trim$(fields(10))
                                ' When the first character matches a string table entry, LblFlag
                                ' is 1 and the marker is removed. A 7-character caption that
                                ' starts with the marker keeps its last 6 characters.
                                If VB.Left$(captionText, 1) = StringTable.GetResourceString(272476) Then
                                    .LblFlag = 1
                                    .LblCaption = VB.Right$(captionText, VB.Len(captionText) - 1)
                                    ' In the flagged form, fields(7) supplies Width, and its
                                    ' second value is read into unusedValue and not stored on the
                                    ' object.
                                    FormLauncher.ParseTwoValues(fields(7), .Width, unusedValue)
                                Else
                                    .LblFlag = 0
                                    .LblCaption = captionText
                                    ' In the unflagged form, the same field is read as a label
                                    ' width and a width pair.
                                    FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                End If
                                ' With Option Strict Off, the string field is converted implicitly
                                ' to Top's type. Text that cannot convert raises an exception at
                                ' run time.
                                .Top = fields(4)
                                ' fields(5) is parsed into two left edge values by
                                ' ParseRoundedPair.
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                .Tag = fields(8)
                                ' TabIndex is converted implicitly from text here, whereas types
                                ' 16, 22, 24, 48, 46, 47, 50, 61, 74 and 60 pass fields(1) through
                                ' EvaluateNumber first.
                                .TabIndex = fields(1)
                                ' The primary value passes through StripNumericMarkers before it
                                ' is stored in Data(0).
                                .Data(0) = StripNumericMarkers(fields(9))
                                ' Optional trailing field: ParsePanelDefinition receives the whole
                                ' panelObjs array and the current index, not just this element.
                                If fieldCount > 10 Then
                                    FormLauncher.ParsePanelDefinition(fields(11), itemIdx, panelObjs)
                                End If
                            ' Types 1 and 40 read a combo list number from fields(10) and the
                            ' caption from fields(11). This shifts the optional definition to
                            ' fields(12) and options to fields(13).
                            Case 1, 40
                                .NumDimensions = 0
                                .NumControls = 1
                                .ControlType(1) = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                ' The combo list is evaluated numerically and truncated by CInt
                                ' with banker's rounding, so 2.5 gives 2 and 3.5 gives 4.
                                .ComboList = CInt(MathHelper.EvaluateNumber(fields(10)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(11))
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                                ' ApplyPanelOptions receives only this element, and it runs after
                                ' ParsePanelDefinition when both trailing fields exist.
                                If fieldCount > 12 Then
                                    FormLauncher.ApplyPanelOptions(fields(13), panelObjs(itemIdx))
                                End If
                                ' Called last for this type, so it sees every property set above,
                                ' together with the record's procCode.
                                UpdateTrialDisable(panelObjs(itemIdx), procCode)
                            ' Type 2 reads its Data(0) with a bare CInt on fields(9), not through
                            ' StripNumericMarkers. A value such as 2.5 is stored as 2, and
                            ' non-numeric text raises an exception.
                            Case 2
                                .NumDimensions = 0
                                .NumControls = 1
                                .ControlType(1) = 3
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = CInt(fields(9))
                                If fieldCount > 10 Then
                                    FormLauncher.ParsePanelDefinition(fields(11), itemIdx, panelObjs)
                                End If
                            ' Type 25 has the same layout as type 2, differing only in
                            ' ControlType(1), which is 16.
                            Case 25
                                .NumDimensions = 0
                                .NumControls = 1
                                .ControlType(1) = 16
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = CInt(fields(9))
                                If fieldCount > 10 Then
                                    FormLauncher.ParsePanelDefinition(fields(11), itemIdx, panelObjs)
                                End If
                            ' Types 3 and 33 share one field layout and differ only in
                            ' ControlType(1): 8 for type 33 and 4 otherwise.
                            Case 3, 33
                                If .Type = 33 Then
                                    .NumControls = 1
                                    .ControlType(1) = 8
                                Else
                                    .NumControls = 1
                                    .ControlType(1) = 4
                                End If
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(10))
                                If fieldCount > 10 Then
                                    FormLauncher.ParsePanelDefinition(fields(11), itemIdx, panelObjs)
                                End If
                            ' Types 4 and 41 read the same fields as types 1 and 40, but check the
                            ' caption for a string table marker before the optional trailing
                            ' fields.
                            Case 4, 41
                                .NumControls = 1
                                .ControlType(1) = 1
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                ' Combo list number comes from fields(10); the caption therefore
                                ' comes from fields(11).
                                .ComboList = CInt(MathHelper.EvaluateNumber(fields(10)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(11))
                                ' InStr returns a position, and any nonzero position counts as
                                ' True. A marker found anywhere in the caption sets
                                ' InvisibleAllowed.
                                If InStr(.LblCaption, StringTable.GetResourceString(311950)) Then
                                    .InvisibleAllowed = 1
                                    helpCaptionLength = .LblCaption.Length
                                    ' Removes the last eight characters, not the marker's own
                                    ' position, so a 20-character caption keeps its first 12. The
                                    ' caption must be at least eight characters long for Remove to
                                    ' succeed.
                                    .LblCaption = .LblCaption.Remove(helpCaptionLength - 8, 8)
                                Else
                                    ' Set explicitly so the flag is always defined for this type.
                                    .InvisibleAllowed = 0
                                End If
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                                If fieldCount > 12 Then
                                    FormLauncher.ApplyPanelOptions(fields(13), panelObjs(itemIdx))
                                End If
                                ' Runs after the options are applied, as for types 1 and 40.
                                UpdateTrialDisable(panelObjs(itemIdx), procCode)
                            ' Type 80 uses two controls with codes 19 and 18. Otherwise it follows
                            ' the type 4 layout, including the eight-character caption trim and
                            ' the closing UpdateTrialDisable call.
                            Case 80
                                .NumControls = 2
                                .ControlType(1) = 19
                                .ControlType(2) = 18
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .ComboList = CInt(MathHelper.EvaluateNumber(fields(10)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(11))
                                If InStr(.LblCaption, StringTable.GetResourceString(311950)) Then
                                    .InvisibleAllowed = 1
                                    listCaptionLength = .LblCaption.Length
                                    .LblCaption = .LblCaption.Remove(listCaptionLength - 8, 8)
                                Else
                                    .InvisibleAllowed = 0
                                End If
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                                If fieldCount > 12 Then
                                    FormLauncher.ApplyPanelOptions(fields(13), panelObjs(itemIdx))
                                End If
                                UpdateTrialDisable(panelObjs(itemIdx), procCode)
                            ' Type 83 reads its caption from the third sub-part of fields(11)
                            ' rather than from the whole field. Unlike type 80, no
                            ' UpdateTrialDisable call follows.
                            Case 83
                                .NumControls = 2
                                .ControlType(1) = 19
                                .ControlType(2) = 18
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .ComboList = CInt(MathHelper.EvaluateNumber(fields(10)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                ' Reset before the split so no parts from an earlier type 83 item
                                ' remain.
                                ReDim kmParts(0)
                                ' Sub-parts are read from index 1, so kmParts(0) is not used.
                                kmPartCount = SeriesSpecParser.SplitList(fields(11), StringTable.GetResourceString(260764), kmParts)
                                ' The first sub-part becomes KMBaseLetter and the second KMtype;
                                ' both are stored without trimming.
                                .KMBaseLetter = kmParts(1)
                                .KMtype = kmParts(2)
                                ' Only the third sub-part is trimmed before it becomes the caption
                                ' and is checked for the suffix marker.
                                .LblCaption = Trim$(kmParts(3))
                                If InStr(.LblCaption, StringTable.GetResourceString(311950)) Then
                                    .InvisibleAllowed = 1
                                    kmCaptionLength = .LblCaption.Length
                                    .LblCaption = .LblCaption.Remove(kmCaptionLength - 8, 8)
                                Else
                                    .InvisibleAllowed = 0
                                End If
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                                If fieldCount > 12 Then
                                    FormLauncher.ApplyPanelOptions(fields(13), panelObjs(itemIdx))
                                End If
                            ' Type 45 picks its caption by language. The optional definition and
                            ' options move to fields(14) and fields(15) because fields(12) and
                            ' fields(13) hold the two caption variants.
                            Case 45
                                .NumControls = 2
                                .ControlType(1) = 19
                                .ControlType(2) = 18
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .ComboList = CInt(MathHelper.EvaluateNumber(fields(10)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                ' The caption is set only when fields(11) equals a string table
                                ' entry. Otherwise LblCaption keeps the default it received from
                                ' ReDim.
                                If fields(11) = StringTable.GetResourceString(311967) Then
                                    ' LanguageIndex 0 selects fields(12); any other value selects
                                    ' fields(13).
                                    If Globals.LanguageIndex = 0 Then
                                        .LblCaption = Trim$(fields(12))
                                    Else
                                        .LblCaption = Trim$(fields(13))
                                    End If
                                End If
                                If fieldCount > 13 Then
                                    FormLauncher.ParsePanelDefinition(fields(14), itemIdx, panelObjs)
                                End If
                                If fieldCount > 14 Then
                                    FormLauncher.ApplyPanelOptions(fields(15), panelObjs(itemIdx))
                                End If
                            ' Types 5, 13, 31 and 49 share a body. Type 13 adds a third control
                            ' with code 15 and reads five extra data fields.
                            Case 5, 13, 31, 49
                                If .Type = 13 Then
                                    .NumControls = 3
                                    .ControlType(1) = 5
                                    .ControlType(2) = 14
                                    .ControlType(3) = 15
                                Else
                                    .NumControls = 2
                                    .ControlType(1) = 5
                                    .ControlType(2) = 14
                                End If
                                ' Only type 5 keeps a single Data slot. Types 13, 31 and 49 get
                                ' Data(0) to Data(5), though only type 13 fills the extra slots.
                                If .Type = 5 Then
                                    .NumDimensions = 0
                                Else
                                    .NumDimensions = 5
                                End If
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                captionText = Trim$(fields(10))
                                ' Same leading-marker rule as types 0 and 30. Here the width pair
                                ' is always read as label width and width, whatever the flag.
                                If VB.Left$(captionText, 1) = StringTable.GetResourceString(272476) Then
                                    .LblFlag = 1
                                    .LblCaption = VB.Right$(captionText, VB.Len(captionText) - 1)
                                Else
                                    .LblFlag = 0
                                    .LblCaption = captionText
                                End If
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = StripNumericMarkers(fields(9))
                                ' Type 13 copies fields 11 to 15 into Data(1) to Data(5). Its
                                ' optional definition is then at fields(16), guarded by fieldCount
                                ' > 15.
                                If .Type = 13 Then
                                    .Data(1) = fields(11)
                                    ' Data(2) is normalised through NumberParser.ParseNumber and
                                    ' stored back as text, while the neighbouring slots are copied
                                    ' raw.
                                    .Data(2) = CStr(NumberParser.ParseNumber(fields(12)))
                                    .Data(3) = fields(13)
                                    .Data(4) = fields(14)
                                    .Data(5) = fields(15)
                                    If fieldCount > 15 Then
                                        FormLauncher.ParsePanelDefinition(fields(16), itemIdx, panelObjs)
                                    End If
                                Else
                                    ' For types 5, 31 and 49 the definition is at fields(11).
                                    ' Data(1) to Data(5) of types 31 and 49 keep their defaults.
                                    If fieldCount > 10 Then
                                        FormLauncher.ParsePanelDefinition(fields(11), itemIdx, panelObjs)
                                    End If
                                End If
                            ' Types 6 and 72 always take Tag from fields(8), but they get geometry
                            ' and caption only when fields(10) holds non-blank text.
                            Case 6, 72
                                .NumControls = 1
                                .ControlType(1) = 6
                                .NumDimensions = 0
                                .Tag = fields(8)
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                ' When fields(10) is blank after trimming, Top, the left edges,
                                ' the widths and the caption are left at their defaults.
                                If Len(Trim$(fields(10))) > 0 Then
                                    .Top = fields(4)
                                    ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                    FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                    .LblCaption = fields(10)
                                End If
                            ' Type 73 follows types 6 and 72, but takes Tag from fields(6) and
                            ' uses control code 17.
                            Case 73
                                .NumControls = 1
                                .ControlType(1) = 17
                                .NumDimensions = 0
                                ' fields(6) is the height slot for other types; here it becomes
                                ' the tag, so this tag lacks the item suffix appended to
                                ' fields(8).
                                .Tag = fields(6)
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                If Len(Trim$(fields(10))) > 0 Then
                                    .Top = fields(4)
                                    ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                    FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                    .LblCaption = fields(10)
                                End If
                            ' Type 7 reads three spin values and a separate label width, and its
                            ' optional definition sits at fields(15).
                            Case 7
                                .NumControls = 1
                                .ControlType(1) = 7
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                ' Spin fields are read in the order minimum, maximum, increment.
                                ' Type 37 reads the same three properties in a different order.
                                .SpinMin = fields(11)
                                .SpinMax = fields(12)
                                .SpinInc = fields(13)
                                .Data(0) = StripNumericMarkers(fields(9))
                                ' Assigned after ParseTwoValues, so fields(14) determines the
                                ' final LblWidth for this type.
                                .LblWidth = fields(14)
                                .LblCaption = Trim$(fields(10))
                                If fieldCount > 14 Then
                                    FormLauncher.ParsePanelDefinition(fields(15), itemIdx, panelObjs)
                                End If
                            ' Types 8 to 12 share one body with two controls (codes 4 and 14) and
                            ' a single data slot.
                            Case 8, 9, 10, 11, 12
                                .NumControls = 2
                                .ControlType(1) = 4
                                .ControlType(2) = 14
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(10))
                                If fieldCount > 10 Then
                                    FormLauncher.ParsePanelDefinition(fields(11), itemIdx, panelObjs)
                                End If
                            ' Types 14, 21, 23 and 35 share data handling. Their control setup
                            ' differs: type 35 has one control, and types 14 and 21 have three.
                            Case 14, 21, 23, 35
                                If .Type = 35 Then
                                    .NumControls = 1
                                    .ControlType(1) = 10
                                ' Type 23 writes ControlType(2) while NumControls stays 1;
                                ' ControlType was sized to index 3, so the write fits.
                                ElseIf .Type = 23 Then
                                    .NumControls = 1
                                    .ControlType(1) = 10
                                    .ControlType(2) = 11
                                Else
                                    .NumControls = 3
                                    .ControlType(1) = 10
                                    .ControlType(2) = 11
                                    .ControlType(3) = 3
                                End If
                                ' All four types get Data(0) to Data(3), filled from fields 9, 11,
                                ' 12 and 13.
                                .NumDimensions = 3
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                ' Width is first assigned the raw fields(7) text, then the same
                                ' field is parsed as a label width and width pair.
                                .Width = fields(7)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = StripNumericMarkers(fields(9))
                                ' Data(1) is normalised numerically and stored as text; Data(2)
                                ' and Data(3) are copied raw.
                                .Data(1) = CStr(NumberParser.ParseNumber(fields(11)))
                                .Data(2) = fields(12)
                                .Data(3) = fields(13)
                                ' Types that advance lineCounter a second time do so inside their
                                ' own case, after the per-item step at the top of the loop.
                                lineCounter = lineCounter + 1
                                If fieldCount > 13 Then
                                    FormLauncher.ParsePanelDefinition(fields(14), itemIdx, panelObjs)
                                End If
                            ' Type 15 has six data slots. Caption comes from fields(10) and data
                            ' from fields 11 to 15, with the definition at fields(16).
                            Case 15
                                .NumControls = 2
                                .ControlType(1) = 4
                                .ControlType(2) = 15
                                .NumDimensions = 5
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(10))
                                .Data(1) = fields(11)
                                ' As with type 13, only the second extra slot goes through
                                ' ParseNumber.
                                .Data(2) = CStr(NumberParser.ParseNumber(fields(12)))
                                .Data(3) = fields(13)
                                .Data(4) = fields(14)
                                .Data(5) = fields(15)
                                If fieldCount > 15 Then
                                    FormLauncher.ParsePanelDefinition(fields(16), itemIdx, panelObjs)
                                End If
                            ' Type 16 parses both Data(1) and Data(3) numerically, and evaluates
                            ' TabIndex through EvaluateNumber instead of converting it implicitly.
                            Case 16
                                .NumControls = 2
                                .ControlType(1) = 10
                                .ControlType(2) = 11
                                .NumDimensions = 5
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Tag = fields(8)
                                ' EvaluateNumber followed by CInt gives an integer tab index even
                                ' when fields(1) is an expression or has a fraction.
                                .TabIndex = CInt(MathHelper.EvaluateNumber(fields(1)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                .Data(1) = CStr(NumberParser.ParseNumber(fields(11)))
                                .Data(2) = fields(12)
                                .Data(3) = CStr(NumberParser.ParseNumber(fields(13)))
                                .Data(4) = fields(14)
                                .Data(5) = fields(15)
                                lineCounter = lineCounter + 1
                                If fieldCount > 15 Then
                                    FormLauncher.ParsePanelDefinition(fields(16), itemIdx, panelObjs)
                                End If
                            ' Type 17 has the widest fixed layout after type 39: eight data slots
                            ' from fields 9 and 11 to 17, with the definition at fields(18).
                            Case 17
                                .NumControls = 2
                                .ControlType(1) = 9
                                .ControlType(2) = 15
                                .NumDimensions = 7
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(10))
                                .Data(1) = fields(11)
                                .Data(2) = CStr(NumberParser.ParseNumber(fields(12)))
                                .Data(3) = fields(13)
                                .Data(4) = fields(14)
                                .Data(5) = fields(15)
                                .Data(6) = fields(16)
                                .Data(7) = fields(17)
                                If fieldCount > 17 Then
                                    FormLauncher.ParsePanelDefinition(fields(18), itemIdx, panelObjs)
                                End If
                            ' Type 18 stores Data(0) as the numeric reading of fields(9), without
                            ' StripNumericMarkers. Its two extra slots come raw from fields 11 and
                            ' 12.
                            Case 18
                                .NumControls = 2
                                .ControlType(1) = 10
                                .ControlType(2) = 11
                                .NumDimensions = 2
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = CStr(NumberParser.ParseNumber(fields(9)))
                                .Data(1) = fields(11)
                                .Data(2) = fields(12)
                                lineCounter = lineCounter + 1
                                If fieldCount > 12 Then
                                    FormLauncher.ParsePanelDefinition(fields(13), itemIdx, panelObjs)
                                End If
                            ' Type 19 extends type 18 to five data slots; fields 11 to 14 fill
                            ' Data(1) to Data(4), and the definition is at fields(15).
                            Case 19
                                .NumControls = 2
                                .ControlType(1) = 10
                                .ControlType(2) = 11
                                .NumDimensions = 4
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = CStr(NumberParser.ParseNumber(fields(9)))
                                .Data(1) = fields(11)
                                .Data(2) = fields(12)
                                .Data(3) = fields(13)
                                .Data(4) = fields(14)
                                lineCounter = lineCounter + 1
                                If fieldCount > 14 Then
                                    FormLauncher.ParsePanelDefinition(fields(15), itemIdx, panelObjs)
                                End If
                            ' Type 20 has two controls, while type 34 has one; both keep a single
                            ' numeric Data(0) and place the definition at fields(11).
                            Case 20, 34
                                If .Type = 20 Then
                                    .NumControls = 2
                                    .ControlType(1) = 10
                                    .ControlType(2) = 11
                                Else
                                    .NumControls = 1
                                    .ControlType(1) = 10
                                End If
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = CStr(NumberParser.ParseNumber(fields(9)))
                                lineCounter = lineCounter + 1
                                If fieldCount > 10 Then
                                    FormLauncher.ParsePanelDefinition(fields(11), itemIdx, panelObjs)
                                End If
                            ' Type 22 creates no controls and reads no geometry. Its tag comes
                            ' from fields(4) and its single data value from fields(5).
                            Case 22
                                .NumControls = 0
                                .NumDimensions = 1
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                ' With the tag in fields(4), this type's tag does not carry the
                                ' item suffix added to fields(8).
                                .Tag = fields(4)
                                .TabIndex = CInt(MathHelper.EvaluateNumber(fields(1)))
                                .Data(0) = fields(5)
                                lineCounter = lineCounter + 1
                            ' Type 24 has one control (code 11) and two data slots, though only
                            ' Data(0) is set.
                            Case 24
                                .NumControls = 1
                                .ControlType(1) = 11
                                .NumDimensions = 1
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Tag = fields(8)
                                .TabIndex = CInt(MathHelper.EvaluateNumber(fields(1)))
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                ' Data(0) receives the raw fields(5) text, which was also parsed
                                ' above into the left edge pair.
                                .Data(0) = fields(5)
                                lineCounter = lineCounter + 1
                            ' Type 48 matches type 24 except that Data(0) is set to an empty
                            ' string.
                            Case 48
                                .NumControls = 1
                                .ControlType(1) = 11
                                .NumDimensions = 1
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Tag = fields(8)
                                .TabIndex = CInt(MathHelper.EvaluateNumber(fields(1)))
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Data(0) = ""
                                lineCounter = lineCounter + 1
                            ' Type 32 has two data slots, the second copied raw from fields(11);
                            ' the definition moves to fields(12).
                            Case 32
                                .NumControls = 2
                                .ControlType(1) = 4
                                .ControlType(2) = 14
                                .NumDimensions = 1
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(10))
                                .Data(1) = fields(11)
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                            ' Type 36 is gated on a non-blank fields(10), as are types 6 and 72.
                            ' It reads a combo list number from fields(9), which holds Data(0) for
                            ' other types.
                            Case 36
                                .NumControls = 1
                                .ControlType(1) = 12
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                If Len(Trim$(fields(10))) > 0 Then
                                    .Top = fields(4)
                                    ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                    .Height = CInt(MathHelper.EvaluateNumber(fields(6)))
                                    FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                    .ComboList = CInt(MathHelper.EvaluateNumber(fields(9)))
                                    .LblCaption = fields(10)
                                End If
                            ' Type 37 reuses fields 8 to 11 for spin values and label width. It
                            ' sets no tag or caption, so those keep their defaults.
                            Case 37
                                .NumControls = 1
                                .ControlType(1) = 13
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                ' fields(10) is the gate and also becomes SpinMax, so a blank
                                ' maximum leaves every property of this type at its default.
                                If Len(Trim$(fields(10))) > 0 Then
                                    .Top = fields(4)
                                    ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                    .Height = fields(6)
                                    FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                    ' Order here is minimum, increment, maximum, unlike type 7.
                                    .SpinMin = fields(8)
                                    .SpinInc = fields(9)
                                    .SpinMax = fields(10)
                                    ' Assigned after ParseTwoValues, so fields(11) determines the
                                    ' final label width.
                                    .LblWidth = fields(11)
                                End If
                            ' Type 38 has three controls. Data(0) is copied raw from fields(9) and
                            ' Data(1) is normalised numerically, with the definition at
                            ' fields(12).
                            Case 38
                                .NumControls = 3
                                .ControlType(1) = 10
                                .ControlType(2) = 11
                                .ControlType(3) = 3
                                .NumDimensions = 1
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .Data(0) = fields(9)
                                .Data(1) = CStr(NumberParser.ParseNumber(fields(11)))
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                                lineCounter = lineCounter + 1
                            ' Type 39 takes its caption from fields(9), not fields(10), because
                            ' its 22 data values start at fields(10).
                            Case 39
                                .NumControls = 2
                                .ControlType(1) = 10
                                .ControlType(2) = 11
                                ' 22 slots, Data(0) to Data(21).
                                .NumDimensions = 21
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(9)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                lineCounter = lineCounter + 1
                                ' Data(k) comes from fields(k + 10), so Data(0) comes from
                                ' fields(10) and Data(21) from fields(31). The split must supply
                                ' all of fields 10 to 31.
                                For dataIdx = 0 To .NumDimensions
                                    .Data(dataIdx) = fields(dataIdx + 10)
                                Next dataIdx
                                ' With NumDimensions = 21, the definition is read from fields(32)
                                ' only when fieldCount exceeds 31.
                                If fieldCount > .NumDimensions + 10 Then
                                    FormLauncher.ParsePanelDefinition(fields(.NumDimensions + 10 + 1), itemIdx, panelObjs)
                                End If
                            ' Type 42 mirrors types 1 and 40 but also reads a height, and it ends
                            ' without ApplyPanelOptions or UpdateTrialDisable.
                            Case 42
                                .NumDimensions = 0
                                .NumControls = 1
                                .ControlType(1) = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .ComboList = CInt(MathHelper.EvaluateNumber(fields(10)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(11))
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                            ' Type 70 has the same body as type 42.
                            Case 70
                                .NumDimensions = 0
                                .NumControls = 1
                                .ControlType(1) = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .ComboList = CInt(MathHelper.EvaluateNumber(fields(10)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(11))
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                            ' Types 43 and 44 fill all three ControlType slots (codes 19, 18 and
                            ' 14). They share the types 1 and 40 field layout, including optional
                            ' options at fields(13).
                            Case 43, 44
                                .NumControls = 3
                                .ControlType(1) = 19
                                .ControlType(2) = 18
                                .ControlType(3) = 14
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .ComboList = CInt(MathHelper.EvaluateNumber(fields(10)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(11))
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                                If fieldCount > 12 Then
                                    FormLauncher.ApplyPanelOptions(fields(13), panelObjs(itemIdx))
                                End If
                            ' Types 81 and 82 use control codes 1 and 14. They otherwise follow
                            ' the types 43 and 44 layout, without a height.
                            Case 81, 82
                                .NumControls = 2
                                .ControlType(1) = 1
                                .ControlType(2) = 14
                                .NumDimensions = 0
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .Tag = fields(8)
                                .TabIndex = fields(1)
                                .ComboList = CInt(MathHelper.EvaluateNumber(fields(10)))
                                .Data(0) = StripNumericMarkers(fields(9))
                                .LblCaption = Trim$(fields(11))
                                If fieldCount > 11 Then
                                    FormLauncher.ParsePanelDefinition(fields(12), itemIdx, panelObjs)
                                End If
                                If fieldCount > 12 Then
                                    FormLauncher.ApplyPanelOptions(fields(13), panelObjs(itemIdx))
                                End If
                            ' These five types share one control code, 23, and two data slots;
                            ' only Data(0), from fields(9), is set.
                            Case 46, 47, 50, 61, 74
                                .NumControls = 1
                                .ControlType(1) = 23
                                .NumDimensions = 1
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Tag = fields(8)
                                .TabIndex = CInt(MathHelper.EvaluateNumber(fields(1)))
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Data(0) = fields(9)
                                lineCounter = lineCounter + 1
                                ' Only types 61 and 74 read a plot sub-type, from fields(11). The
                                ' other three leave PlotSubType at its default.
                                If .Type = 61 Or .Type = 74 Then
                                    .PlotSubType = fields(11)
                                End If
                            ' Type 60 has the same body as type 46 without the plot sub-type.
                            Case 60
                                .NumControls = 1
                                .ControlType(1) = 23
                                .NumDimensions = 1
                                ReDim .Values2(.NumDimensions)
                                ReDim .Data(.NumDimensions)
                                .Tag = fields(8)
                                .TabIndex = CInt(MathHelper.EvaluateNumber(fields(1)))
                                .Top = fields(4)
                                ParseRoundedPair(fields(5), .LeftEdge, .LeftEdge2)
                                .Height = fields(6)
                                FormLauncher.ParseTwoValues(fields(7), .LblWidth, .Width)
                                .LblCaption = fields(10)
                                .Data(0) = fields(9)
                                lineCounter = lineCounter + 1
                            ' Unknown type codes get no controls. Values2 and Data are not sized
                            ' for them, and their caption is still run through the pass below.
                            Case Else
                                .NumControls = 0
                        End Select
                        ' After the type-specific mapping, every decoded item's caption is scanned
                        ' for an opening and a closing string from the string table.
                        openPos = InStr(.LblCaption, StringTable.GetResourceString(311974))
                        closePos = InStr(.LblCaption, StringTable.GetResourceString(311981))
                        ' Both markers must be present; with only one, the whole caption is used
                        ' as the output caption.
                        If openPos > 0 And closePos > 0 Then
                            ' Takes the text starting three characters after openPos, up to just
                            ' before closePos. With openPos = 5 and closePos = 12, Mid$ starts at
                            ' 8 and takes 4 characters, positions 8 to 11.
                            .LblCaptionOut = Mid$(.LblCaption, openPos + 3, closePos - openPos - 3)
                            ' Removes the full bracketed group (opening string, inner text,
                            ' closing string) from the displayed caption and trims the leftover
                            ' spaces.
                            .LblCaption = Trim$(Replace(.LblCaption, StringTable.GetResourceString(311974) & .LblCaptionOut & StringTable.GetResourceString(311981), ""))
                        Else
                            ' With no bracket pair, the output caption starts as a copy of the
                            ' displayed caption.
                            .LblCaptionOut = .LblCaption
                        End If
                        ' One string table entry is replaced by another, only in the output
                        ' caption. LblCaption keeps the original text.
                        .LblCaptionOut = Replace(.LblCaptionOut, StringTable.GetResourceString(88207), StringTable.GetResourceString(88212))
                    End With
                Else
                    ' Placeholder for a line of one character or less. Its Type and Page are -1,
                    ' and it gets one Data and Values2 slot, so later code can index Data(0)
                    ' safely.
                    With panelObjs(itemIdx)
                        .Type = -1
                        .Page = -1
                        .NumDimensions = 0
                        ReDim .Values2(0)
                        ReDim .Data(0)
                    End With
                End If
            Next itemIdx
            ' Releases the local lines array once every item has been decoded; panelObjs carries
            ' the decoded result back to the caller.
            lines = Nothing
        End Sub
    End Module
