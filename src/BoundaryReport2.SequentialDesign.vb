' Builds a group-sequential design from settings held in the panel array, computes its stopping
' boundaries and power, and writes the report sections those settings switch on. ComputeDesign
' fills design(0) as the master look, tabulates boundaries with DesignModel.BoundariesTab, then
' computes information and seeds each stage look through ZnIni. One of nine design kinds then
' sorts scratch clones of the looks and copies the sorted effective bounds into the BE, BH, BFE
' and BFH sets of design(0). A design power pass always follows, while a final pass and the
' reports run only when the solve settings allow. designNote carries errors out, and a non-empty
' note ends the method early.
Option Strict Off
Option Explicit On

Partial Module BoundaryReport2
    ''' <summary>
    ''' Most ByRef parameters are outputs that the caller reads back: design, the format strings,
    ''' the option flags and the power values. After the call, check designNote first. If it is
    ''' non-empty, the method stopped before boundary extraction and reporting, and the later
    ''' outputs keep whatever the caller passed in. On a normal return, power always holds the
    ''' design-pass value. finalPower and the report sections are set only when solveFor is 0, or
    ''' when checkPower is 1 and power is above targetPower.
    ''' </summary>
    Private Sub ComputeDesign(ByRef solveFor As Integer, ByRef targetPower As Double, ByRef checkPower As Integer, ByRef reportOption As Integer, _
                              ByRef mean1Design As Double, ByRef mean2Design As Double, ByRef sigma1 As Double, ByRef sigma2 As Double, _
                              ByRef alpha As Double, ByRef n1 As Double, ByRef n2 As Double, ByRef finalPowerA As Double, _
                              ByRef finalPowerB As Double, ByRef powerA As Double, ByRef powerB As Double, ByRef power As Double, _
                              ByRef finalPower As Double, ByRef minBndZ As Double, ByRef nudgePVal As Double, ByRef mean1 As Double, _
                              ByRef design As DesignModel.LookType(), ByRef nSt As Integer, ByRef firstPanel As Integer, ByRef ja As Integer, _
                              ByRef panNoOBF As Integer, ByRef cPow As Integer, ByRef tolerance As Double, ByRef resultFlag As Boolean, _
                              ByRef ind As Integer(), ByRef stageCounts As Integer(), ByRef designNote As String, ByRef testDirs As Integer, _
                              ByRef testThreeZn As Integer, ByRef extraBoundaries As Integer, ByRef erParms As Integer, _
                              ByRef showDenominators As Integer, ByRef extraDesign As Integer, ByRef panel As PanelObjects.PanelObjType(), _
                              ByRef reportCells As Object(), ByRef indexNum As Integer, ByRef reportRow As Integer, _
                              ByRef sectionList As PanelObjects.SectionListType(), ByRef multPower As Integer, ByRef drugRateFlag As Integer, _
                              ByRef nFormat As String, ByRef alphaFormat As String, ByRef betaFormat As String, ByRef meanFormat As String, _
                              ByRef sdFormat As String, ByRef deltaFormat As String, ByRef zFormat As String, ByRef powerFormat As String, _
                              ByRef infoFormat As String, ByRef timeFormat As String, ByRef testAlpha As Double, ByRef testBeta As Double, _
                              ByRef rows As String(), ByRef subjects As DesignModel.GSSubjectType(), _
                              ByRef groupSeq As DesignModel.GroupSequentialType, ByRef meanType As DesignModel.GSMeanType, _
                              ByRef rulers As PanelObjects.RulerType(), ByRef panelForm As Pass2023.PanelFrm, _
                              ByRef header As PanelObjects.HeType)
        ' Statistics and power outputs for the design pass and the final pass. powerOut1 and
        ' powerOut2 are reused by every power call, so their values are copied into named outputs
        ' right after each call that matters.
        Dim finalStat1, designStat1, finalStat2, designStat2, powerOut1, powerOut2 As Double
        ' Tables filled by the stopping-boundary calls. designTable comes from the design pass and
        ' finalTable from the final pass, and each is handed again to the matching
        ' ComputeBoundaryPower call at the end.
        Dim finalTable, designTable As Object(,)
        ' Read from the same panel entry as testBeta, and passed in place of alpha to every
        ' BoundariesTab call whose second argument is 2.
        Dim lc As Double
        ' jc and jf walk stage indices and ja walks look indices. ist is handed to the power and
        ' report routines and is set to 0 before them.
        Dim jc, jf, ist As Integer
        Dim lbNote, ddNote As String
        Dim nDels, lbCount, ddCount As Integer
        Dim nValues, lbValues, ddValues As Double()
        Dim lbText, ddText As String
        ' Result code from DesignModel.FRead. Codes 1, 2 and 3 each map to their own note and stop
        ' the method; any other value lets it continue.
        Dim readError As Integer
        ' Tab layouts for the plot section, built only when plots exist.
        Dim rulerLayout As PanelObjects.RulerType()

        ' The stage count drives every array size below. With 0, the equal-spacing loop and the
        ' stage loops do no work, and only the index-0 and last-stage assignments run.
        Dim numStages As Integer = CInt(panel(1054).Values2(0))

        ' design gets numStages + 2 entries (0 to numStages + 1). Entry 0 is the master look and
        ' entries 1 to numStages are stage looks. Every scratch array in the design cases uses the
        ' same size, so whole-array copies line up index for index.
        ReDim design(numStages + 1)

        ' Marker magnitude handed to the power and report routines. Designs 6 and 9 also compare
        ' lower boundaries against it for exact equality to skip their overlap test.
        minBndZ = 10.0

        ' Each display format comes from one panel entry plus nudgePVal. nudgePVal is set to 0.0
        ' only after all ten formats are built, so every format sees the value the caller passed
        ' in.
        deltaFormat = NumberFormatter.GetFormat(panel(1153).Values2(0), nudgePVal)
        betaFormat = NumberFormatter.GetFormat(panel(1154).Values2(0), nudgePVal)
        infoFormat = NumberFormatter.GetFormat(panel(1152).Values2(0), nudgePVal)
        powerFormat = NumberFormatter.GetFormat(panel(1155).Values2(0), nudgePVal)
        alphaFormat = NumberFormatter.GetFormat(panel(1156).Values2(0), nudgePVal)
        sdFormat = NumberFormatter.GetFormat(panel(1157).Values2(0), nudgePVal)
        nFormat = NumberFormatter.GetFormat(panel(1158).Values2(0), nudgePVal)
        zFormat = NumberFormatter.GetFormat(panel(1161).Values2(0), nudgePVal)
        meanFormat = NumberFormatter.GetFormat(panel(1159).Values2(0), nudgePVal)
        timeFormat = NumberFormatter.GetFormat(panel(1160).Values2(0), nudgePVal)

        ' Read before tabulation because BoundariesTab takes it first. Design 3 also uses it later
        ' to decide whether BH lower bounds are negated.
        multPower = CInt(panel(1315).Values2(0))

        ' The panel stores the design kind zero-based. Adding 1 maps it to the Case labels 1 to 9
        ' used throughout, so a stored 4 selects design 5. A value outside 1 to 9 matches no Case,
        ' and then nothing is tabulated or extracted.
        design(0).GSDesign = CInt(panel(1041).Values2(0) + 1)

        cPow = CInt(panel(1320).Values2(0))

        ' A cPow below 2 is replaced by 1000. A stored 0 or 1 becomes 1000, while 2 and above
        ' reach the power routines unchanged.
        If cPow < 2 Then
            cPow = 1000
        End If

        ' Selects which of the two power outputs becomes power and finalPower: 0 picks the first
        ' and any other value picks the second.
        drugRateFlag = CInt(panel(1321).Values2(0))

        ' These five flags gate the optional report sections after the final pass. Each section
        ' runs for any non-zero value.
        testThreeZn = CInt(panel(1302).Values2(0))
        extraBoundaries = CInt(panel(1304).Values2(0))
        erParms = CInt(panel(1305).Values2(0))
        showDenominators = CInt(panel(1306).Values2(0))
        extraDesign = CInt(panel(1307).Values2(0))

        ' The nine kinds fall into three groups of three. Designs 1, 4 and 7 read the hypothesis
        ' from one panel entry and use testDirs = 1. Designs 2, 5 and 8 fix AlternativeHypo at 0
        ' and use testDirs = 2. Designs 3, 6 and 9 read it from another entry and use testDirs =
        ' 2. Because the stored value is zero-based, a stored 0 or 1 gives AlternativeHypo 1 or 2.
        Select Case design(0).GSDesign
            Case 1

                design(0).AlternativeHypo = CInt(panel(1064).Values2(0) + 1)
                testDirs = 1

            Case 2

                design(0).AlternativeHypo = 0
                testDirs = 2

            Case 3

                design(0).AlternativeHypo = CInt(panel(1065).Values2(0) + 1)
                testDirs = 2

            Case 4

                design(0).AlternativeHypo = CInt(panel(1064).Values2(0) + 1)
                testDirs = 1

            Case 5

                design(0).AlternativeHypo = 0
                testDirs = 2

            Case 6

                design(0).AlternativeHypo = CInt(panel(1065).Values2(0) + 1)
                testDirs = 2

            Case 7

                design(0).AlternativeHypo = CInt(panel(1064).Values2(0) + 1)
                testDirs = 1

            Case 8

                design(0).AlternativeHypo = 0
                testDirs = 2

            Case 9

                design(0).AlternativeHypo = CInt(panel(1065).Values2(0) + 1)
                testDirs = 2

        End Select

        ' The Hold copy travels inside the clones that later replace each design entry. Designs 3
        ' to 9 restore AlternativeHypo from it, so it must be set before those clones are taken.
        design(0).AlternativeHypoHold = design(0).AlternativeHypo

        ' AlternativeHypo 0 gives two sides, while 1 and 2 give one side; each value picks its own
        ' description string. Any other value leaves Sides and AltHypoStr as they were.
        Select Case design(0).AlternativeHypo
            Case 0
                design(0).Sides = 2
                design(0).AltHypoStr = StringTable.GetResourceString(1951864)
            Case 1
                design(0).Sides = 1
                design(0).AltHypoStr = StringTable.GetResourceString(1969964)
            Case 2
                design(0).Sides = 1
                design(0).AltHypoStr = StringTable.GetResourceString(1970011)
        End Select

        ' Designs 3, 6 and 9 replace the description chosen above with a shared string of their
        ' own, but keep the Sides value just set.
        Select Case design(0).GSDesign
            Case 3
                design(0).AltHypoStr = StringTable.GetResourceString(1951993)
            Case 6
                design(0).AltHypoStr = StringTable.GetResourceString(1951993)
            Case 9
                design(0).AltHypoStr = StringTable.GetResourceString(1951993)
        End Select

        With design(0)

            .Mean1Design = mean1Design
            .Mean2Design = mean2Design

            ' The design delta is the mean difference; for example, means 5.0 and 3.0 give 2.0.
            ' DeltaData starts out equal to it.
            .DeltaDesign = .Mean1Design - .Mean2Design
            .DeltaData = .DeltaDesign

            ' The parser slots are reset so each text starts from zero counts, two zero values and
            ' an empty note.
            nDels = 0
            lbCount = 0
            ddCount = 0

            nValues = New Double() {0.0, 0.0}
            lbValues = New Double() {0.0, 0.0}
            ddValues = New Double() {0.0, 0.0}

            lbNote = ""

            ddNote = ""

            ' Both series texts go through the same parser, with the same resource string and the
            ' full Double range as limits.
            lbText = CStr(panel(1020).Values2(0))
            ddText = CStr(panel(1021).Values2(0))

            SeriesSpecParser.ResearchLb(lbText, StringTable.GetResourceString(172963), Double.MinValue, Double.MaxValue, lbCount, lbValues, _
                                        lbNote)

            SeriesSpecParser.ResearchLb(ddText, StringTable.GetResourceString(172963), Double.MinValue, Double.MaxValue, ddCount, ddValues, _
                                        ddNote)

            .iDelRptId = 1
            ' nDels is the product of the two parsed counts, so 2 and 3 give 6. NumDels, however,
            ' is fixed at 1, so Del is sized 0 to 1 and only Del(1) carries the design delta and
            ' means.
            nDels = lbCount * ddCount
            .NumDels = 1

            ReDim .Del(.NumDels)

            .Del(1).Delta = .DeltaDesign
            .Del(1).M1 = .Mean1Design
            .Del(1).M2 = .Mean2Design

            .DelDesignFlag = 1

        End With

        design(0).Delta = design(0).DeltaDesign

        mean1 = mean1Design

        ' Reset after the formats above were built, so the caller sees 0.0 on return.
        nudgePVal = 0.0

        ' BoundariesTab receives design(0).NumStages, so the count is stored just before the
        ' tabulation calls.
        design(0).NumStages = numStages

        ' Each design tabulates only the sets it needs. Designs 1 and 2 use BE alone, design 3
        ' uses BE and BH, designs 4, 5, 7 and 8 use BE and BFE, and designs 6 and 9 use all four.
        ' Calls whose second argument is 1 pass alpha, and those with 2 pass lc. designNote is
        ' checked once, after the whole Select.
        Select Case design(0).GSDesign

            Case 1

                DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), _
                                          alpha, panel(1058), panel(0), panel(0), _
                                          panel(1316), design(0).AlternativeHypo, design(0).NumStages, design(0).BE, _
                                          testDirs, designNote)

            Case 2

                DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), _
                                          alpha, panel(1058), panel(0), panel(0), _
                                          panel(1316), design(0).AlternativeHypo, design(0).NumStages, design(0).BE, _
                                          testDirs, designNote)

            Case 3

                DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), _
                                          alpha, panel(1058), panel(0), panel(0), _
                                          panel(1316), design(0).AlternativeHypo, design(0).NumStages, design(0).BE, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 1, 1, panel(1055), panel(1056), panel(1057), panel(1202), _
                                          alpha, panel(1059), panel(0), panel(0), _
                                          panel(1317), design(0).AlternativeHypo, design(0).NumStages, design(0).BH, _
                                          testDirs, designNote)

            Case 4

                ' lc is read only for designs 4 to 9, where it feeds the BFE and BFH tabulations.
                lc = MathHelper.ReadDouble(panel(1071).Values2(0))

                DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), _
                                          alpha, panel(1058), panel(0), panel(0), _
                                          panel(1316), design(0).AlternativeHypo, design(0).NumStages, design(0).BE, _
                                          testDirs, designNote)

                ' The lc-based calls pass two extra panel entries in the slots where the
                ' alpha-based calls pass panel(0) twice.
                DesignModel.BoundariesTab(multPower, 2, 2, panel(1088), panel(1089), panel(1090), panel(1203), _
                                          lc, panel(1060), panel(1102), panel(1101), _
                                          panel(1318), design(0).AlternativeHypo, design(0).NumStages, design(0).BFE, _
                                          testDirs, designNote)

            Case 5
                lc = MathHelper.ReadDouble(panel(1071).Values2(0))

                DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), _
                                          alpha, panel(1058), panel(0), panel(0), _
                                          panel(1316), design(0).AlternativeHypo, design(0).NumStages, design(0).BE, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 2, 2, panel(1088), panel(1089), panel(1090), panel(1203), _
                                          lc, panel(1060), panel(1102), panel(1101), _
                                          panel(1318), design(0).AlternativeHypo, design(0).NumStages, design(0).BFE, _
                                          testDirs, designNote)
            Case 6
                lc = MathHelper.ReadDouble(panel(1071).Values2(0))

                DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), _
                                          alpha, panel(1058), panel(0), panel(0), _
                                          panel(1316), design(0).AlternativeHypo, design(0).NumStages, design(0).BE, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 1, 1, panel(1055), panel(1056), panel(1057), panel(1202), _
                                          alpha, panel(1059), panel(0), panel(0), _
                                          panel(1317), design(0).AlternativeHypo, design(0).NumStages, design(0).BH, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 2, 2, panel(1088), panel(1089), panel(1090), panel(1203), _
                                          lc, panel(1060), panel(1102), panel(1101), _
                                          panel(1318), design(0).AlternativeHypo, design(0).NumStages, design(0).BFE, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 2, 3, panel(1096), panel(1097), panel(1098), panel(1204), _
                                          lc, panel(1061), panel(1100), panel(1101), _
                                          panel(1319), design(0).AlternativeHypo, design(0).NumStages, design(0).BFH, _
                                          testDirs, designNote)

            Case 7
                lc = MathHelper.ReadDouble(panel(1071).Values2(0))

                DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), _
                                          alpha, panel(1058), panel(0), panel(0), _
                                          panel(1318), design(0).AlternativeHypo, design(0).NumStages, design(0).BE, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 2, 2, panel(1088), panel(1089), panel(1090), panel(1203), _
                                          lc, panel(1060), panel(1102), panel(1101), _
                                          panel(1318), design(0).AlternativeHypo, design(0).NumStages, design(0).BFE, _
                                          testDirs, designNote)

            Case 8
                lc = MathHelper.ReadDouble(panel(1071).Values2(0))

                DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), _
                                          alpha, panel(1058), panel(0), panel(0), _
                                          panel(1318), design(0).AlternativeHypo, design(0).NumStages, design(0).BE, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 2, 2, panel(1088), panel(1089), panel(1090), panel(1203), _
                                          lc, panel(1060), panel(1102), panel(1101), _
                                          panel(1318), design(0).AlternativeHypo, design(0).NumStages, design(0).BFE, _
                                          testDirs, designNote)
            Case 9
                lc = MathHelper.ReadDouble(panel(1071).Values2(0))

                DesignModel.BoundariesTab(multPower, 1, 0, panel(1085), panel(1086), panel(1087), panel(1201), _
                                          alpha, panel(1058), panel(0), panel(0), _
                                          panel(1318), design(0).AlternativeHypo, design(0).NumStages, design(0).BE, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 1, 1, panel(1055), panel(1056), panel(1057), panel(1202), _
                                          alpha, panel(1059), panel(0), panel(0), _
                                          panel(1319), design(0).AlternativeHypo, design(0).NumStages, design(0).BH, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 2, 2, panel(1088), panel(1089), panel(1090), panel(1203), _
                                          lc, panel(1060), panel(1102), panel(1101), _
                                          panel(1318), design(0).AlternativeHypo, design(0).NumStages, design(0).BFE, _
                                          testDirs, designNote)

                DesignModel.BoundariesTab(multPower, 2, 3, panel(1096), panel(1097), panel(1098), panel(1204), _
                                          lc, panel(1061), panel(1100), panel(1101), _
                                          panel(1319), design(0).AlternativeHypo, design(0).NumStages, design(0).BFH, _
                                          testDirs, designNote)

        End Select

        ' Any non-empty note from tabulation stops the method here, before bounds are read back
        ' and before any power or report work. A Nothing note compares equal to the empty string,
        ' so it does not stop the method.
        If designNote > "" Then

            Exit Sub

        End If

        ' The BE function id is re-read from the same panel entry given to the first tabulation
        ' call. Only ids 0 and 6 carry a parameter, each read from its own entry; any other id
        ' leaves FuncParm at 0.0.
        design(0).BE.FuncID = CInt(panel(1085).Values2(0))
        design(0).BE.FuncParm = 0.0

        Select Case design(0).BE.FuncID

            Case 0

                design(0).BE.FuncParm = MathHelper.ReadDouble(panel(1086).Values2(0))

            Case 6

                design(0).BE.FuncParm = MathHelper.ReadDouble(panel(1087).Values2(0))

        End Select

        ' Ids 1 to 5 get a fixed resource string as the name. Ids 0 and 6 splice the parameter,
        ' formatted by ToString in the current culture, between two strings. Id 7 and unknown ids
        ' leave Name untouched.
        Select Case design(0).BE.FuncID

            Case 3

                design(0).BE.Name = StringTable.GetResourceString(269569)

            Case 4

                design(0).BE.Name = StringTable.GetResourceString(269594)

            Case 5

                design(0).BE.Name = StringTable.GetResourceString(269629)

            Case 6

                design(0).BE.Name = StringTable.GetResourceString(269660) & design(0).BE.FuncParm.ToString() & StringTable.GetResourceString(39297)

            Case 0

                design(0).BE.Name = StringTable.GetResourceString(269687) & design(0).BE.FuncParm.ToString() & StringTable.GetResourceString(39297)

            Case 1

                design(0).BE.Name = StringTable.GetResourceString(269734)

            Case 2

                design(0).BE.Name = StringTable.GetResourceString(269779)

            Case 7

        End Select

        ' The panel text is read as a Double and then converted with CInt, which rounds halves to
        ' even, so 2.5 becomes 2 and 3.5 becomes 4.
        design(0).k0 = CInt(MathHelper.ReadDouble(panel(1119).Values2(0)))

        ' testAlpha mirrors alpha, and testBeta comes from the same panel entry as lc. Both are
        ' stored twice in design(0); the Hold copies let designs 3 to 9 restore them after their
        ' entries are replaced by sorted clones.
        testAlpha = alpha

        testBeta = MathHelper.ReadDouble(panel(1071).Values2(0))

        design(0).TestAlpha = testAlpha
        design(0).TestAlphaHold = testAlpha
        design(0).TestBeta = testBeta
        design(0).TestBetaHold = testBeta

        ' Every per-stage array is sized 0 to numStages, with index 0 for the overall value and
        ' indices 1 to numStages for the stages. ReDim without Preserve clears any values left
        ' from an earlier call.
        ReDim design(0).Sig1K(numStages)
        ReDim design(0).Sig2K(numStages)
        ReDim design(0).Sig1Stg(numStages)
        ReDim design(0).Sig2Stg(numStages)

        ReDim design(0).Sig1KIn(numStages)
        ReDim design(0).Sig2KIn(numStages)
        ReDim design(0).Sig1StgIn(numStages)
        ReDim design(0).Sig2StgIn(numStages)

        ReDim design(0).N1(numStages)
        ReDim design(0).N2(numStages)
        ReDim design(0).N1In(numStages)
        ReDim design(0).N2In(numStages)

        ' Sample sizes are set at both ends: index 0 and the last stage both get n1 and n2, while
        ' intermediate stages stay 0.0 here.
        design(0).N1(0) = n1
        design(0).N2(0) = n2

        design(0).N1(numStages) = design(0).N1(0)
        design(0).N2(numStages) = design(0).N2(0)

        ' meanType is initialized first, then given the same stage-0 sigmas that design(0) holds.
        meanType.Initialize()

        design(0).Sig1K(0) = sigma1
        design(0).Sig2K(0) = sigma2

        meanType.Sigma1(0) = sigma1
        meanType.Sigma2(0) = sigma2

        ' InfoVal and InfoPropsAct get one entry per stage plus index 0, which the equal-spacing
        ' branch leaves at 0.0.
        ReDim design(0).InfoVal(numStages)
        ReDim design(0).InfoPropsAct(numStages)

        ' Panel mode 0 spaces information evenly and mode 1 parses a user list. Any other mode
        ' leaves every fraction at 0.0.
        Select Case panel(1006).Values2(0)

            Case 0

                ' Stage jc gets jc / numStages, so 4 stages give 0.25, 0.5 and 0.75. The last
                ' stage is then set to exactly 1.0 rather than computed.
                For jc = 1 To numStages - 1

                    design(0).InfoPropsAct(jc) = jc / numStages

                Next jc

                design(0).InfoPropsAct(numStages) = 1.0

            Case 1

                ' Cleared first so a code left over from an earlier use cannot trigger one of the
                ' exits below.
                readError = 0

                ' FRead fills the fractions from the trimmed panel text and reports through
                ' readError. Codes 1 to 3 each set a distinct note and end the method before any
                ' stage look is seeded.
                DesignModel.FRead(numStages, Trim(CStr(panel(1005).Values2(0))), design(0).InfoPropsAct, readError)

                Select Case readError

                    Case 1

                        designNote = StringTable.GetResourceString(1950028)
                        Exit Sub

                    Case 2

                        designNote = StringTable.GetResourceString(1950129)
                        Exit Sub

                    Case 3

                        designNote = StringTable.GetResourceString(1950210)
                        Exit Sub

                End Select

        End Select

        ' nSt sizes every scratch array below, each 0 to nSt + 1 to match design.
        nSt = design(0).NumStages

        'Initialization

        InitStageSignals(design(0))

        ' panNoOBF is 0, so every For ja loop below covers only design(0). The stage looks change
        ' only when whole entries are replaced by sorted clones.
        firstPanel = 0
        panNoOBF = firstPanel

        ' Information is computed on design(0) before ZnIni is called once per stage with
        ' design(0) and that stage's look.
        ComputeInformation(design(0))

        For jc = 1 To design(0).NumStages

            ZnIni(design(0), design(jc))

        Next jc

        ' LoBndZ and NominalLevel of all four boundary sets are resized to 0 to NumStages and
        ' cleared, so any stage a design does not fill reads as 0.0 later.
        For ja = 0 To panNoOBF

            ReDim design(ja).BE.NominalLevel(design(ja).NumStages)
            ReDim design(ja).BE.LoBndZ(design(ja).NumStages)

            ReDim design(ja).BH.NominalLevel(design(ja).NumStages)
            ReDim design(ja).BH.LoBndZ(design(ja).NumStages)

            ReDim design(ja).BFE.NominalLevel(design(ja).NumStages)
            ReDim design(ja).BFE.LoBndZ(design(ja).NumStages)

            ReDim design(ja).BFH.NominalLevel(design(ja).NumStages)
            ReDim design(ja).BFH.LoBndZ(design(ja).NumStages)

        Next ja

        ' For each design, the looks are cloned into scratch arrays and the clones are sorted with
        ' the form passed along. Effective bounds and nominal levels are then written back into
        ' design(0). Designs 1, 2, 4 and 7 pass 1.0 to the clone helpers, and the rest pass 2.0.
        Select Case design(0).GSDesign

            Case 1

                ' Design 1 sorts a full copy and copies it back whole. It then reads stages 1 to n
                ' of Del(1) straight into BE, with no sign change and no reverse step.
                Dim des(nSt + 1) As DesignModel.LookType

                CloneLooks(nSt + 1, 1.0, design, des)

                DesignModel.SortBnd(des, panelForm)

                CloneLooks(nSt + 1, 1.0, des, design)

                For ja = 0 To panNoOBF

                    For jc = 1 To design(ja).NumStages

                        design(ja).BE.LoBndZ(jc) = design(ja).Del(1).EffBndLow(jc)
                        design(ja).BE.HiBndZ(jc) = design(ja).Del(1).EffBndUp(jc)
                        design(ja).BE.NominalLevel(jc) = design(ja).Del(1).AlphaNom(jc)

                    Next jc

                Next ja

            Case 2

                ' Design 2 follows design 1 but starts at stage 0, also copies the lower bound
                ' into BH, and halves each nominal level, so 0.05 becomes 0.025.
                Dim desTwo(nSt + 1) As DesignModel.LookType

                CloneLooks(nSt + 1, 1.0, design, desTwo)

                DesignModel.SortBnd(desTwo, panelForm)

                CloneLooks(nSt + 1, 1.0, desTwo, design)

                For ja = 0 To panNoOBF

                    For jc = 0 To design(ja).NumStages

                        design(ja).BE.LoBndZ(jc) = design(ja).Del(1).EffBndLow(jc)
                        design(ja).BH.LoBndZ(jc) = design(ja).Del(1).EffBndLow(jc)
                        design(ja).BE.HiBndZ(jc) = design(ja).Del(1).EffBndUp(jc)
                        design(ja).BE.NominalLevel(jc) = design(ja).Del(1).AlphaNom(jc) / 2.0

                        ' ReverseBnd is given BE as both source and target, so it works on the
                        ' stage jc values just written.
                        DesignModel.ReverseBnd(jc, design(ja).BE, design(ja).BE)

                    Next jc

                Next ja

            Case 3

                ' Design 3 sorts two clones, one from CloneLooksAdjusted for BE and one from
                ' CloneLooksWithBH for BH, both built with factor 2.0.
                Dim desTwo(nSt + 1) As DesignModel.LookType
                Dim desTwo1(nSt + 1) As DesignModel.LookType

                CloneLooksAdjusted(nSt + 1, 2.0, design, desTwo)
                CloneLooksWithBH(nSt + 1, 2.0, design, desTwo1)

                DesignModel.SortBnd(desTwo, panelForm)
                DesignModel.SortBnd(desTwo1, panelForm)

                ' The sorted copy replaces each entry whole. The three user settings are restored
                ' from their Hold fields, and Sides is set to 1, as in designs 6 and 9.
                For idx As Integer = 0 To nSt + 1

                    design(idx) = CType(desTwo(idx).Clone(), DesignModel.LookType)

                    design(idx).AlternativeHypo = design(idx).AlternativeHypoHold
                    design(idx).TestAlpha = design(idx).TestAlphaHold
                    design(idx).TestBeta = design(idx).TestBetaHold

                    design(idx).Sides = 1

                Next idx

                For ja = 0 To panNoOBF

                    For jc = 1 To design(ja).NumStages

                        ' TestDirection picks the side of each set. Direction 1 puts BE above and
                        ' BH below, and direction 0 does the reverse. Any other direction skips
                        ' both branches, and only the nominal levels after the Select are written.
                        Select Case design(ja).BE.TestDirection

                            Case 1

                                design(ja).BE.HiBndZ(jc) = desTwo(ja).Del(1).EffBndUp(jc)

                                ' When multPower is 0, the BH lower bound is the negated upper
                                ' bound of its clone, so 2.5 becomes -2.5. Any other multPower
                                ' keeps the sign.
                                If multPower = 0 Then

                                    design(ja).BH.LoBndZ(jc) = -desTwo1(ja).Del(1).EffBndUp(jc)

                                Else

                                    design(ja).BH.LoBndZ(jc) = desTwo1(ja).Del(1).EffBndUp(jc)

                                End If

                                ' The reverse helpers take the clone's BE as source and the
                                ' design's own set as target, for the same stage.
                                DesignModel.ReverseBndUp(jc, desTwo(ja).BE, design(ja).BE)

                                DesignModel.ReverseBndLow(jc, desTwo1(ja).BE, design(ja).BH)

                                ' CombineHypoTestBnds merges both sets into BE for this stage. Its
                                ' first argument is always the set holding the upper bound: BE in
                                ' direction 1 and BH in direction 0.
                                DesignModel.CombineHypoTestBnds(jc, design(ja).BE, design(ja).BH, design(ja).BE)

                            Case 0

                                If multPower = 0 Then
                                    design(ja).BE.LoBndZ(jc) = -desTwo(ja).Del(1).EffBndUp(jc)
                                Else
                                    design(ja).BE.LoBndZ(jc) = desTwo(ja).Del(1).EffBndUp(jc)
                                End If

                                design(ja).BH.HiBndZ(jc) = desTwo1(ja).Del(1).EffBndUp(jc)

                                DesignModel.ReverseBndLow(jc, desTwo(ja).BE, design(ja).BE)

                                DesignModel.ReverseBndUp(jc, desTwo1(ja).BE, design(ja).BH)

                                DesignModel.CombineHypoTestBnds(jc, design(ja).BH, design(ja).BE, design(ja).BE)

                        End Select

                        ' Nominal levels come straight from each clone's AlphaNom. They sit
                        ' outside the direction switch, so every stage gets them.
                        design(ja).BE.NominalLevel(jc) = desTwo(ja).Del(1).AlphaNom(jc)
                        design(ja).BH.NominalLevel(jc) = desTwo1(ja).Del(1).AlphaNom(jc)

                    Next jc

                Next ja

            Case 4

                ' Designs 4 and 7 pair a BE clone with a BFE clone and sort the two together.
                Dim desOne(nSt + 1) As DesignModel.LookType
                Dim desOne1(nSt + 1) As DesignModel.LookType

                CloneLooksAdjusted(nSt + 1, 1.0, design, desOne)
                CloneLooksWithBFE(nSt + 1, 1.0, design, desOne1)

                ' ind is sized 0 to NumStages and zeroed. Only ind(0) is ever incremented, because
                ' the overlap loops index it with ja, which stays 0.
                ReDim ind(design(0).NumStages)

                For jf = 0 To design(0).NumStages

                    ind(jf) = 0

                Next jf

                DesignModel.SortBnd1(1, desOne, desOne1, ind, panelForm)

                For idx As Integer = 0 To nSt + 1

                    design(idx) = CType(desOne(idx).Clone(), DesignModel.LookType)

                    design(idx).AlternativeHypo = design(idx).AlternativeHypoHold
                    design(idx).TestAlpha = design(idx).TestAlphaHold
                    design(idx).TestBeta = design(idx).TestBetaHold

                    design(idx).Sides = 1

                Next idx

                For ja = 0 To panNoOBF

                    For jc = 1 To design(ja).NumStages

                        Select Case design(ja).BE.TestDirection

                            Case 1

                                ' In direction 1, BE is an upper bound and BFE a lower bound, both
                                ' taken as they are. Their levels are upper-tail values, 1 -
                                ' NormalCdf2(z), so a NormalCdf2 of 0.975 gives 0.025.
                                design(ja).BE.HiBndZ(jc) = desOne(ja).Del(1).EffBndUp(jc)
                                design(ja).BFE.LoBndZ(jc) = desOne(ja).Del(1).EffBndLow(jc)

                                DesignModel.ReverseBndUp(jc, desOne(ja).BE, design(ja).BE)
                                DesignModel.ReverseBndLow(jc, desOne1(ja).BE, design(ja).BFE)

                                design(ja).BE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BE.HiBndZ(jc))
                                design(ja).BFE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BFE.LoBndZ(jc))

                            Case 0

                                ' Direction 0 mirrors the bounds by negation, so an upper bound of
                                ' 2.2 becomes a BE lower bound of -2.2. The levels then use
                                ' NormalCdf2(z) directly.
                                design(ja).BE.LoBndZ(jc) = -desOne(ja).Del(1).EffBndUp(jc)
                                design(ja).BFE.HiBndZ(jc) = -desOne(ja).Del(1).EffBndLow(jc)

                                DesignModel.ReverseBndLow(jc, desOne(ja).BE, design(ja).BE)
                                DesignModel.ReverseBndUp(jc, desOne1(ja).BE, design(ja).BFE)

                                design(ja).BE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BE.LoBndZ(jc))
                                design(ja).BFE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BFE.HiBndZ(jc))

                        End Select

                    Next jc

                Next ja

            Case 5

                Dim desOne(nSt + 1) As DesignModel.LookType
                Dim desOne1(nSt + 1) As DesignModel.LookType

                ' Design 5 uses factor 2.0, and after sorting its design entries get Sides 2
                ' instead of 1.
                CloneLooksAdjusted(nSt + 1, 2.0, design, desOne)
                CloneLooksWithBFE(nSt + 1, 2.0, design, desOne1)

                ReDim ind(design(0).NumStages)

                For jf = 0 To design(0).NumStages

                    ind(jf) = 0

                Next jf

                ' When the BFE clone of look 0 has KeepOverlapped 0, sorting repeats while stage
                ' lower bounds stay negative. Otherwise a single sort is done.
                If desOne1(0).BFE.KeepOverlapped = 0 Then

                    DesignModel.SortBnd1(1, desOne, desOne1, ind, panelForm)

                    For ja = 0 To panNoOBF

                        ' Stages 1 to NumStages - 1 are checked in order. Each negative lower
                        ' bound, read from the latest sort, adds 1 to ind(ja) and triggers another
                        ' sort; the first bound of 0.0 or more ends the scan. For example, if
                        ' stages 1 and 2 read negative and stage 3 does not, ind(0) ends at 2
                        ' after three sorts. The last stage is never checked.
                        For jf = 1 To design(0).NumStages - 1

                            Select Case desOne(ja).Del(1).EffBndLow(jf)

                                Case Is < 0.0

                                    ind(ja) = ind(ja) + 1

                                    DesignModel.SortBnd1(1, desOne, desOne1, ind, panelForm)

                                Case Else

                                    Exit For

                            End Select

                        Next jf

                    Next ja

                Else

                    DesignModel.SortBnd1(1, desOne, desOne1, ind, panelForm)

                End If

                For idx As Integer = 0 To nSt + 1

                    design(idx) = CType(desOne(idx).Clone(), DesignModel.LookType)

                    design(idx).AlternativeHypo = design(idx).AlternativeHypoHold
                    design(idx).TestAlpha = design(idx).TestAlphaHold
                    design(idx).TestBeta = design(idx).TestBetaHold

                    design(idx).Sides = 2

                Next idx

                For ja = 0 To panNoOBF

                    For jc = 1 To design(ja).NumStages

                        ' All four sets come from the single desOne clone. BH and BFH are negated
                        ' mirrors of BE and BFE, so bounds 2.4 and -0.3 give BH -2.4 and BFH 0.3.
                        design(ja).BE.HiBndZ(jc) = desOne(ja).Del(1).EffBndUp(jc)

                        design(ja).BFE.LoBndZ(jc) = desOne(ja).Del(1).EffBndLow(jc)

                        design(ja).BH.LoBndZ(jc) = -desOne(ja).Del(1).EffBndUp(jc)

                        design(ja).BFH.HiBndZ(jc) = -desOne(ja).Del(1).EffBndLow(jc)

                        DesignModel.ReverseBnd(jc, desOne(ja).BE, design(ja).BE)
                        DesignModel.ReverseBnd(jc, desOne1(ja).BE, design(ja).BFE)

                        design(ja).BE.NominalLevel(jc) = desOne(ja).Del(1).AlphaNom(jc)
                        ' BE keeps the clone's AlphaNom, while the BFE level is recomputed as the
                        ' upper tail at its lower bound.
                        design(ja).BFE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(desOne(ja).Del(1).EffBndLow(jc))

                    Next jc

                Next ja

            Case 6

                ' Design 6 sorts two pairs, BE with BFE and BH with BFH. Both pairs share the ind
                ' counters, so each resort moves them together.
                Dim desOne(nSt + 1) As DesignModel.LookType
                Dim desOne1(nSt + 1) As DesignModel.LookType
                Dim desOne2(nSt + 1) As DesignModel.LookType
                Dim desOne3(nSt + 1) As DesignModel.LookType

                CloneLooksAdjusted(nSt + 1, 2.0, design, desOne)
                CloneLooksWithBFE(nSt + 1, 2.0, design, desOne1)
                CloneLooksWithBH(nSt + 1, 2.0, design, desOne2)
                CloneLooksWithBFH(nSt + 1, 2.0, design, desOne3)

                ReDim ind(design(0).NumStages)

                For jf = 0 To design(0).NumStages

                    ind(jf) = 0

                Next jf

                If desOne1(0).BFE.KeepOverlapped = 0 Then

                    DesignModel.SortBnd1(1, desOne, desOne1, ind, panelForm)

                    DesignModel.SortBnd1(2, desOne2, desOne3, ind, panelForm)

                    For ja = 0 To panNoOBF

                        For jf = 1 To design(0).NumStages - 1

                            ' A TestDirection other than 0 or 1 matches no Case, so the scan runs
                            ' through every stage without resorting.
                            Select Case design(ja).BE.TestDirection

                                Case 1

                                    ' A stage counts as overlapping only when neither lower bound
                                    ' has magnitude equal to minBndZ and, in direction 1, the
                                    ' BE-side lower bound is below the negated BH-side one; for
                                    ' example, -0.5 against a BH-side 0.2 gives -0.5 < -0.2. VB's
                                    ' And evaluates all three tests every time.
                                    If Math.Abs(desOne(ja).Del(1).EffBndLow(jf)) <> minBndZ And Math.Abs(desOne2(ja).Del(1).EffBndLow(jf)) <> minBndZ And desOne(ja).Del(1).EffBndLow(jf) < -desOne2(ja).Del(1).EffBndLow(jf) Then

                                        ind(ja) = ind(ja) + 1

                                        DesignModel.SortBnd1(1, desOne, desOne1, ind, panelForm)

                                        DesignModel.SortBnd1(2, desOne2, desOne3, ind, panelForm)

                                    Else

                                        Exit For

                                    End If

                                Case 0

                                    ' Direction 0 applies the mirrored test: the negated BE-side
                                    ' lower bound must exceed the BH-side lower bound.
                                    If Math.Abs(desOne(ja).Del(1).EffBndLow(jf)) <> minBndZ And Math.Abs(desOne2(ja).Del(1).EffBndLow(jf)) <> minBndZ And -desOne(ja).Del(1).EffBndLow(jf) > desOne2(ja).Del(1).EffBndLow(jf) Then

                                        ind(ja) = ind(ja) + 1

                                        DesignModel.SortBnd1(1, desOne, desOne1, ind, panelForm)

                                        DesignModel.SortBnd1(2, desOne2, desOne3, ind, panelForm)

                                    Else

                                        Exit For

                                    End If

                            End Select

                        Next jf

                    Next ja

                Else

                    ' With overlaps kept, each pair is sorted once and ind stays all zero.
                    DesignModel.SortBnd1(1, desOne, desOne1, ind, panelForm)

                    DesignModel.SortBnd1(2, desOne2, desOne3, ind, panelForm)

                End If

                For idx As Integer = 0 To nSt + 1

                    design(idx) = CType(desOne(idx).Clone(), DesignModel.LookType)

                    design(idx).AlternativeHypo = design(idx).AlternativeHypoHold
                    design(idx).TestAlpha = design(idx).TestAlphaHold
                    design(idx).TestBeta = design(idx).TestBetaHold

                    design(idx).Sides = 1

                Next idx

                For ja = 0 To panNoOBF

                    For jc = 1 To design(ja).NumStages

                        Select Case design(ja).BE.TestDirection

                            Case 1

                                ' In direction 1, BE and BFE come from the first pair as they are,
                                ' and BH and BFH are negated from the second pair. After the
                                ' reverse calls, two merges fold BH into BE and BFE with BFH into
                                ' BFE.
                                design(ja).BE.HiBndZ(jc) = desOne(ja).Del(1).EffBndUp(jc)

                                design(ja).BFE.LoBndZ(jc) = desOne(ja).Del(1).EffBndLow(jc)

                                design(ja).BH.LoBndZ(jc) = -desOne2(ja).Del(1).EffBndUp(jc)

                                design(ja).BFH.HiBndZ(jc) = -desOne2(ja).Del(1).EffBndLow(jc)

                                DesignModel.ReverseBndUp(jc, desOne(ja).BE, design(ja).BE)
                                DesignModel.ReverseBndLow(jc, desOne1(ja).BE, design(ja).BFE)
                                DesignModel.ReverseBndLow(jc, desOne2(ja).BE, design(ja).BH)
                                DesignModel.ReverseBndUp(jc, desOne3(ja).BE, design(ja).BFH)

                                DesignModel.CombineHypoTestBnds(jc, design(ja).BE, design(ja).BH, design(ja).BE)
                                DesignModel.CombineHypoTestBnds(jc, design(ja).BFH, design(ja).BFE, design(ja).BFE)

                                ' BE and BFE levels use 1 - NormalCdf2 of their bound, and BH and
                                ' BFH use NormalCdf2 itself; direction 0 reverses this pattern.
                                design(ja).BE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BE.HiBndZ(jc))
                                design(ja).BFE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BFE.LoBndZ(jc))

                                design(ja).BH.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BH.LoBndZ(jc))
                                design(ja).BFH.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BFH.HiBndZ(jc))

                            Case 0

                                ' Direction 0 swaps every sign and side relative to direction 1,
                                ' and its merges put BH before BE and BFE before BFH.
                                design(ja).BE.LoBndZ(jc) = -desOne(ja).Del(1).EffBndUp(jc)

                                design(ja).BFE.HiBndZ(jc) = -desOne(ja).Del(1).EffBndLow(jc)

                                design(ja).BH.HiBndZ(jc) = desOne2(ja).Del(1).EffBndUp(jc)

                                design(ja).BFH.LoBndZ(jc) = desOne2(ja).Del(1).EffBndLow(jc)

                                DesignModel.ReverseBndLow(jc, desOne(ja).BE, design(ja).BE)
                                DesignModel.ReverseBndUp(jc, desOne1(ja).BE, design(ja).BFE)
                                DesignModel.ReverseBndUp(jc, desOne2(ja).BE, design(ja).BH)
                                DesignModel.ReverseBndLow(jc, desOne3(ja).BE, design(ja).BFH)

                                DesignModel.CombineHypoTestBnds(jc, design(ja).BH, design(ja).BE, design(ja).BE)
                                DesignModel.CombineHypoTestBnds(jc, design(ja).BFE, design(ja).BFH, design(ja).BFE)

                                design(ja).BE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BE.LoBndZ(jc))
                                design(ja).BFE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BFE.HiBndZ(jc))

                                design(ja).BH.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BH.HiBndZ(jc))
                                design(ja).BFH.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BFH.LoBndZ(jc))

                        End Select

                    Next jc

                Next ja

            Case 7

                ' Design 7 repeats design 4 with the SortBnd1LDOBF variant and no overlap scan;
                ' the extraction that follows matches it line for line.
                Dim desOne(nSt + 1) As DesignModel.LookType
                Dim desOne1(nSt + 1) As DesignModel.LookType

                CloneLooksAdjusted(nSt + 1, 1.0, design, desOne)
                CloneLooksWithBFE(nSt + 1, 1.0, design, desOne1)

                ReDim ind(design(0).NumStages)

                For jf = 0 To design(0).NumStages

                    ind(jf) = 0

                Next jf

                DesignModel.SortBnd1LDOBF(1, desOne, desOne1, ind, panelForm)

                For idx As Integer = 0 To nSt + 1

                    design(idx) = CType(desOne(idx).Clone(), DesignModel.LookType)

                    design(idx).AlternativeHypo = design(idx).AlternativeHypoHold
                    design(idx).TestAlpha = design(idx).TestAlphaHold
                    design(idx).TestBeta = design(idx).TestBetaHold

                    design(idx).Sides = 1

                Next idx

                For ja = 0 To panNoOBF

                    For jc = 1 To design(ja).NumStages

                        Select Case design(ja).BE.TestDirection

                            Case 1

                                design(ja).BE.HiBndZ(jc) = desOne(ja).Del(1).EffBndUp(jc)

                                design(ja).BFE.LoBndZ(jc) = desOne(ja).Del(1).EffBndLow(jc)

                                DesignModel.ReverseBndUp(jc, desOne(ja).BE, design(ja).BE)
                                DesignModel.ReverseBndLow(jc, desOne1(ja).BE, design(ja).BFE)

                                design(ja).BE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BE.HiBndZ(jc))
                                design(ja).BFE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BFE.LoBndZ(jc))

                            Case 0

                                design(ja).BE.LoBndZ(jc) = -desOne(ja).Del(1).EffBndUp(jc)

                                design(ja).BFE.HiBndZ(jc) = -desOne(ja).Del(1).EffBndLow(jc)

                                DesignModel.ReverseBndLow(jc, desOne(ja).BE, design(ja).BE)
                                DesignModel.ReverseBndUp(jc, desOne1(ja).BE, design(ja).BFE)

                                design(ja).BE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BE.LoBndZ(jc))
                                design(ja).BFE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BFE.HiBndZ(jc))

                        End Select

                    Next jc

                Next ja

            Case 8

                Dim desOne(nSt + 1) As DesignModel.LookType
                Dim desOne1(nSt + 1) As DesignModel.LookType

                ' Design 8 repeats design 5, including the negative-lower-bound scan, with
                ' SortBnd1LDOBF in place of SortBnd1.
                CloneLooksAdjusted(nSt + 1, 2.0, design, desOne)
                CloneLooksWithBFE(nSt + 1, 2.0, design, desOne1)

                ReDim ind(design(0).NumStages)

                For jf = 0 To design(0).NumStages

                    ind(jf) = 0

                Next jf

                If desOne1(0).BFE.KeepOverlapped = 0 Then

                    DesignModel.SortBnd1LDOBF(1, desOne, desOne1, ind, panelForm)

                    For ja = 0 To panNoOBF

                        For jf = 1 To design(0).NumStages - 1

                            Select Case desOne(ja).Del(1).EffBndLow(jf)

                                Case Is < 0.0

                                    ind(ja) = ind(ja) + 1

                                    DesignModel.SortBnd1LDOBF(1, desOne, desOne1, ind, panelForm)

                                Case Else

                                    Exit For

                            End Select

                        Next jf

                    Next ja

                Else

                    DesignModel.SortBnd1LDOBF(1, desOne, desOne1, ind, panelForm)

                End If

                For idx As Integer = 0 To nSt + 1

                    design(idx) = CType(desOne(idx).Clone(), DesignModel.LookType)

                    design(idx).AlternativeHypo = design(idx).AlternativeHypoHold
                    design(idx).TestAlpha = design(idx).TestAlphaHold
                    design(idx).TestBeta = design(idx).TestBetaHold

                    design(idx).Sides = 2

                Next idx

                For ja = 0 To panNoOBF

                    For jc = 1 To design(ja).NumStages

                        design(ja).BE.HiBndZ(jc) = desOne(ja).Del(1).EffBndUp(jc)

                        design(ja).BFE.LoBndZ(jc) = desOne(ja).Del(1).EffBndLow(jc)

                        design(ja).BH.LoBndZ(jc) = -desOne(ja).Del(1).EffBndUp(jc)

                        design(ja).BFH.HiBndZ(jc) = -desOne(ja).Del(1).EffBndLow(jc)

                        DesignModel.ReverseBnd(jc, desOne(ja).BE, design(ja).BE)
                        DesignModel.ReverseBnd(jc, desOne1(ja).BE, design(ja).BFE)

                        design(ja).BE.NominalLevel(jc) = desOne(ja).Del(1).AlphaNom(jc)
                        ' Unlike design 5, the BFE level takes the absolute value of the lower
                        ' bound first, so -0.3 and 0.3 give the same level.
                        design(ja).BFE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(Math.Abs(desOne(ja).Del(1).EffBndLow(jc)))

                    Next jc

                Next ja

            Case 9

                ' Design 9 repeats design 6 step for step, with SortBnd1LDOBF for both pairs.
                Dim desOne(nSt + 1) As DesignModel.LookType
                Dim desOne1(nSt + 1) As DesignModel.LookType
                Dim desOne2(nSt + 1) As DesignModel.LookType
                Dim desOne3(nSt + 1) As DesignModel.LookType

                CloneLooksAdjusted(nSt + 1, 2.0, design, desOne)
                CloneLooksWithBFE(nSt + 1, 2.0, design, desOne1)
                CloneLooksWithBH(nSt + 1, 2.0, design, desOne2)
                CloneLooksWithBFH(nSt + 1, 2.0, design, desOne3)

                ReDim ind(design(0).NumStages)

                For jf = 0 To design(0).NumStages

                    ind(jf) = 0

                Next jf

                If desOne1(0).BFE.KeepOverlapped = 0 Then

                    DesignModel.SortBnd1LDOBF(1, desOne, desOne1, ind, panelForm)

                    DesignModel.SortBnd1LDOBF(2, desOne2, desOne3, ind, panelForm)

                    For ja = 0 To panNoOBF

                        For jf = 1 To design(0).NumStages - 1

                            Select Case design(ja).BE.TestDirection

                                Case 1

                                    If Math.Abs(desOne(ja).Del(1).EffBndLow(jf)) <> minBndZ And Math.Abs(desOne2(ja).Del(1).EffBndLow(jf)) <> minBndZ And desOne(ja).Del(1).EffBndLow(jf) < -desOne2(ja).Del(1).EffBndLow(jf) Then

                                        ind(ja) = ind(ja) + 1

                                        DesignModel.SortBnd1LDOBF(1, desOne, desOne1, ind, panelForm)
                                        DesignModel.SortBnd1LDOBF(2, desOne2, desOne3, ind, panelForm)

                                    Else

                                        Exit For

                                    End If

                                Case 0

                                    If Math.Abs(desOne(ja).Del(1).EffBndLow(jf)) <> minBndZ And Math.Abs(desOne2(ja).Del(1).EffBndLow(jf)) <> minBndZ And -desOne(ja).Del(1).EffBndLow(jf) > desOne2(ja).Del(1).EffBndLow(jf) Then

                                        ind(ja) = ind(ja) + 1

                                        DesignModel.SortBnd1LDOBF(1, desOne, desOne1, ind, panelForm)
                                        DesignModel.SortBnd1LDOBF(2, desOne2, desOne3, ind, panelForm)

                                    Else

                                        Exit For

                                    End If

                            End Select

                        Next jf

                    Next ja

                Else

                    DesignModel.SortBnd1LDOBF(1, desOne, desOne1, ind, panelForm)
                    DesignModel.SortBnd1LDOBF(2, desOne2, desOne3, ind, panelForm)

                End If

                For idx As Integer = 0 To nSt + 1

                    design(idx) = CType(desOne(idx).Clone(), DesignModel.LookType)

                    design(idx).AlternativeHypo = design(idx).AlternativeHypoHold
                    design(idx).TestAlpha = design(idx).TestAlphaHold
                    design(idx).TestBeta = design(idx).TestBetaHold

                    design(idx).Sides = 1

                Next idx

                For ja = 0 To panNoOBF

                    For jc = 1 To design(ja).NumStages

                        Select Case design(ja).BE.TestDirection

                            Case 1

                                design(ja).BE.HiBndZ(jc) = desOne(ja).Del(1).EffBndUp(jc)

                                design(ja).BFE.LoBndZ(jc) = desOne(ja).Del(1).EffBndLow(jc)

                                design(ja).BH.LoBndZ(jc) = -desOne2(ja).Del(1).EffBndUp(jc)

                                design(ja).BFH.HiBndZ(jc) = -desOne2(ja).Del(1).EffBndLow(jc)

                                DesignModel.ReverseBndUp(jc, desOne(ja).BE, design(ja).BE)
                                DesignModel.ReverseBndLow(jc, desOne1(ja).BE, design(ja).BFE)
                                DesignModel.ReverseBndLow(jc, desOne2(ja).BE, design(ja).BH)
                                DesignModel.ReverseBndUp(jc, desOne3(ja).BE, design(ja).BFH)

                                DesignModel.CombineHypoTestBnds(jc, design(ja).BE, design(ja).BH, design(ja).BE)
                                DesignModel.CombineHypoTestBnds(jc, design(ja).BFH, design(ja).BFE, design(ja).BFE)

                                design(ja).BE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BE.HiBndZ(jc))
                                design(ja).BFE.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BFE.LoBndZ(jc))

                                design(ja).BH.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BH.LoBndZ(jc))
                                design(ja).BFH.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BFH.HiBndZ(jc))

                            Case 0

                                design(ja).BE.LoBndZ(jc) = -desOne(ja).Del(1).EffBndUp(jc)

                                design(ja).BFE.HiBndZ(jc) = -desOne(ja).Del(1).EffBndLow(jc)

                                design(ja).BH.HiBndZ(jc) = desOne2(ja).Del(1).EffBndUp(jc)

                                design(ja).BFH.LoBndZ(jc) = desOne2(ja).Del(1).EffBndLow(jc)

                                DesignModel.ReverseBndLow(jc, desOne(ja).BE, design(ja).BE)
                                DesignModel.ReverseBndUp(jc, desOne1(ja).BE, design(ja).BFE)
                                DesignModel.ReverseBndUp(jc, desOne2(ja).BE, design(ja).BH)
                                DesignModel.ReverseBndLow(jc, desOne3(ja).BE, design(ja).BFH)

                                DesignModel.CombineHypoTestBnds(jc, design(ja).BH, design(ja).BE, design(ja).BE)
                                DesignModel.CombineHypoTestBnds(jc, design(ja).BFE, design(ja).BFH, design(ja).BFE)

                                design(ja).BE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BE.LoBndZ(jc))
                                design(ja).BFE.NominalLevel(jc) = DistributionFunctions.NormalCdf2(design(ja).BFE.HiBndZ(jc))

                                design(ja).BH.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BH.HiBndZ(jc))
                                design(ja).BFH.NominalLevel(jc) = 1.0 - DistributionFunctions.NormalCdf2(design(ja).BFH.LoBndZ(jc))

                        End Select

                    Next jc

                Next ja

        End Select

        ' Both are reset before the power calls. ja in particular was left at panNoOBF + 1 by the
        ' For loops above.
        ist = 0

        ja = 0

        ' Design pass, with first argument 1. Its two powers are copied into powerA and powerB
        ' before the next call reuses powerOut1 and powerOut2.
        ComputeStoppingBoundaries(1, ja, nSt, design, ist, powerOut1, powerOut2, designStat1, designStat2, cPow, _
                                  panelForm, meanType, drugRateFlag, minBndZ, sdFormat, meanFormat, betaFormat, powerFormat, designTable, rulers, header)

        powerA = powerOut1

        powerB = powerOut2

        ' drugRateFlag 0 selects the first power, and any other value selects the second.
        If drugRateFlag = 0 Then

            power = powerA

        Else

            power = powerB

        End If

        ' The final pass and every report section run when solveFor is 0, or when checkPower is 1
        ' and the design power beats the target. For example, 0.85 against a target of 0.80
        ' proceeds, but exactly 0.80 does not. OrElse skips the power test when solveFor is 0.
        If solveFor = 0 OrElse (checkPower = 1 AndAlso power > targetPower) Then

            ' Final pass, with first argument 0, using its own statistics and table. Its powers
            ' are chosen by the same drugRateFlag rule.
            ComputeStoppingBoundaries(0, ja, nSt, design, ist, powerOut1, powerOut2, finalStat1, finalStat2, cPow, _
                                      panelForm, meanType, drugRateFlag, minBndZ, sdFormat, meanFormat, betaFormat, powerFormat, finalTable, rulers, header)

            finalPowerA = powerOut1

            finalPowerB = powerOut2

            If drugRateFlag = 0 Then

                finalPower = finalPowerA

            Else

                finalPower = finalPowerB

            End If

            ' WriteDesignReport receives the final stage count from design(0) through ja. ja is
            ' set back to 0 right afterwards for the sections that follow.
            ja = design(0).NumStagesFinal

            ' Both the design power and the final power reach the report, along with n1 and n2 as
            ' passed in.
            WriteDesignReport(reportRow, reportOption, solveFor, targetPower, n1, n2, power, finalPower, ja, ist, _
                              design, testAlpha, multPower, nFormat, alphaFormat, rulers, panel, header)

            header.PageTitle.Title = StringTable.GetResourceString(1940567)

            ja = 0

            If testThreeZn <> 0 Then

                WriteBoundaryTable(ja, ist, nSt, design, rulers, minBndZ, alphaFormat, betaFormat, meanFormat, sdFormat, reportCells, header)

            End If

            ' The analysis runs if any of three panel flags is non-zero. stageCounts is first
            ' resized to 0 to nSt, which clears earlier counts.
            If panel(1109).Values2(0) <> 0 Or panel(1163).Values2(0) <> 0 Or panel(1166).Values2(0) <> 0 Then

                ReDim stageCounts(nSt)

                RunGroupSequentialAnalysis(ja, groupSeq, subjects, design, minBndZ, panelForm, panel, stageCounts)

            End If

            ' When the analysis above is skipped, NumPlots1 is whatever groupSeq already held.
            If groupSeq.NumPlots1 > 0 Then

                ' Entries 1 and 2 are filled: the first with two non-zero positions and the second
                ' with seven, matching the counts passed.
                ReDim rulerLayout(2)

                ArgumentBridge.SetRulerTabs(rulerLayout(1), 2, 0.5, 4.0, 0.0, _
                                        0.0, 0.0, 0.0, 0.0, 0, _
                                        0, 0, 0, 0, 0, 0)

                ArgumentBridge.SetRulerTabs(rulerLayout(2), 7, 0.75, 1.6, 2.6, _
                                        3.5, 4.4, 5.3, 6.2, 0, _
                                        0, 0, 0, 0, 0, 0)

                ' Stored as the sum 2 + 7, that is 9.
                header.PictureSizeFlag = 2 + 7
                header.FirstSectionTitle = 1

                ' rows gets 101 slots, 0 to 100, before the paragraphs are written into it.
                ReDim rows(100)

                ArgumentBridge.WriteRulerParagraphs(groupSeq.NumPlots1, StringTable.GetResourceString(1940612), 2, 79, 1, _
                                                    groupSeq.WmfName1, indexNum, rows, rulerLayout, sectionList, header)

            End If

            ' Each optional section runs on its own flag, read at the start, in this fixed order
            ' and with ja at 0.
            If extraBoundaries <> 0 Then

                WriteSequentialBoundsReport(ja, ist, nSt, design, rulers, minBndZ, alphaFormat, betaFormat, meanFormat, sdFormat, _
                                            deltaFormat, zFormat, reportCells, header)

            End If

            If erParms <> 0 Then

                WriteReport(ja, ist, nSt, design, rulers, minBndZ, alphaFormat, betaFormat, meanFormat, sdFormat, _
                            reportCells, testAlpha, nFormat, powerFormat, infoFormat, header)

            End If

            If showDenominators <> 0 Then

                DispatchByDesign(ja, nSt, design, ist, multPower, testAlpha, nFormat, alphaFormat, sdFormat, zFormat, _
                                 timeFormat, reportCells, rulers, header)

            End If

            If extraDesign <> 0 Then

                ' This section receives testBeta in the slot where the other writers receive
                ' testAlpha.
                ProcessSheetDesign(ja, nSt, design, ist, multPower, testBeta, nFormat, alphaFormat, sdFormat, zFormat, _
                                   timeFormat, reportCells, rulers, header)

            End If

            ' Both passes are rerun through ComputeBoundaryPower with their earlier tables.
            ' powerOut1 and powerOut2 change again, but powerA, powerB, finalPowerA and
            ' finalPowerB keep the values already captured.
            ComputeBoundaryPower(1, ja, nSt, design, ist, powerOut1, powerOut2, designStat1, designStat2, cPow, tolerance, resultFlag, _
                                 panelForm, meanType, drugRateFlag, minBndZ, sdFormat, meanFormat, betaFormat, powerFormat, designTable, rulers, header)

            ComputeBoundaryPower(0, ja, nSt, design, ist, powerOut1, powerOut2, finalStat1, finalStat2, cPow, tolerance, resultFlag, _
                                 panelForm, meanType, drugRateFlag, minBndZ, sdFormat, meanFormat, betaFormat, powerFormat, finalTable, rulers, header)

        End If

    End Sub

End Module
