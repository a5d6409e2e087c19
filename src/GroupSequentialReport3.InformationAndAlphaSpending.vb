Imports FarPoint.Win.Spread
Imports VB=Microsoft.VisualBasic

Partial Module GroupSequentialReport3

    ''' <summary>
    ''' Writes the results table once: the title and heading lines, then one row per stage from 1 to
    ''' n1, then the layout settings. Cols is reset here and ends equal to n1, so callers can read
    ''' the number of rows written.
    ''' </summary>
    Private Sub WriteRows(ByRef LU As Integer, ByRef Cols As Integer, ByRef n1 As Integer, ByRef Tabulate() As DesignModel.LookType, ByRef Output() As PanelObjects.RulerType, ByRef HIDE_OC As Double, ByRef Precision_Text As String, ByRef Before As String, ByRef After As String, ByRef PrecV As String, ByRef Temp() As Object, ByRef PrecW As Double, ByRef FS10 As String, ByRef FS9 As String, ByRef FS8 As String, ByRef HeightX As PanelObjects.HeType)

        Dim OCL As Integer
        Dim sl As String = ""
        Dim HideValue As Double
        OCL = 0
        Cols = 0

        For K As Integer = 1 To n1
            ' Cols and OCL are both zero only when K is 1, so the heading block is written once
            ' per call. When n1 is below 1, no heading and no rows are written, but the settings
            ' are still applied.
            If Cols = 0 Or OCL = 0 Then
                OCL = 1
                Call ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, HeightX)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(Tabulate(LU).InfoMaxVal(LU), Precision_Text), 0, HeightX, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Tabulate(0).AltHypoStr, 0, HeightX, 3)
                Call ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(PrecW, FS10), 0, HeightX, 3)
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, HeightX)
                Call ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, HeightX)
                Call ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(941651), 0, StringTable.GetResourceString(942570), 0, HeightX)

            End If

            ' Each row gets a fresh array, so no cell carries over from the previous stage.
            ' Because Temp is ByRef, the caller is left holding the last row's values.
            ReDim Temp(10)

            Temp(1) = (K).ToString
            Temp(2) = NumberFormatter.FormatValue(Tabulate(0).InfoPropsAct(K), PrecV)
            Temp(3) = NumberFormatter.FormatValue(Tabulate(0).InfoPropsAct(K), PrecV)
            ' This is the value formatted when the guard below fails, that is, when the stage's
            ' maximum information is not positive or its proportion is negative.
            HideValue = -1.7E+308

            ' The test reads block 0 at stage K, while the product below uses block LU at index
            ' LU.
            If Tabulate(0).InfoMaxVal(K) > 0 And Tabulate(0).InfoPropsAct(K) >= 0 Then

                ' Scaled information is the stage's proportion times the maximum information, for
                ' example 0.5 * 120 = 60.
                HideValue = Tabulate(0).InfoPropsAct(K) * Tabulate(0).InfoMaxVal(LU)

            End If

            Temp(4) = NumberFormatter.FormatValue(HideValue, Precision_Text)
            Temp(5) = NumberFormatter.FormatValue(Tabulate(LU).InfoVal(K), Precision_Text)
            Temp(6) = NumberFormatter.FormatValue(Tabulate(LU).N1(K), FS9)
            Temp(7) = NumberFormatter.FormatValue(Tabulate(LU).N2(K), FS9)
            Temp(8) = NumberFormatter.FormatValue(Tabulate(0).Mean1Design, FS8)
            Temp(9) = NumberFormatter.FormatValue(Tabulate(0).Mean2Design, FS8)
            Cols = Cols + 1

            ' The row cells are, in order: stage number, proportion, scaled information, the two
            ' sample sizes and the two design means. The means come from block 0, so they are the
            ' same on every row.
            Call ArgumentBridge.AppendNumberedValues(Temp(1), 0, Temp(2), 0, Temp(4), 0, Temp(6), 0, Temp(7), 0, Temp(8), 0, Temp(9), 0, HeightX, "", 0)

        Next

        Call ArgumentBridge.ApplyReportSettings(HeightX, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25, 0.5, 1, 0.5, 0.5, 0.5, 0.5, 0.25, 0.25, 0.25, 0.5, 0.5)

    End Sub

    ''' <summary>
    ''' Chooses which stage blocks to write for the design type. Types 3, 6 and 9 write blocks 1, 2
    ''' and 3 in that order when Alt is 0, and only block 1 otherwise. The other listed types write
    ''' block 0. Any other GSDesign value writes nothing.
    ''' </summary>
    Private Sub DispatchDesignStages(ByRef Model As Integer, ByRef n1 As Integer, ByRef Tabulate() As DesignModel.LookType, ByRef Cols As Integer, ByRef Alt As Integer, ByRef HIDE_OC As Double, ByRef Precision_Text As String, ByRef PrecV As String, ByRef PrecW As String, ByRef Before As String, ByRef After As String, ByRef Temp() As Object, ByRef Output() As PanelObjects.RulerType, ByRef HeightX As PanelObjects.HeType)

        Dim X As Integer

        Select Case Tabulate(0).GSDesign

            Case 1

                X = 0
                Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

            Case 2

                X = 0
                Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

            Case 3

                If Alt = 0 Then

                    X = 1
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                    X = 2
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)


                    X = 3
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                Else

                    X = 1
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                End If

            Case 4

                X = 0
                Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

            Case 5

                X = 0
                Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)


            Case 6

                If Alt = 0 Then

                    X = 1
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                    X = 2
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                    X = 3
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                Else

                    X = 1
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                End If

            Case 7

                X = 0

                Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

            Case 8

                X = 0
                Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

            Case 9

                If Alt = 0 Then

                    X = 1
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                    X = 2
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                    X = 3
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                Else

                    X = 1
                    Call WriteSpendingRows(X, Model, n1, Tabulate, Cols, Alt, HIDE_OC, Precision_Text, PrecV, PrecW, Before, After, Temp, Output, HeightX)

                End If

        End Select


    End Sub
End Module
