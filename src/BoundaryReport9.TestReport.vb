Imports RENLEVO1
Imports System.Math
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Imports VB = Microsoft.VisualBasic
Imports SS = FarPoint.Win.Spread
Imports SSModel = FarPoint.Win.Spread.Model
Imports GrapeCity.Spreadsheet

Partial Module BoundaryReport9

    ''' <summary>
    ''' Writes one report section. When j is 0 it builds one row per look from 1 to Satır; otherwise
    ''' it writes only a title and a single message line. Headings and the column set follow
    ''' S(0).GSDesign, while the row values come from S(Cnt), so S(0) and S(Cnt) must describe the
    ''' same design.
    ''' </summary>
    Private Sub BuildTestReport(ByRef İlkDeger As Integer, ByVal Cnt As Integer, ByRef Satır As Integer, ByRef S() As LookType, ByRef BRow As Integer, ByRef j As Integer, ByRef GScor As Double, ByRef Form1 As String, ByRef Form2 As String, ByRef Form3 As String, ByRef Form4 As String, ByRef Form5 As String, ByRef R() As Object, ByRef RT() As RulerType, ByRef Rng As HeType)
        If j = 0 Then
            Dim i As Integer = 0
            BRow = 0
            ' Look 0 of the cumulative lower spending is set to zero before any row is written, so
            ' the cumulative series starts from nothing spent.
            S(Cnt).BE.LoSpentCum(0) = 0
            For BSNo As Integer = 1 To Satır
                ' Both BRow and i are zero only on the first pass, because i is set to 1 here and
                ' BRow grows every row. The title and headings are therefore written once, above
                ' the first row.
                If BRow = 0 Or i = 0
                    i = 1
                    Select Case İlkDeger
                        Case 0 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943007), 0, Rng)
                        Case 1 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943060), 0, Rng)
                        Case 2 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943135), 0, Rng)
                        Case 3 : ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1943210), 0, Rng)
                    End Select
                    ' Only designs above 3 show the GScor line.
                    If S(0).GSDesign > 3 Then ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943313), 0, FormatValue(GScor, Form1), 0, Rng, 3)
                    Select Case İlkDeger
                        ' İlkDeger 3 names both the BFE and the BFH boundary, so it writes two
                        ' subheadings.
                        Case 0 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943390), 0, S(0).BFE.Name, 0, Rng, 3)
                        Case 1 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, S(0).BFE.Name, 0, Rng, 3)
                        Case 2 : ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, S(0).BFH.Name, 0, Rng, 3)
                        Case 3
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943453), 0, S(0).BFE.Name, 0, Rng, 3)
                            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943520), 0, S(0).BFH.Name, 0, Rng, 3)
                    End Select
                    Dim Com() As String
                    ' Each heading array holds 13 entries, but only the first seven are sent, one
                    ' per report column.
                    Com = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942525), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), "", "", "", "", "", ""}
                    Dim Com1() As String
                    Com1 = {StringTable.GetResourceString(281104), StringTable.GetResourceString(1478227), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1478074), StringTable.GetResourceString(1942546), StringTable.GetResourceString(124994), StringTable.GetResourceString(1894965), "", "", "", "", "", ""}
                    Dim Com2() As String
                    Com2 = {StringTable.GetResourceString(281104), StringTable.GetResourceString(74411), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1894965), StringTable.GetResourceString(1942613), StringTable.GetResourceString(1943587), StringTable.GetResourceString(124994), "", "", "", "", "", ""}
                    Dim Com3() As String
                    Com3 = {StringTable.GetResourceString(74400), StringTable.GetResourceString(1942634), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), StringTable.GetResourceString(1943629), StringTable.GetResourceString(1943608), StringTable.GetResourceString(1943587), "", "", "", "", "", ""}
                    ' This extra heading row appears only for the designs listed here. Every
                    ' design gets the other three heading rows.
                    Select Case S(0).GSDesign
                        Case 2, 3, 5, 6, 8, 9
                            ArgumentBridge.InvokeLateCall(Com(0), 0, Com(1), 0, Com(2), 0, Com(3), 0, Com(4), 0, Com(5), 0, Com(6), 0, Rng)
                    End Select
                    ArgumentBridge.InvokeLateCall(Com1(0), 0, Com1(1), 0, Com1(2), 0, Com1(3), 0, Com1(4), 0, Com1(5), 0, Com1(6), 0, Rng)
                    ArgumentBridge.InvokeLateCall(Com2(0), 0, Com2(1), 0, Com2(2), 0, Com2(3), 0, Com2(4), 0, Com2(5), 0, Com2(6), 0, Rng)
                    ArgumentBridge.InvokeLateCall(Com3(0), 0, Com3(1), 0, Com3(2), 0, Com3(3), 0, Com3(4), 0, Com3(5), 0, Com3(6), 0, Rng)
                End If
                ' The buffer is re-created for each row, so any column that a branch below does
                ' not fill is left empty rather than keeping the previous row's value. Designs 1
                ' to 3, and direction or İlkDeger values with no matching case, produce rows with
                ' only the look number.
                ReDim R(10)
                R(0) = BSNo.ToString
                ' Looks past Cnt are marked with a suffix. The footer after the loop is written
                ' under the same condition.
                If BSNo > Cnt Then R(0) &= StringTable.GetResourceString(1942701)
                Select Case S(0).GSDesign
                    Case 1
                    Case 2
                    Case 3
                        ' The spending arrays are indexed by look number from 1 to Satır, so each
                        ' must have at least Satır + 1 elements.
                        Select Case S(Cnt).BE.TestDirection
                            Case 1
                            Case 0
                        End Select
                    Case 4, 7
                        Select Case S(Cnt).BE.TestDirection
                            Case 1
                                Select Case İlkDeger
                                    Case 0
                                        R(1) = FormatValue(S(Cnt).InfoPropsAct(BSNo), Form3) : R(2) = FormatValue(S(Cnt).BFE.LoSpentInc(BSNo), Form1)
                                        R(3) = FormatValue(S(Cnt).BFE.LoSpentCum(BSNo), Form1) : R(4) = FormatValue(S(Cnt).BFE.NominalLevel(BSNo), Form4)
                                        R(5) = FormatValue(S(Cnt).BFE.LoSpentPctInc(BSNo), Form5) : R(6) = FormatValue(S(Cnt).BFE.LoSpentPctCum(BSNo), Form5)
                                End Select
                            Case 0
                                Select Case İlkDeger
                                    Case 0
                                        R(1) = FormatValue(S(Cnt).InfoPropsAct(BSNo), Form3) : R(2) = FormatValue(S(Cnt).BFE.HiSpentInc(BSNo), Form1)
                                        R(3) = FormatValue(S(Cnt).BFE.HiSpentCum(BSNo), Form1) : R(4) = FormatValue(S(Cnt).BFE.NominalLevel(BSNo), Form4)
                                        R(5) = FormatValue(S(Cnt).BFE.HiSpentPctInc(BSNo), Form5) : R(6) = FormatValue(S(Cnt).BFE.HiSpentPctCum(BSNo), Form5)
                                End Select
                        End Select
                    Case 5, 8
                        R(1) = FormatValue(S(Cnt).InfoPropsAct(BSNo), Form3)
                        ' When FuncID is 7, total spending is halved here. In designs 6 and 9 the
                        ' same FuncID 7 case prints values unchanged and all other cases are
                        ' doubled, so the two branches scale in opposite ways. For example, a
                        ' total of 0.05 prints as 0.025 here, while a one-sided 0.0125 prints as
                        ' 0.025 in design 6 with another FuncID.
                        If S(Cnt).BFE.FuncID = 7 Then
                            R(2) = FormatValue(S(Cnt).BFE.TotSpentInc(BSNo) / 2, Form1) : R(3) = FormatValue(S(Cnt).BFE.TotSpentCum(BSNo) / 2, Form1)
                        Else
                            R(2) = FormatValue(S(Cnt).BFE.TotSpentInc(BSNo), Form1) : R(3) = FormatValue(S(Cnt).BFE.TotSpentCum(BSNo), Form1)
                        End If
                        R(4) = FormatValue(S(Cnt).BFE.NominalLevel(BSNo), Form4)
                        ' The percentage columns are always printed unscaled, even when the spent
                        ' columns are halved or doubled.
                        R(5) = FormatValue(S(Cnt).BFE.TotSpentPctInc(BSNo), Form5) : R(6) = FormatValue(S(Cnt).BFE.TotSpentPctCum(BSNo), Form5)
                    Case 6, 9
                        Select Case S(Cnt).BE.TestDirection
                            ' For a low-direction test, BFE reports its lower spending and BFH
                            ' reports its upper spending. The high-direction branch swaps these
                            ' sides.
                            Case 1 'Low
                                Select Case İlkDeger
                                    Case 1
                                        R(1) = FormatValue(S(Cnt).InfoPropsAct(BSNo), Form3)
                                        If S(Cnt).BFE.FuncID = 7 Then
                                            R(2) = FormatValue(S(Cnt).BFE.LoSpentInc(BSNo), Form1)
                                            R(3) = FormatValue(S(Cnt).BFE.LoSpentCum(BSNo), Form1)
                                        Else
                                            R(2) = FormatValue(2 * S(Cnt).BFE.LoSpentInc(BSNo), Form1)
                                            R(3) = FormatValue(2 * S(Cnt).BFE.LoSpentCum(BSNo), Form1)
                                        End If
                                        R(4) = FormatValue(S(Cnt).BFE.NominalLevel(BSNo), Form4)
                                        R(5) = FormatValue(S(Cnt).BFE.LoSpentPctInc(BSNo), Form5) : R(6) = FormatValue(S(Cnt).BFE.LoSpentPctCum(BSNo), Form5)
                                    Case 2
                                        R(1) = FormatValue(S(Cnt).InfoPropsAct(BSNo), Form3)
                                        If S(Cnt).BFH.FuncID = 7 Then
                                            R(2) = FormatValue(S(Cnt).BFH.HiSpentInc(BSNo), Form1)
                                            R(3) = FormatValue(S(Cnt).BFH.HiSpentCum(BSNo), Form1)
                                        Else
                                            R(2) = FormatValue(2 * S(Cnt).BFH.HiSpentInc(BSNo), Form1)
                                            R(3) = FormatValue(2 * S(Cnt).BFH.HiSpentCum(BSNo), Form1)
                                        End If
                                        R(4) = FormatValue(S(Cnt).BFH.NominalLevel(BSNo), Form4)
                                        R(5) = FormatValue(S(Cnt).BFH.HiSpentPctInc(BSNo), Form5) : R(6) = FormatValue(S(Cnt).BFH.HiSpentPctCum(BSNo), Form5)
                                    ' İlkDeger 3 reports total spending from BFE only. The
                                    ' nominal-level column is text on the first look and blank
                                    ' after it.
                                    Case 3
                                        R(1) = FormatValue(S(Cnt).InfoPropsAct(BSNo), Form3)
                                        R(2) = FormatValue(S(Cnt).BFE.TotSpentInc(BSNo), Form1) : R(3) = FormatValue(S(Cnt).BFE.TotSpentCum(BSNo), Form1)
                                        Select Case BSNo
                                            Case 1
                                                R(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                R(4) = ""
                                            Case Else
                                                R(4) = ""
                                        End Select
                                        R(5) = FormatValue(S(Cnt).BFE.TotSpentPctInc(BSNo), Form5) : R(6) = FormatValue(S(Cnt).BFE.TotSpentPctCum(BSNo), Form5)
                                    Case Else
                                End Select
                            Case 0 'High
                                Select Case İlkDeger
                                    Case 1
                                        R(1) = FormatValue(S(Cnt).InfoPropsAct(BSNo), Form3)
                                        If S(Cnt).BFE.FuncID = 7 Then
                                            R(2) = FormatValue(S(Cnt).BFE.HiSpentInc(BSNo), Form1)
                                            R(3) = FormatValue(S(Cnt).BFE.HiSpentCum(BSNo), Form1)
                                        Else
                                            R(2) = FormatValue(2 * S(Cnt).BFE.HiSpentInc(BSNo), Form1)
                                            R(3) = FormatValue(2 * S(Cnt).BFE.HiSpentCum(BSNo), Form1)
                                        End If
                                        R(4) = FormatValue(S(Cnt).BFE.NominalLevel(BSNo), Form4)
                                        R(5) = FormatValue(S(Cnt).BFE.HiSpentPctInc(BSNo), Form5) : R(6) = FormatValue(S(Cnt).BFE.HiSpentPctCum(BSNo), Form5)
                                    Case 2
                                        R(1) = FormatValue(S(Cnt).InfoPropsAct(BSNo), Form3)
                                        If S(Cnt).BFH.FuncID = 7 Then
                                            R(2) = FormatValue(S(Cnt).BFH.LoSpentInc(BSNo), Form1)
                                            R(3) = FormatValue(S(Cnt).BFH.LoSpentCum(BSNo), Form1)
                                        Else
                                            R(2) = FormatValue(2 * S(Cnt).BFH.LoSpentInc(BSNo), Form1)
                                            R(3) = FormatValue(2 * S(Cnt).BFH.LoSpentCum(BSNo), Form1)
                                        End If
                                        R(4) = FormatValue(S(Cnt).BFH.NominalLevel(BSNo), Form4)
                                        R(5) = FormatValue(S(Cnt).BFH.LoSpentPctInc(BSNo), Form5) : R(6) = FormatValue(S(Cnt).BFH.LoSpentPctCum(BSNo), Form5)
                                    Case 3
                                        R(1) = FormatValue(S(Cnt).InfoPropsAct(BSNo), Form3)
                                        R(2) = FormatValue(S(Cnt).BFE.TotSpentInc(BSNo), Form1) : R(3) = FormatValue(S(Cnt).BFE.TotSpentCum(BSNo), Form1)
                                        Select Case BSNo
                                            Case 1
                                                R(4) = StringTable.GetResourceString(834185)
                                            Case 2
                                                R(4) = ""
                                            Case Else
                                                R(4) = ""
                                        End Select
                                        R(5) = FormatValue(S(Cnt).BFE.TotSpentPctInc(BSNo), Form5) : R(6) = FormatValue(S(Cnt).BFE.TotSpentPctCum(BSNo), Form5)
                                    Case Else
                                End Select
                        End Select
                End Select
                BRow += 1

                ' R(0) through R(6) fill the seven columns. The remaining elements of R are not
                ' sent.
                ArgumentBridge.AppendNumberedValues(R(0), 0, R(1), 0, R(2), 0, R(3), 0, R(4), 0, R(5), 0, R(6), 0, Rng, "", 0)
            Next
            ' This footer explains the suffix added to looks beyond Cnt.
            If Cnt < Satır Then ArgumentBridge.WriteFirstFooter(StringTable.GetResourceString(1942706), 0, Rng, 0)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109728), 0, Rng)
            ArgumentBridge.AddFirstSubheading("", 0, Rng, 3)
            ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1943650), 0, Rng, 3)
        End If
        ' Layout settings are applied on both paths, after the table and after the message alike.
        ArgumentBridge.ApplyReportSettings(Rng, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)
    End Sub

End Module
