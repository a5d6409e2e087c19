Option Strict Off
Option Explicit On

Partial Module BoundaryCalculator5
    ''' <summary>
    ''' One-proportion design: reads the design of the panel, computes its boundaries and simulates
    ''' the power (under the alternative m1) and the actual alpha (under the null). When solveFor is
    ''' 0, or checkPower is 1 and the power exceeds targetPower, it writes the report sections. A
    ''' message in designNote means it stopped early.
    ''' </summary>
    Private Sub ConfigureDesign(ByRef solveFor As Integer, ByRef targetPower As Double, ByRef checkPower As Integer, ByRef reportOption As Integer, _
            ByRef m1 As Double, ByRef m2 As Double, ByRef sigma1 As Double, ByRef sigma2 As Double, ByRef alpha As Double, ByRef n1 As Double, ByRef n2 As Double, _
            ByRef finalPowerA As Double, ByRef finalPowerB As Double, ByRef powerA As Double, ByRef powerB As Double, ByRef power As Double, ByRef finalPower As Double, _
            ByRef minBndZ As Double, ByRef nudgePVal As Double, ByRef mean1 As Double, ByRef design() As DesignModel.LookType, ByRef lookCount As Integer, ByRef firstPanel As Integer, _
            ByRef lookIndex As Integer, ByRef panNoOBF As Integer, ByRef cPow As Integer, ByRef seed As Double, ByRef seedFlag As Boolean, ByRef ind() As Integer, ByRef stageCounts() As Integer, _
            ByRef designNote As String, ByRef testDirs As Integer, ByRef testThreeZn As Integer, ByRef extraBoundaries As Integer, ByRef erParms As Integer, _
            ByRef showDenominators As Integer, ByRef extraDesign As Integer, ByRef panel() As PanelObjects.PanelObjType, ByRef reportCells() As Object, _
            ByRef indexNum As Integer, ByRef reportRow As Double, ByRef sectionList() As PanelObjects.SectionListType, ByRef multPower As Integer, ByRef drugRateFlag As Integer, _
            ByRef nFormat As String, ByRef alphaFormat As String, ByRef betaFormat As String, ByRef meanFormat As String, ByRef sdFormat As String, ByRef deltaFormat As String, _
            ByRef zFormat As String, ByRef powerFormat As String, ByRef infoFormat As String, ByRef timeFormat As String, _
            ByRef testAlpha As Double, ByRef testBeta As Double, ByRef rows() As String, ByRef subjects() As DesignModel.GSSubjectType, _
            ByRef groupSeq As DesignModel.GroupSequentialType, ByRef meanType As DesignModel.GSMeanType, ByRef rulers() As PanelObjects.RulerType, _
            ByRef panelForm As Pass2023.PanelFrm, ByRef header As PanelObjects.HeType)
        Dim stat1, stat2, fin1, fin2 As Double, designTable(,), finalTable(,) As Object, ist As Integer
        GSReadDesign(panel, alpha, m1, m2, sigma1, sigma2, n1, n2, nudgePVal, minBndZ, design, meanType, nFormat, alphaFormat, betaFormat, meanFormat, sdFormat, _
                     deltaFormat, zFormat, powerFormat, infoFormat, timeFormat, multPower, cPow, drugRateFlag, testDirs, testThreeZn, extraBoundaries, erParms, _
                     showDenominators, extraDesign, testAlpha, testBeta, designNote)
        If designNote > "" Then Exit Sub
        mean1 = m1
        ComputeInformationLevels(design(0), 0)
        GSSolveBounds(design, multPower, minBndZ, ind, panelForm, lookCount)
        firstPanel = 0 : panNoOBF = 0 : lookIndex = 0
        CalculateBoundaryProbabilities(1, lookIndex, lookCount, design, ist, powerA, powerB, stat1, stat2, cPow, panelForm, meanType, drugRateFlag, minBndZ, sdFormat, meanFormat, betaFormat, powerFormat, designTable, rulers, header)
        power = If(drugRateFlag = 0, powerA, powerB)
        If solveFor = 0 OrElse (checkPower = 1 AndAlso power > targetPower) Then
            CalculateBoundaryProbabilities(0, lookIndex, lookCount, design, ist, finalPowerA, finalPowerB, fin1, fin2, cPow, panelForm, meanType, drugRateFlag, minBndZ, sdFormat, meanFormat, betaFormat, powerFormat, finalTable, rulers, header)
            finalPower = If(drugRateFlag = 0, finalPowerA, finalPowerB)
            lookIndex = design(0).NumStagesFinal
            WriteDesignSection(reportRow, reportOption, solveFor, targetPower, n1, n2, power, finalPower, lookIndex, ist, design, testAlpha, multPower, nFormat, alphaFormat, rulers, panel, header)
            header.PageTitle.Title = StringTable.GetResourceString(1940567)
            lookIndex = 0
            If testThreeZn <> 0 Then FillReportRows(lookIndex, ist, lookCount, design, rulers, minBndZ, alphaFormat, betaFormat, meanFormat, sdFormat, reportCells, header)
            If panel(1109).Values2(0) <> 0 Or panel(1163).Values2(0) <> 0 Or panel(1166).Values2(0) <> 0 Then
                ReDim stageCounts(lookCount)
                BuildGroupSequentialResults(lookIndex, groupSeq, subjects, design, minBndZ, panelForm, panel, stageCounts)
            End If
            GSPlotParagraphs(groupSeq, indexNum, rows, sectionList, header)
            If extraBoundaries <> 0 Then FillBoundaryTable(lookIndex, ist, lookCount, design, rulers, minBndZ, alphaFormat, betaFormat, meanFormat, sdFormat, deltaFormat, zFormat, reportCells, header)
            If erParms <> 0 Then ExportRows(lookIndex, ist, lookCount, design, rulers, minBndZ, alphaFormat, betaFormat, meanFormat, sdFormat, reportCells, testAlpha, nFormat, powerFormat, infoFormat, header)
            If showDenominators <> 0 Then DispatchByDesignType(lookIndex, lookCount, design, ist, multPower, testAlpha, nFormat, alphaFormat, sdFormat, zFormat, timeFormat, reportCells, rulers, header)
            If extraDesign <> 0 Then DispatchByDesign(lookIndex, lookCount, design, ist, multPower, testBeta, nFormat, alphaFormat, sdFormat, zFormat, timeFormat, reportCells, rulers, header)
        End If
    End Sub
End Module
