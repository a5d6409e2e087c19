' Writes a summary section for one iteration and stage of a multi-stage design into a report: a
' title, two header texts, a run of label and value rows, and then the report layout settings.
' Design-wide data such as the design kind, component names, skip counts and binding flags are
' read from the first element of the looks array. Stage-specific values are read from the element
' at the stage index. GSDesign decides which of the components BE, BH, BFE and BFH get rows, and
' boundaryMode decides whether component names or a fixed text pair are shown. Each row comes from
' its own call, in a fixed sequence.
Partial Module BoundaryReportModule

    ''' <summary>
    ''' Every argument is passed ByRef, but only rowCounter and one element of looks are assigned
    ''' here. The other arguments are only read. stage must be a valid index into looks and into
    ''' InfoMaxVal, and looks(0) must hold the design settings.
    ''' </summary>
    Private Sub WriteDesignSummary(ByRef iterationCount As Integer, ByRef iterationIndex As Integer, ByRef lowerBoundFlag As Integer, ByRef lowerBound As Double, ByRef firstCount As Integer, ByRef secondCount As Integer, ByRef upperBound As Double, ByRef resultValue As Double, ByRef stage As Integer, ByRef rowCounter As Integer, ByRef looks() As DesignModel.LookType, ByRef constantValue As Double, ByRef boundaryMode As Integer, ByRef constantFormat As String, ByRef sampleSizeFormat As String, ByRef rulers() As PanelObjects.RulerType, ByRef panelObjects() As PanelObjects.PanelObjType, ByRef report As PanelObjects.HeType)
        ' rowCounter is ByRef, so the caller sees it reset to zero after this call.
        rowCounter = 0
        ' Clears the first cumulative entry of LoSpentCum on the current stage's look. This change
        ' to the array element stays visible to the caller.
        looks(stage).BE.LoSpentCum(0) = 0.0
        ' A single iteration gets a plain title. Otherwise the index is appended to the title
        ' text, so iterationIndex 3 adds "3".
        If iterationCount = 1 Then
            'Unterueberschrift Iteration
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940645), 0, report)
        Else
            'Unterueberschrift Iteration
            ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1940682) + CStr(iterationIndex), 0, report)
        End If

        'Überschrift - 1. Zeile   Text
        'Überschrift - 2. Zeile noch einer
        Dim headerTexts() As String
        ' The two header texts are gathered first and then passed together in the next call.
        headerTexts = {StringTable.GetResourceString(124842), StringTable.GetResourceString(281129)}
        ArgumentBridge.InvokeLateCall(headerTexts(0), 0, headerTexts(1), 0, report)
        ' Passes the panel objects with an empty string. This happens before any label and value
        ' rows are added.
        ArgumentBridge.WriteComboEntry(panelObjects, report, "")
        'Kopfzeile  einfügen
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940743)), 0, (looks(0).NumStages.ToString), 0, report, "", 0)
        ' Adds one row for each component whose NumSkipped is above zero. Its value comes from a
        ' fixed panel object: BE uses 1058, BH 1059, BFE 1060 and BFH 1061. A GSDesign value
        ' outside 1 to 9 adds no row here.
        Select Case looks(0).GSDesign
            'BE
            Case 1
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935380)), 0, (panelObjects(1058).Values2(0)), 0, report, "", 0)
                End If
                'B-E(H)
            Case 2
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935380)), 0, (panelObjects(1058).Values2(0)), 0, report, "", 0)
                End If
                'BH-E
            Case 3
                ' When BH is part of the design, the BE row uses a different label from cases 1,
                ' 2, 4 and 5. The same applies to BFE beside BFH in cases 6 and 9.
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935431)), 0, (panelObjects(1058).Values2(0)), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935486)), 0, (panelObjects(1059).Values2(0)), 0, report, "", 0)
                End If
                'B-EF
            Case 4
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935380)), 0, (panelObjects(1058).Values2(0)), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935541)), 0, (panelObjects(1060).Values2(0)), 0, report, "", 0)
                End If
                'B-EF(H)
            Case 5
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935380)), 0, (panelObjects(1058).Values2(0)), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935541)), 0, (panelObjects(1060).Values2(0)), 0, report, "", 0)
                End If
                'BH-EF
            Case 6
                If looks(0).BE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935431)), 0, (panelObjects(1058).Values2(0)), 0, report, "", 0)
                End If
                If looks(0).BH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935486)), 0, (panelObjects(1059).Values2(0)), 0, report, "", 0)
                End If
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935592)), 0, (panelObjects(1060).Values2(0)), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935647)), 0, (panelObjects(1061).Values2(0)), 0, report, "", 0)
                End If
            ' Cases 7 to 9 carry no BE or BH component, so only BFE, and BFH in case 9, can add
            ' skip rows.
            Case 7
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935541)), 0, (panelObjects(1060).Values2(0)), 0, report, "", 0)
                End If
            Case 8
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935541)), 0, (panelObjects(1060).Values2(0)), 0, report, "", 0)
                End If
            Case 9
                If looks(0).BFE.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935592)), 0, (panelObjects(1060).Values2(0)), 0, report, "", 0)
                End If
                If looks(0).BFH.NumSkipped > 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935647)), 0, (panelObjects(1061).Values2(0)), 0, report, "", 0)
                End If

        End Select
        'Kopfzeile  einfügen
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940810)), 0, (stage.ToString), 0, report, "", 0)
        'Kopfzeile  einfügen
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935702)), 0, (looks(0).AltHypoStr), 0, report, "", 0)
        'Kopfzeile  einfügen
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1947970)), 0, (looks(0).NIM), 0, report, "", 0)
        ' With boundaryMode zero, each component in the design is named on its own row. Any other
        ' mode writes one fixed label and text pair instead.
        If boundaryMode = 0 Then
        Select Case looks(0).GSDesign
            'BE
            Case 1
                'Kopfzeile  einfügen
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935747)), 0, (looks(0).BE.Name), 0, report, "", 0)
            Case 2
                'Kopfzeile  einfügen
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935747)), 0, (looks(0).BE.Name), 0, report, "", 0)
            ' As with the skip rows, BE gets a different label when BH is present. BFE likewise
            ' gets one beside BFH in cases 6 and 9.
            Case 3
                'Kopfzeile  einfügen
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935794)), 0, (looks(0).BE.Name), 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935867)), 0, (looks(0).BH.Name), 0, report, "", 0)
           'B-EF
            Case 4
                'Kopfzeile  einfügen
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935747)), 0, (looks(0).BE.Name), 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935940)), 0, (looks(0).BFE.Name), 0, report, "", 0)
            Case 5
                'Kopfzeile  einfügen
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935747)), 0, (looks(0).BE.Name), 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935940)), 0, (looks(0).BFE.Name), 0, report, "", 0)
            ' Case 6 lists four names in this order: BE, BFE, BH, BFH.
            Case 6
                'Kopfzeile  einfügen
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935794)), 0, (looks(0).BE.Name), 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935985)), 0, (looks(0).BFE.Name), 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935867)), 0, (looks(0).BH.Name), 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1936056)), 0, (looks(0).BFH.Name), 0, report, "", 0)
            Case 7
                'Kopfzeile  einfügen
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935940)), 0, (looks(0).BFE.Name), 0, report, "", 0)
            Case 8
                'Kopfzeile  einfügen
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935940)), 0, (looks(0).BFE.Name), 0, report, "", 0)
            Case 9
                'Kopfzeile  einfügen
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1935985)), 0, (looks(0).BFE.Name), 0, report, "", 0)
                ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1936056)), 0, (looks(0).BFH.Name), 0, report, "", 0)
        End Select
        Else
            ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1936127)), 0, (StringTable.GetResourceString(1936172)), 0, report, "", 0)
        End If
        ' Adds binding rows for designs that include BFE. Cases 1 to 3 fall through and add
        ' nothing.
        Select Case looks(0).GSDesign

            'BE, BE-E
            Case 1
            Case 2
            Case 3
            Case 4, 7
                ' A Binding of zero selects one text, and any other value selects the second.
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940837)), 0, (StringTable.GetResourceString(270393)), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940837)), 0, (StringTable.GetResourceString(270408)), 0, report, "", 0)
                End If
            Case 5, 8
                If looks(0).BFE.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940837)), 0, (StringTable.GetResourceString(270393)), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940837)), 0, (StringTable.GetResourceString(270408)), 0, report, "", 0)
                End If
            Case 6, 9
                ' Equal bindings share one combined row. A 0 and 1 mix gets separate rows for BFE
                ' and BFH. For example, BFE 1 with BFH 0 shows the second text for BFE and the
                ' first for BFH. Any other pair, such as BFE 0 with BFH 2, falls to the Else
                ' branch and gives one row with the second text.
                If looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940837)), 0, (StringTable.GetResourceString(270393)), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 0 And looks(0).BFH.Binding = 1 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940876)), 0, (StringTable.GetResourceString(270393)), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940919)), 0, (StringTable.GetResourceString(270408)), 0, report, "", 0)
                ElseIf looks(0).BFE.Binding = 1 And looks(0).BFH.Binding = 0 Then
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940876)), 0, (StringTable.GetResourceString(270408)), 0, report, "", 0)
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940919)), 0, (StringTable.GetResourceString(270393)), 0, report, "", 0)
                Else
                    ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940837)), 0, (StringTable.GetResourceString(270408)), 0, report, "", 0)
                End If
        End Select
        'Kopfzeile  einfügen, Konst
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940962)), 0, (NumberFormatter.FormatValue(constantValue, constantFormat)), 0, report, "", 0)
        ' resultValue is passed without formatting. constantValue above goes through
        ' constantFormat first.
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1940987)), 0, (resultValue), 0, report, "", 0)
        'Kopfzeile  einfügen
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(941651)), 0, (looks(0).Mean1Design), 0, report, "", 0)
        ' Both means are taken from looks(0), so they are the same for every stage.
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(942570)), 0, (looks(0).Mean2Design), 0, report, "", 0)
        'Kopfzeile  einfügen
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1964998)), 0, (firstCount), 0, report, "", 0)
        ' The lower bound row after this only appears when lowerBoundFlag is exactly 1. The upper
        ' bound row is always written.
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1965053)), 0, (secondCount), 0, report, "", 0)
        'Linke Faehrlichkeitsschranke
        If lowerBoundFlag = 1 Then
            'Kopfzeile  einfügen
            ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1941305)), 0, (lowerBound), 0, report, "", 0)
        End If
        'Rechte Faehrlichkeitsschranke
        'Kopfzeile  einfügen
        ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1941330)), 0, (upperBound), 0, report, "", 0)
        ' At the last stage, two sample size rows are written. The first reads InfoMaxVal from
        ' looks(0) and the second from the stage's own look. For example, with three stages, stage
        ' 3 writes both rows and stage 2 writes only the stage look's value. Both use
        ' sampleSizeFormat.
        If stage = looks(0).NumStages Then
            'Kopfzeile  einfügen
            ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1941379)), 0, (NumberFormatter.FormatValue(looks(0).InfoMaxVal(stage), sampleSizeFormat)), 0, report, "", 0)
            'Kopfzeile  einfügen
            ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1941436)), 0, (NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), sampleSizeFormat)), 0, report, "", 0)
        Else
            'Kopfzeile  einfügen
            ArgumentBridge.AppendNumberedValues((StringTable.GetResourceString(1941497)), 0, (NumberFormatter.FormatValue(looks(stage).InfoMaxVal(stage), sampleSizeFormat)), 0, report, "", 0)
        End If
        ' This flag is set before the settings call below, so it is in place when the layout is
        ' applied.
        report.AutoReport.VariableDecimalsWithinColumns = True
        ' Runs last, after every row has been added, with left layout and a fixed list of spacing
        ' arguments. Rows added after this call are not covered by these settings.
        ArgumentBridge.ApplyReportSettings(report, MatrixPrinter.ReportLayout.Left, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.Double, 1, 0.25F, 0.5F, 1, 0.5F, 0.5F, 0.5F, 0.5F, 0.25F, 0.25F, 0.25F, 0.5F, 0.5F)

    End Sub

End Module
