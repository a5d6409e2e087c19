' Writes one look's design summary into report as a sequence of ArgumentBridge rows. The rows
' cover a title chosen by UserType, the stage count, skipped-look notes, the look index, boundary
' names, binding notes, a block of numeric settings and information rows, and layout settings are
' applied last. Which boundaries are read (BE, BH, BFE, BFH) depends on looks(0).GSDesign, and all
' of them are read from looks(0). Only the cleared cumulative entry and InfoMaxVal use
' looks(lookIndex). Rows appear in the order the calls run, so moving a block moves its rows in
' the report.
Option Explicit On
Option Strict Off

Partial Module BoundaryReport2
    ''' <summary>
    ''' looks(0) holds the design-wide settings and looks(lookIndex) the values for the look at lookIndex, so looks
    ''' needs at least lookIndex + 1 entries. panel must reach index 1061 for designs 6 and 9.
    ''' NumReported and looks(lookIndex) are changed for the caller.
    ''' </summary>
    Private Sub WriteDesignReport(ByRef UserType As Integer, ByRef ResultType As Integer, ByRef PWEType As Integer, ByRef Power As Double, ByRef N As Integer, ByRef MaxNSS As Integer, ByRef Alpha As Double, ByRef Power1 As Double, ByRef lookIndex As Integer, ByRef NumReported As Integer, ByRef looks() As LookType, ByRef TotalExcludedPerCent As Double, ByRef WriteCount As Integer, ByRef SampSizeFormatStr As String, ByRef infoFormat As String, ByRef rulers() As RulerType, ByRef panel() As PanelObjType, ByRef report As HeType)
        ' NumReported is set to zero here and not changed again in this method, so the caller sees
        ' zero after the call.
        NumReported = 0
        ' This writes into the caller's looks(lookIndex), not a local copy, so the cleared first
        ' cumulative entry is still set after the call returns.
        looks(lookIndex).BE.LoSpentCum(0) = 0
        ' UserType 1 gets a fixed title. Any other UserType gets a different title with
        ' ResultType's digits appended, so ResultType 3 adds "3".
        If UserType = 1 Then
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) & ResultType.ToString(), 0, report)
        End If
        ' Both strings are fetched together and passed to InvokeLateCall with zero between them.
        ' Neither string is used again.
        Dim S1() As String = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ArgumentBridge.InvokeLateCall(S1(0), 0, S1(1), 0, report)
        ' WriteComboEntry gets the whole panel array and an empty string, and it runs before any
        ' numbered rows are appended.
        ArgumentBridge.WriteComboEntry(panel, report, "")
        ' The NumStages written here is the same value compared with lookIndex further down to
        ' choose which information rows appear.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940743), 0, looks(0).NumStages.ToString(), 0, report, "", 0)


        ' A boundary gets a row only when its NumSkipped is above zero. The value always comes
        ' from Values2(0) of a fixed panel entry: 1058 for BE, 1059 for BH, 1060 for BFE and 1061
        ' for BFH. Designs 3 and 6 label BE differently from designs 1, 2, 4 and 5, and designs 6
        ' and 9 label BFE differently from designs 4, 5, 7 and 8. A GSDesign outside 1 to 9 writes
        ' nothing here.
        Select Case looks(0).GSDesign

            Case 1
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, "", 0)
                End If

            Case 2
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, "", 0)
                End If

            Case 3
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panel(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panel(1059).Values2(0), 0, report, "", 0)
                End If

            Case 4
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, "", 0)
                End If

            Case 5
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935380), 0, panel(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, "", 0)
                End If

            ' Design 6 is the only design that checks all four boundaries, in the order BE, BH,
            ' BFE, BFH.
            Case 6
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935431), 0, panel(1058).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935486), 0, panel(1059).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panel(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panel(1061).Values2(0), 0, report, "", 0)
                End If

            Case 7
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, "", 0)
                End If

            Case 8
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935541), 0, panel(1060).Values2(0), 0, report, "", 0)
                End If

            Case 9
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935592), 0, panel(1060).Values2(0), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935647), 0, panel(1061).Values2(0), 0, report, "", 0)
                End If
        End Select

        ' lookIndex, the look being reported, is written alongside the total stage count written above.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940810), 0, lookIndex.ToString(), 0, report, "", 0)
        ' AltHypoStr is taken from looks(0), so it is the same for every lookIndex.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935702), 0, looks(0).AltHypoStr, 0, report, "", 0)

        ' When WriteCount is 0, the name of each boundary the design uses is written without
        ' checking NumSkipped. Any other WriteCount replaces all names with one fixed label and
        ' value pair. Names use the same label split as the skipped rows, so design 3 shares its
        ' BE and BH labels with design 6.
        If WriteCount = 0 Then
            Select Case looks(0).GSDesign

                Case 1
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)

                Case 2
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)

                Case 3
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)

                Case 4
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)

                Case 5
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935747), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)

                ' Design 6 writes names in the order BE, BFE, BH, BFH. This differs from the
                ' skipped-look rows above, which go BE, BH, BFE, BFH.
                Case 6
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935794), 0, looks(0).BE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935867), 0, looks(0).BH.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)

                Case 7
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)

                Case 8
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935940), 0, looks(0).BFE.Name, 0, report, "", 0)

                Case 9
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1935985), 0, looks(0).BFE.Name, 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936056), 0, looks(0).BFH.Name, 0, report, "", 0)
            End Select
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1936127), 0, StringTable.GetResourceString(1936172), 0, report, "", 0)
        End If

        ' Designs 1 to 3 write no binding row. Designs 4, 5, 7 and 8 read only BFE.Binding: 0
        ' gives one value string, and any other value gives the other string under the same label.
        Select Case looks(0).GSDesign
            Case 1, 2, 3
            Case 4, 7
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If

            Case 5, 8
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If

            ' When BFE and BFH are both 0, one combined row is written with the first value
            ' string. A mixed 0/1 pair gives two rows under separate labels, and each row takes
            ' the string matching its own flag. For example, BFE 0 and BFH 1 puts the first string
            ' on the BFE row and the second string on the BFH row. Every other pair, including 1/1
            ' or values other than 0 and 1, gives one combined row with the second string.
            Case 6
                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If


            ' Design 9 follows the same four-way split on BFE and BFH as design 6.
            Case 9
                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940876), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940919), 0, StringTable.GetResourceString(270393), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940837), 0, StringTable.GetResourceString(270408), 0, report, "", 0)
                End If

        End Select

        ' summary table


        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940962), 0, ValueFormatter.FormatValue(TotalExcludedPerCent, SampSizeFormatStr), 0, report, "", 0)
        ' Power1, the means, standard deviations and sizes are passed unformatted. The excluded
        ' percentage above uses SampSizeFormatStr, and the information rows use infoFormat.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1940987), 0, Power1, 0, report, "", 0)
        ' Both means come from looks(0), so they do not change with lookIndex.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921232), 0, looks(0).Mean1Design, 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1075122), 0, looks(0).Mean2Design, 0, report, "", 0)
        ' Only the first element of Sig1K and Sig2K is reported, whatever the look at lookIndex.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(317409), 0, looks(0).Sig1K(0), 0, report, "", 0)
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(921212), 0, looks(0).Sig2K(0), 0, report, "", 0)
        ' N and MaxNSS are each passed as raw integers, with N written first.
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1964998), 0, N, 0, report, "", 0)

        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1965053), 0, MaxNSS, 0, report, "", 0)

        ' Power gets a row only when PWEType is 1. The Alpha row after it is written every time.
        If PWEType = 1 Then
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941305), 0, Power, 0, report, "", 0)
        End If
        ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941330), 0, Alpha, 0, report, "", 0)

        ' Only at the final look (lookIndex = NumStages) are two information rows written, one from
        ' looks(0) and one from looks(lookIndex), both at index lookIndex. Earlier looks get a single row from
        ' looks(lookIndex). InfoMaxVal must therefore have at least lookIndex + 1 entries.
        If lookIndex = looks(0).NumStages Then
            ' With NumStages 3 and lookIndex 3, the rows read looks(0).InfoMaxVal(3) and then
            ' looks(3).InfoMaxVal(3). With lookIndex 2, only looks(2).InfoMaxVal(2) is written,
            ' under a third label. A lookIndex above NumStages also takes the single-row branch.
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941379), 0, ValueFormatter.FormatValue(looks(0).InfoMaxVal(lookIndex), infoFormat), 0, report, "", 0)
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941436), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, "", 0)
        Else
            ArgumentBridge.AppendNumberedValues(StringTable.GetResourceString(1941497), 0, ValueFormatter.FormatValue(looks(lookIndex).InfoMaxVal(lookIndex), infoFormat), 0, report, "", 0)
        End If


        ' This flag is set after every row has been appended and before ApplyReportSettings runs.
        report.AutoReport.VariableDecimalsWithinColumns = True

        ' This is the last call. It passes left layout, double precision and a fixed series of
        ' float settings, together with empty strings for both text arguments.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1.0F, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
