' Lays out one block of panel controls: a selector list whose items are built from slot numbers,
' followed by text boxes for each choice's parameters. Each entry (XBoundaries, XMinMax, XBeta and
' so on) owns fixed slot numbers offset from Xstart. The Init routines assign these slots and,
' when asked, turn them into separator-joined Labels through BuildDetailText. InitHeaderStrings
' then gives each choice a CombinedLabel made from the other entries' Labels and joins these into
' HeaderCodesAll, the selector's item text. BuildPanelRows must set Xstart before anything else,
' because every slot and label derives from it, and it stores each built control's result in Hcat
' at that slot.
Imports Pass2023.Enums

Partial Module PriorModule
    Partial Public Structure BAPSubType


        ''' <summary>
        ''' Lb becomes Xstart, so the selector list lands at Hcat(Lb) and every parameter control at
        ''' Hcat(Lb + offset). Hcat must therefore reach at least Lb + 24, plus whatever slots XNone
        ''' and XCustom1 hold. For example, Lb = 100 puts the Boundaries boxes at 102 and 103 and
        ''' the single Triangle box at 124. Ci goes only to the selector list, and H is spliced into
        ''' the text of the selector and of the XNone control. StartCol positions only the selector;
        ''' the Boundaries list is given 0.
        ''' </summary>
        Public Sub BuildPanelRows(ByRef Ci As Int32, ByRef Lb As Int32, ByRef H As String, ByRef Hcat() As String, ByRef obFix As PanelBuilder.PanelContext, Optional ByVal StartCol As Int32 = 7, Optional ByVal NumberType As Int32 = 0, Optional ByVal NP As Int32 = 0, Optional ByVal MyValue As Double = 0)
            Dim co1, see2, co3 As Int32
            Dim StartRw As Int32 = 120
            ' This must come before InitHeaderStrings, because every slot number and Label that
            ' call builds is an offset from Xstart; a stale Xstart would put controls at the wrong
            ' Hcat indexes.
            Xstart = Lb
            InitHeaderStrings()
            ' These layout values are derived from the context and shared by all controls below;
            ' co1 + 1 is used only for the XNone control, and co3 + 15 / co1 - 15 only for the two
            ' Boundaries boxes.
            co3 = obFix.BaseTop + 15
            co1 = obFix.OffsetBase - 20
            see2 = obFix.OffsetBase - 11
            ' The selector is the only control at Hcat(Xstart) itself. Its items come from
            ' HeaderCodesAll, so item order follows the order in which InitHeaderStrings joins
            ' that string.
            Hcat(Xstart) = obFix.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1433915) & H & StringTable.GetResourceString(117101), StartCol, 3937, Ci, obFix.FormatList(HeaderCodesAll, ""), 330, 0, see2)
            ' NumberType 0 builds a plain text box, and 1 builds a combo box whose text carries
            ' MyValue and NP. Any other value builds nothing, so Hcat at XNone's first slot keeps
            ' whatever it held before.
            Select Case NumberType
                Case 0
                    Hcat(XNone.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1433960), StringTable.GetResourceString(1433971) & H & StringTable.GetResourceString(117101), StartRw, co3, co1 + 1)
                Case 1
                    Hcat(XNone.Points(1)) = obFix.BuildControl(_ButtonType.ComboBox2, StringTable.GetResourceString(1433960) & MyValue.ToString & StringTable.GetResourceString(86663) & NP.ToString, StringTable.GetResourceString(1433971) & H & StringTable.GetResourceString(117101), StartRw, co3, co1 + 1)
            End Select
            ' Each parameter control goes at its entry's slot, Points(1) first. These indexes are
            ' only valid because InitHeaderStrings has just reassigned every slot from the current
            ' Xstart.
            Hcat(XBeta.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434002), StringTable.GetResourceString(1434013), StartRw, co3, co1)
            Hcat(XBeta.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434030), StringTable.GetResourceString(1434041), StartRw, co3, co1)
            Hcat(XGamma.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434058), StringTable.GetResourceString(29237), StartRw, co3, co1)
            Hcat(XGamma.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434069), StringTable.GetResourceString(44783), StartRw, co3, co1)
            Hcat(XInvGamma.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434080), StringTable.GetResourceString(29237), StartRw, co3, co1)
            Hcat(XInvGamma.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434091), StringTable.GetResourceString(44783), StartRw, co3, co1)
            Hcat(XLogNorm.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434102), StringTable.GetResourceString(1434113), StartRw, co3, co1)
            Hcat(XLogNorm.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434144), StringTable.GetResourceString(1434155), StartRw, co3, co1)
            Hcat(XLogistic.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434182), StringTable.GetResourceString(39697), StartRw, co3, co1)
            Hcat(XLogistic.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434193), StringTable.GetResourceString(44783), StartRw, co3, co1)
            Hcat(XLogT.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434204), StringTable.GetResourceString(1434113), StartRw, co3, co1)
            Hcat(XLogT.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434215), StringTable.GetResourceString(1434155), StartRw, co3, co1)
            Hcat(XLogT.Points(3)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434226), StringTable.GetResourceString(14780), StartRw, co3, co1)
            Hcat(XNormal.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434237), StringTable.GetResourceString(202608), StartRw, co3, co1)
            Hcat(XNormal.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434248), StringTable.GetResourceString(847551), StartRw, co3, co1)
            Hcat(XStudentT.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434259), StringTable.GetResourceString(202608), StartRw, co3, co1)
            Hcat(XStudentT.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434270), StringTable.GetResourceString(847551), StartRw, co3, co1)
            Hcat(XStudentT.Points(3)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434281), StringTable.GetResourceString(14780), StartRw, co3, co1)
            Hcat(XTriangle.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434292), StringTable.GetResourceString(1434303), StartRw, co3, co1)
            Hcat(XWeibull.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434314), StringTable.GetResourceString(29237), StartRw, co3, co1)
            Hcat(XWeibull.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434325), StringTable.GetResourceString(44783), StartRw, co3, co1)
            ' XCustom1's two slots use the single-variable builder instead of BuildControl.
            ' XUniform has no slots, so no control is built for it.
            Hcat(XCustom1.Points(1)) = obFix.BuildSingleVarControl(_ButtonType.TextBoxSingleVar_5, StringTable.GetResourceString(1434336), StringTable.GetResourceString(322374), 2668, 5175, "", StartRw, co3, co1)
            Hcat(XCustom1.Points(2)) = obFix.BuildSingleVarControl(_ButtonType.TextBoxSingleVar_5, StringTable.GetResourceString(1174216), StringTable.GetResourceString(1086561), 2668, 5176, "", StartRw, co3, co1)
            ' Builds the Boundaries list items from its two text-box slots. With Xstart = 100 and
            ' separator s, t1 is "102s" and t2 is "103s". That gives four items: "102s103s",
            ' "103s", "102s" and the resource string r1, joined by a second resource separator.
            Dim r1, y1, x1 As String
            Dim t1 As String = XBoundaries.Points(2).ToString & StringTable.GetResourceString(71756)
            Dim t2 As String = XBoundaries.Points(3).ToString & StringTable.GetResourceString(71756)
            x1 = t1 & t2
            y1 = t2
            Dim z1 As String = t1
            r1 = StringTable.GetResourceString(2675)
            Dim boundList As String
            boundList = x1 & StringTable.GetResourceString(74466) & y1 & StringTable.GetResourceString(74466) & z1 & StringTable.GetResourceString(74466) & r1
            ' The Boundaries list sits at Points(1), the slot just before the two boxes its items
            ' name, and gets its own list id rather than Ci.
            Hcat(XBoundaries.Points(1)) = obFix.BuildListControl(_ButtonType.ListBox2, StringTable.GetResourceString(1434371), 0, 3938, 5134, obFix.FormatList(boundList, ""), 120, co3, co1)
            ' These are the only controls shifted from the shared co3/co1, moved by 15 in opposite
            ' directions.
            Hcat(XBoundaries.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434416), StringTable.GetResourceString(1434427), StartRw, co3 + 15, co1 - 15)
            Hcat(XBoundaries.Points(3)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434456), StringTable.GetResourceString(1434467), StartRw, co3 + 15, co1 - 15)
            Hcat(XMinMax.Points(1)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434498), StringTable.GetResourceString(1130239), StartRw, co3, co1)
            Hcat(XMinMax.Points(2)) = obFix.BuildControl(_ButtonType.TextBox2, StringTable.GetResourceString(1434509), StringTable.GetResourceString(1130256), StartRw, co3, co1)


        End Sub


        ''' <summary>
        ''' With buildText = 1, each Label and SecondLabel is also built; any other value only reassigns
        ''' slot numbers. Call order does not change the numbers, since each is a fixed offset from
        ''' Xstart.
        ''' </summary>
        Public Sub InitializeAll(buildText As Int32)
            ' Every entry whose Label InitHeaderStrings reads has to be assigned here with the
            ' same flag; an entry left out would contribute a Label built from an older Xstart.
            InitBoundaries(buildText)
            InitMinMax(buildText)
            SetNoneParameters(buildText)
            InitBeta(buildText)
            InitGamma(buildText)
            InitInverseGamma(buildText)
            InitLogistic(buildText)
            InitLogNormal(buildText)
            InitLogT(buildText)
            InitNormal(buildText)
            InitStudentT(buildText)
            InitTriangle(buildText)
            InitUniform(buildText)
            SetWeibullParameters(buildText)
            SetCustomParameters(buildText)
        End Sub
        ''' <summary>
        ''' Rebuilds all slots and Labels through InitializeAll(1), then gives each choice a
        ''' CombinedLabel made of the Labels of the other entries. Beta, Triangle and Uniform
        ''' include the Boundaries slots and omit MinMax. Gamma, InvGamma, LogNorm, LogT, Logistic,
        ''' Normal, StudentT and Weibull include MinMax and omit Boundaries. None and Custom1 omit
        ''' only themselves.
        ''' </summary>
        Public Sub InitHeaderStrings()
            InitializeAll(1)
            Dim t As String
            XNone.CombinedLabel = XBoundaries.Label & XMinMax.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XBeta.CombinedLabel = XBoundaries.Label & XNone.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XGamma.CombinedLabel = XMinMax.Label & XNone.Label & XBeta.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XInvGamma.CombinedLabel = XMinMax.Label & XNone.Label & XBeta.Label & XGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XLogNorm.CombinedLabel = XMinMax.Label & XNone.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XLogT.CombinedLabel = XMinMax.Label & XNone.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XLogistic.CombinedLabel = XMinMax.Label & XNone.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XCustom1.Label
            XNormal.CombinedLabel = XMinMax.Label & XNone.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XStudentT.CombinedLabel = XMinMax.Label & XNone.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XTriangle.CombinedLabel = XBoundaries.Label & XNone.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XLogistic.Label & XCustom1.Label
            XUniform.CombinedLabel = XBoundaries.Label & XNone.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XWeibull.CombinedLabel = XMinMax.Label & XNone.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XTriangle.Label & XLogistic.Label & XCustom1.Label
            XCustom1.CombinedLabel = XBoundaries.Label & XMinMax.Label & XNone.Label & XBeta.Label & XGamma.Label & XInvGamma.Label & XLogNorm.Label & XLogT.Label & XNormal.Label & XStudentT.Label & XUniform.Label & XWeibull.Label & XTriangle.Label & XLogistic.Label
            ' t separates one CombinedLabel from the next, giving 13 groups in this order: None,
            ' Beta, Gamma, InvGamma, Logistic, LogNorm, LogT, Normal, StudentT, Triangle, Uniform,
            ' Weibull, Custom1. This order differs from the assignment order above, and it is the
            ' order the selector list shows.
            t = StringTable.GetResourceString(1031096)
            HeaderCodesAll = XNone.CombinedLabel & t & XBeta.CombinedLabel & t & XGamma.CombinedLabel _
                  & t & XInvGamma.CombinedLabel & t & XLogistic.CombinedLabel & t & XLogNorm.CombinedLabel & t & XLogT.CombinedLabel & t

            ' The first half already ends with t, so this continuation starts directly with
            ' XNormal; no t follows XCustom1.
            HeaderCodesAll = HeaderCodesAll & XNormal.CombinedLabel & t & XStudentT.CombinedLabel & t & XTriangle.CombinedLabel & t & XUniform.CombinedLabel & t & XWeibull.CombinedLabel & t & XCustom1.CombinedLabel

        End Sub

        ''' <summary>
        ''' Label lists every point, each followed by the same separator resource. SecondLabel gets
        ''' only the last two points, and only when PointCount - 1 &gt; 1, which means 3 or more
        ''' points. For XLogT with Xstart = 100, Label holds 116, 117 and 118, and SecondLabel holds
        ''' 117 and 118. Two-point entries leave SecondLabel empty. With PointCount 0, both labels
        ''' stay empty because the loop from 1 To 0 never runs.
        ''' </summary>
        Public Sub BuildDetailText(ByRef BA As BAPDetailType)
            ' Both labels are cleared first, so a repeated call rebuilds them instead of appending
            ' to the old text.
            BA.Label = ""
            BA.SecondLabel = ""
            For I2 As Int32 = 1 To BA.PointCount
                BA.Label = BA.Label & BA.Points(I2).ToString & StringTable.GetResourceString(71756)
            Next
            Select Case BA.PointCount - 1
                Case Is > 1
                    For I2 As Int32 = BA.PointCount - 1 To BA.PointCount
                        BA.SecondLabel = BA.SecondLabel & BA.Points(I2).ToString & StringTable.GetResourceString(71756)
                    Next
            End Select
        End Sub
        ''' <summary>
        ''' Builds the same Label as BuildDetailText but leaves SecondLabel as it was.
        ''' </summary>
        Public Sub BuildDetailLabel(ByRef BA As BAPDetailType)
            BA.Label = ""
            For I2 As Int32 = 1 To BA.PointCount
                BA.Label = BA.Label & BA.Points(I2).ToString & StringTable.GetResourceString(71756)
            Next
        End Sub
        ''' <summary>
        ''' Points is sized PointCount + 1 so that indexes 1..PointCount hold the slots in order.
        ''' Index 0 stays 0, and the label builders never read it. ReDim without Preserve discards
        ''' any earlier slot numbers.
        ''' </summary>
        Public Sub InitBoundaries(buildText As Int32)
            XBoundaries.PointCount = 3
            ReDim XBoundaries.Points(XBoundaries.PointCount)
            ' Boundaries take offsets 1 to 3; offset 0 is the selector list itself.
            XBoundaries.Points(1) = 1 + Xstart
            XBoundaries.Points(2) = 2 + Xstart
            XBoundaries.Points(3) = 3 + Xstart
            If buildText = 1 Then BuildDetailText(XBoundaries)

        End Sub

        Public Sub InitMinMax(buildText As Int32)
            XMinMax.PointCount = 2
            ReDim XMinMax.Points(XMinMax.PointCount)
            XMinMax.Points(1) = 4 + Xstart
            XMinMax.Points(2) = 5 + Xstart
            If buildText = 1 Then BuildDetailText(XMinMax)

        End Sub
        ''' <summary>
        ''' Offsets run contiguously across entries: MinMax 4-5, Beta 6-7, Gamma 8-9, InvGamma
        ''' 10-11, Logistic 12-13, LogNorm 14-15, LogT 16-18, Normal 19-20, StudentT 21-23, Triangle
        ''' 24. Giving an entry more slots means shifting every later entry and widening Hcat.
        ''' </summary>
        Public Sub InitBeta(buildText As Int32)
            XBeta.PointCount = 2
            ReDim XBeta.Points(XBeta.PointCount)
            XBeta.Points(1) = 6 + Xstart
            XBeta.Points(2) = 7 + Xstart
            If buildText = 1 Then BuildDetailText(XBeta)

        End Sub
        Public Sub InitGamma(buildText As Int32)
            XGamma.PointCount = 2
            ReDim XGamma.Points(XGamma.PointCount)
            XGamma.Points(1) = Xstart + 8
            XGamma.Points(2) = Xstart + 9
            If buildText = 1 Then BuildDetailText(XGamma)

        End Sub
        Public Sub InitInverseGamma(buildText As Int32)
            XInvGamma.PointCount = 2
            ReDim XInvGamma.Points(XInvGamma.PointCount)
            XInvGamma.Points(1) = 10 + Xstart
            XInvGamma.Points(2) = 11 + Xstart
            If buildText = 1 Then BuildDetailText(XInvGamma)

        End Sub

        Public Sub InitLogistic(buildText As Int32)
            XLogistic.PointCount = 2
            ReDim XLogistic.Points(XLogistic.PointCount)
            XLogistic.Points(1) = 12 + Xstart
            XLogistic.Points(2) = 13 + Xstart
            If buildText = 1 Then BuildDetailText(XLogistic)

        End Sub
        Public Sub InitLogNormal(buildText As Int32)
            XLogNorm.PointCount = 2
            ReDim XLogNorm.Points(XLogNorm.PointCount)
            XLogNorm.Points(1) = 14 + Xstart
            XLogNorm.Points(2) = 15 + Xstart
            If buildText = 1 Then BuildDetailText(XLogNorm)

        End Sub
        ''' <summary>
        ''' LogT is one of two three-slot entries, so BuildDetailText also fills its SecondLabel
        ''' with slots 17 and 18 past Xstart.
        ''' </summary>
        Public Sub InitLogT(buildText As Int32)
            XLogT.PointCount = 3
            ReDim XLogT.Points(XLogT.PointCount)
            XLogT.Points(1) = 16 + Xstart
            XLogT.Points(2) = 17 + Xstart
            XLogT.Points(3) = 18 + Xstart
            If buildText = 1 Then BuildDetailText(XLogT)

        End Sub
        Public Sub InitNormal(buildText As Int32)
            XNormal.PointCount = 2
            ReDim XNormal.Points(XNormal.PointCount)
            XNormal.Points(1) = 19 + Xstart
            XNormal.Points(2) = 20 + Xstart
            If buildText = 1 Then BuildDetailText(XNormal)

        End Sub

        ''' <summary>
        ''' StudentT is the other three-slot entry; its SecondLabel holds offsets 22 and 23.
        ''' </summary>
        Public Sub InitStudentT(buildText As Int32)
            XStudentT.PointCount = 3
            ReDim XStudentT.Points(XStudentT.PointCount)
            XStudentT.Points(1) = 21 + Xstart
            XStudentT.Points(2) = 22 + Xstart
            XStudentT.Points(3) = 23 + Xstart
            If buildText = 1 Then BuildDetailText(XStudentT)

        End Sub

        ''' <summary>
        ''' Uniform has no slots: Points holds only index 0, and BuildDetailText leaves both labels
        ''' empty. Uniform therefore adds nothing to other CombinedLabels, and BuildPanelRows builds
        ''' no control for it.
        ''' </summary>
        Public Sub InitUniform(buildText As Int32)
            XUniform.PointCount = 0
            ReDim XUniform.Points(XUniform.PointCount)
            If buildText = 1 Then BuildDetailText(XUniform)
        End Sub
        ''' <summary>
        ''' Triangle's single slot, offset 24, is the highest offset assigned in this file.
        ''' SecondLabel stays empty because PointCount - 1 is 0.
        ''' </summary>
        Public Sub InitTriangle(buildText As Int32)
            XTriangle.PointCount = 1
            ReDim XTriangle.Points(XTriangle.PointCount)
            XTriangle.Points(1) = 24 + Xstart

            If buildText = 1 Then BuildDetailText(XTriangle)

        End Sub

    End Structure

End Module
