''' <summary>
''' Builds the layout for one of ten numbered report steps, 840 through 849, selected by the integer
''' in a. Each case resets the output array e to 251 slots and names the step in b. It then adds a
''' panel to the context f, stores a summary in e(1), and passes e and f through a fixed series of
''' LayoutBuilder5 and PanelBuilder calls. Those calls add header rows, entries, buttons, tables,
''' state rows, controls, small buttons, a footer and a page value. The cases keep the same call
''' order and differ only in the numbers and resource keys they pass, so a new step is a copied case
''' with changed values.
''' </summary>
Module StepTable
    ''' <summary>
    ''' a only selects the step and is never changed; b, d and e are filled as outputs, and f is the
    ''' context every builder call adds to. When a is outside 840 to 849, no case runs and all five
    ''' arguments come back exactly as passed, including e, which then keeps its old size and
    ''' contents.
    ''' </summary>
    Public Sub ConfigureStep(ByRef a As Integer, ByRef b As String, ByRef d As Integer, ByRef e() As String, ByRef f As GroupSequential.PanelBuilder.PanelContext)
        Select Case a
            Case 840
                '1.Polisi Pengurusan Limbah Klinikal dan Bukan Klinikal
                b = StringTable.GetResourceString(878039)
                ' d is the upper bound for the ReDim below, and because it is ByRef it also
                ' reports that bound to the caller; every case sets it to 250.
                d = 250
                ' ReDim without Preserve drops whatever e held and gives indexes 0 to 250, that is
                ' 251 slots. It has to run before BuildSummary writes e(1) and before any builder
                ' receives e, or those writes would land in the caller's old array.
                ReDim e(d)

                'initialize column
                Dim GR840_A5 As Integer = 153
                ' The 153 held in GR840_A5 goes to AddPanel here and later to BuildButtonPanel,
                ' PopulateVariantButtons and FillStateRows, so editing the local changes all four
                ' calls of this case together.
                f.AddPanel(GR840_A5, 270, 0, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                ' This is the only element of e assigned directly in this method: slot 1 gets the
                ' summary, and e(0) is never written here.
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'dapatan table header (2,1,1,155)  
                GroupSequential.LayoutBuilder5.FillThresholdRows(0, e, f)
                'Perkara
                GroupSequential.LayoutBuilder5.FillEntriesByCode(4, e, f)
                'ADA
                GroupSequential.LayoutBuilder5.BuildButtonPanel(0, GR840_A5, e, f)
                'Tiada
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(0, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(14, e, f)

                ' The code array and the label array run in parallel, three entries each in this
                ' form, and the first argument 0 goes with the three-column shape. Cases 847 to
                ' 849 instead pass 2 with four codes and four labels.
                GroupSequential.LayoutBuilder5.BuildTables(0, {3692, 5541, 5540}, {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731)}, e, f)
                ' Mode 1 accompanies the three-column tables above; the four-column cases pass 2
                ' here.
                GroupSequential.LayoutBuilder5.FillStateRows(1, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 0, e, f)


                ' A fresh writer is made per case, and SetKeyCodes configures it before
                ' AddSmallButtons receives it together with e and f, so the two calls must stay in
                ' this order.
                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                ' The first argument varies by step: 4118 here and in 841, 842, 844 and 845, 4117
                ' in 843, 4084 in 846, and 4122 to 4124 in 847 to 849.
                GroupSequential.PanelBuilder.AddSmallButtons(4118, result, e, f, 150)


                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(9, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 6, e, f)
            ' Differs from 840 only in the entries code, 5 instead of 4, and the range-label
            ' argument, 15 instead of 14.
            Case 841
                '2.Rancangan Pengurusan Limbah Klinikal dan Bukan Klinikal
                b = StringTable.GetResourceString(878039)
                d = 250
                ReDim e(d)
                Dim GR840_A5 As Integer = 153
                f.AddPanel(GR840_A5, 270, 0, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                ' Same title key and the same summary arguments as every other case, so the title
                ' text is shared by all ten steps.
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'header
                GroupSequential.LayoutBuilder5.FillThresholdRows(0, e, f)
                'perkara
                GroupSequential.LayoutBuilder5.FillEntriesByCode(5, e, f)
                GroupSequential.LayoutBuilder5.BuildButtonPanel(0, GR840_A5, e, f)
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(0, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(15, e, f)

                GroupSequential.LayoutBuilder5.BuildTables(0, {3692, 5541, 5540}, {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731)}, e, f)
                GroupSequential.LayoutBuilder5.FillStateRows(1, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 0, e, f)

                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                GroupSequential.PanelBuilder.AddSmallButtons(4118, result, e, f, 150)

                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(9, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 6, e, f)

            ' This step makes no FillEntriesByCode call, and both BuildButtonPanel and
            ' PopulateVariantButtons take 1. Its tables use codes 5529 and 5528 with a different
            ' label set, and its footer and page values drop to 8 and 5.
            Case 842
                '3.Kaedah Penyimpanan Limbah Klinikal dan Bukan Klinikal
                b = StringTable.GetResourceString(878039)
                d = 250
                ReDim e(d)
                Dim GR840_A5 As Integer = 153
                ' Unlike most cases this uses the three-argument AddPanel form without the 0; case
                ' 846 does the same.
                f.AddPanel(GR840_A5, 270, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'header
                GroupSequential.LayoutBuilder5.FillThresholdRows(0, e, f)

                GroupSequential.LayoutBuilder5.BuildButtonPanel(1, GR840_A5, e, f)
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(1, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(16, e, f)

                ' The label keys 89550, 871232 and 871349 replace the 21503, 867905 and 9731 set
                ' used by most three-column cases.
                GroupSequential.LayoutBuilder5.BuildTables(0, {3692, 5529, 5528}, {StringTable.GetResourceString(89550), StringTable.GetResourceString(871232), StringTable.GetResourceString(871349)}, e, f)
                GroupSequential.LayoutBuilder5.FillStateRows(1, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 0, e, f)

                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                GroupSequential.PanelBuilder.AddSmallButtons(4118, result, e, f, 150)

                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(8, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 5, e, f)
            ' Against 840 this step has entries code 3 and BuildButtonPanel with 1. It also passes
            ' 1 as the second ConfigureControls argument, 4117 for small buttons, footer 7 and
            ' page value 4.
            Case 843
                '4.Latihan Kakitangan
                b = StringTable.GetResourceString(878039)
                d = 250
                ReDim e(d)
                Dim GR840_A5 As Integer = 153
                ' Keeps the four-argument AddPanel form with 0, like 840.
                f.AddPanel(GR840_A5, 270, 0, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'header
                GroupSequential.LayoutBuilder5.FillThresholdRows(0, e, f)
                'perkara
                GroupSequential.LayoutBuilder5.FillEntriesByCode(3, e, f)
                'ada
                GroupSequential.LayoutBuilder5.BuildButtonPanel(1, GR840_A5, e, f)
                'tada
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(0, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(17, e, f)

                GroupSequential.LayoutBuilder5.BuildTables(0, {3692, 5541, 5540}, {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731)}, e, f)
                GroupSequential.LayoutBuilder5.FillStateRows(1, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 1, e, f)

                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                ' 4117 is unique to this step; its neighbours use 4118.
                GroupSequential.PanelBuilder.AddSmallButtons(4117, result, e, f, 150)

                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(7, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 4, e, f)
            ' Every argument matches case 840 except BuildRangeLabels, which takes 18 instead of
            ' 14. That range-label value is the only thing that tells these two steps apart.
            Case 844
                '5.Perlindungan Data Peribadi
                b = StringTable.GetResourceString(878039)
                d = 250
                ReDim e(d)

                'initialize column
                Dim GR840_A5 As Integer = 153
                f.AddPanel(GR840_A5, 270, 0, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'dapatan table header (2,1,1,155)  
                GroupSequential.LayoutBuilder5.FillThresholdRows(0, e, f)
                'Perkara
                GroupSequential.LayoutBuilder5.FillEntriesByCode(4, e, f)
                'ADA
                GroupSequential.LayoutBuilder5.BuildButtonPanel(0, GR840_A5, e, f)
                'Tiada
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(0, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(18, e, f)

                GroupSequential.LayoutBuilder5.BuildTables(0, {3692, 5541, 5540}, {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731)}, e, f)
                GroupSequential.LayoutBuilder5.FillStateRows(1, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 0, e, f)

                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                GroupSequential.PanelBuilder.AddSmallButtons(4118, result, e, f, 150)


                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(9, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 6, e, f)
            ' Every argument matches case 841 except BuildRangeLabels, which takes 19 instead of
            ' 15.
            Case 845
                '6.Polisi Privasi Data Peribadi
                b = StringTable.GetResourceString(878039)
                d = 250
                ReDim e(d)

                'initialize column
                Dim GR840_A5 As Integer = 153
                f.AddPanel(GR840_A5, 270, 0, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'dapatan table header (2,1,1,155)  
                GroupSequential.LayoutBuilder5.FillThresholdRows(0, e, f)
                'Perkara
                GroupSequential.LayoutBuilder5.FillEntriesByCode(5, e, f)
                'ADA
                GroupSequential.LayoutBuilder5.BuildButtonPanel(0, GR840_A5, e, f)
                'Tiada
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(0, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(19, e, f)

                GroupSequential.LayoutBuilder5.BuildTables(0, {3692, 5541, 5540}, {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731)}, e, f)
                GroupSequential.LayoutBuilder5.FillStateRows(1, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 0, e, f)

                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                GroupSequential.PanelBuilder.AddSmallButtons(4118, result, e, f, 150)


                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(9, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 6, e, f)

            ' Like 842, this step skips FillEntriesByCode and uses the three-argument AddPanel.
            ' Unlike 842, PopulateVariantButtons takes 0 and the small-button code is 4084.
            Case 846
                ' 7.Polisi Kawalan Virus Pemerhatian
                b = StringTable.GetResourceString(878039)
                d = 250
                ReDim e(d)
                Dim GR840_A5 As Integer = 153
                f.AddPanel(GR840_A5, 270, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'header
                GroupSequential.LayoutBuilder5.FillThresholdRows(0, e, f)

                GroupSequential.LayoutBuilder5.BuildButtonPanel(1, GR840_A5, e, f)
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(0, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(20, e, f)

                ' The column codes stay 5541 and 5540, as in 840, while the labels are the set 842
                ' pairs with 5529 and 5528.
                GroupSequential.LayoutBuilder5.BuildTables(0, {3692, 5541, 5540}, {StringTable.GetResourceString(89550), StringTable.GetResourceString(871232), StringTable.GetResourceString(871349)}, e, f)
                GroupSequential.LayoutBuilder5.FillStateRows(1, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 0, e, f)
                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                ' 4084 appears only in this case.
                GroupSequential.PanelBuilder.AddSmallButtons(4084, result, e, f, 150)

                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(8, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 5, e, f)
            ' This is the first of three steps built in the other mode: FillThresholdRows gets 1,
            ' BuildTables gets 2 with four columns, and FillStateRows gets 2. Here the entries
            ' code and range-label argument are both 0, and ConfigureControls takes 11.
            Case 847
                '8.Pengurusan Limbah Buangan Elektrik dan Elektronik
                b = StringTable.GetResourceString(878039)
                d = 250
                ReDim e(d)

                'initialize column
                Dim GR840_A5 As Integer = 153
                f.AddPanel(GR840_A5, 270, 0, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'dapatan table header (2,1,1,155)  
                GroupSequential.LayoutBuilder5.FillThresholdRows(1, e, f)
                'Perkara
                GroupSequential.LayoutBuilder5.FillEntriesByCode(0, e, f)
                'ADA
                GroupSequential.LayoutBuilder5.BuildButtonPanel(1, GR840_A5, e, f)
                'Tiada
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(0, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(0, e, f)

                ' Four codes pair with four labels, and the fourth label reuses the first key,
                ' 21503, so the first and last columns get the same heading. The extra column code
                ' 5554 appears only in this mode.
                GroupSequential.LayoutBuilder5.BuildTables(2, {3692, 5529, 5528, 5554}, {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731), StringTable.GetResourceString(21503)}, e, f)
                ' Mode 2 goes with the four-column tables, as it does in 848 and 849.
                GroupSequential.LayoutBuilder5.FillStateRows(2, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 11, e, f)

                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                ' 4122 starts a run that 848 and 849 continue with 4123 and 4124.
                GroupSequential.PanelBuilder.AddSmallButtons(4122, result, e, f, 150)

                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(12, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 8, e, f)
            ' Same shape as 847, with entries code 1 instead of 0 and BuildButtonPanel with 0
            ' instead of 1. The range labels take 10, ConfigureControls 12, small buttons 4123,
            ' footer 13 and page value 9.
            Case 848
                '9.Rancangan Pengurusan Buangan Elektrik dan Elektronik
                b = StringTable.GetResourceString(878039)
                d = 250
                ReDim e(d)

                'initialize column
                Dim GR840_A5 As Integer = 153
                f.AddPanel(GR840_A5, 270, 0, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'dapatan table header (2,1,1,155)  
                GroupSequential.LayoutBuilder5.FillThresholdRows(1, e, f)
                'Perkara
                GroupSequential.LayoutBuilder5.FillEntriesByCode(1, e, f)
                'ADA
                GroupSequential.LayoutBuilder5.BuildButtonPanel(0, GR840_A5, e, f)
                'Tiada
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(0, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(10, e, f)

                ' Identical to the tables call in 847, so both steps show the same four column
                ' headings.
                GroupSequential.LayoutBuilder5.BuildTables(2, {3692, 5529, 5528, 5554}, {StringTable.GetResourceString(21503), StringTable.GetResourceString(867905), StringTable.GetResourceString(9731), StringTable.GetResourceString(21503)}, e, f)
                GroupSequential.LayoutBuilder5.FillStateRows(2, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 12, e, f)

                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                ' One above the 4122 used by 847.
                GroupSequential.PanelBuilder.AddSmallButtons(4123, result, e, f, 150)

                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(13, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 9, e, f)
            ' This is the last case. With no Case Else after it, any a above 849, or below 840,
            ' leaves the method without touching its outputs.
            Case 849
                '10.Kaedah Pelupusan Limbah Buangan ERW
                b = StringTable.GetResourceString(878039)
                d = 250
                ReDim e(d)

                'initialize column
                Dim GR840_A5 As Integer = 153
                f.AddPanel(GR840_A5, 270, 0, True)

                'title
                Dim text As String = StringTable.GetResourceString(1186740)
                ' Uses the same title and summary arguments as every other case, so e(1) is filled
                ' the same way for all steps.
                e(1) = f.BuildSummary(1, 944, 3690, text, 155)

                'dapatan table header (2,1,1,155)  
                GroupSequential.LayoutBuilder5.FillThresholdRows(1, e, f)
                'Perkara
                GroupSequential.LayoutBuilder5.FillEntriesByCode(2, e, f)
                'ADA
                GroupSequential.LayoutBuilder5.BuildButtonPanel(0, GR840_A5, e, f)
                'Tiada
                GroupSequential.LayoutBuilder5.PopulateVariantButtons(0, GR840_A5, e, f)

                'dapatan column
                GroupSequential.LayoutBuilder5.BuildRangeLabels(11, e, f)

                ' The second and third labels here, 992167 and 9734, differ from those in 847 and
                ' 848, while the four column codes stay the same.
                GroupSequential.LayoutBuilder5.BuildTables(2, {3692, 5529, 5528, 5554}, {StringTable.GetResourceString(21503), StringTable.GetResourceString(992167), StringTable.GetResourceString(9734), StringTable.GetResourceString(21503)}, e, f)
                ' Mode 2 again, in line with the four-column tables call above.
                GroupSequential.LayoutBuilder5.FillStateRows(2, GR840_A5, e, f)
                'pencerapan column
                GroupSequential.LayoutBuilder5.BuildMainScreen(0, e, f)
                'syor table pemerhatian
                GroupSequential.LayoutBuilder5.ConfigureControls(0, 13, e, f)

                Dim result As New PanelBuilder.PassSectionWriter
                GroupSequential.LayoutBuilder5.SetKeyCodes(0, result)
                ' 4124 continues the 4122 and 4123 run of the two preceding steps.
                GroupSequential.PanelBuilder.AddSmallButtons(4124, result, e, f, 150)

                'footer
                GroupSequential.LayoutBuilder5.BuildLayout(14, e, f)

                'page num
                GroupSequential.LayoutBuilder5.BuildButtonLayout2(1, 10, e, f)
        End Select
    End Sub
End Module
