' Copies stored panel-object values into a PanelFrm's indexed textboxes, comboboxes, checkboxes
' and radio buttons, and rewrites the text held in those values. PopulateControls walks the object
' array by type code with GDisableOnInput raised, may load the input spreadsheet, then validates
' fields and disables every tab but the active one. InvertRangeText complements proportion lists,
' while StripNumericMarkers, JoinSplitParts and RenumberPanelReferences turn marker or subscript
' tokens into Globals.SubscriptChar. GetColorForCode maps codes to colours, and ApplyTrialDefault
' acts on the TrialDisable flag that UpdateTrialDisable sets for alpha and confidence-level
' fields.
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports Pass2023
Imports Pass2023.Enums

Partial Module PanelBuilder

    '*************************************************************************
    '*            FILLS CONTROLS WITH VALUES IN PROCEDURE STRUCTURE
    '*************************************************************************
    Sub PopulateControls(ByRef b() As PanelObjects.PanelObjType,
                         ByRef ngroup As Integer,
                         ByRef pnl As PanelFrm)

        ' Objects are 1-based: b(i) feeds Textbox1, Combobox1, Checkbox1 or RadioButton1 at the
        ' same index i, so the arrays and control collections must stay aligned.
        Dim idx As Integer

        With pnl

            ' GDisableOnInput stays True for the whole fill and is cleared at the very end.
            .GDisableOnInput = True

            ' Every tab panel is enabled before filling; the loop near the end disables all but
            ' the active tab again.
            For idx = 1 To .NumTabs
                .LayoutPanel1.Item(idx).Enabled = True
            Next

            For i = 1 To ngroup

                ' On Error Resume Next stays in force for the rest of the procedure, so a failed
                ' assignment, an absent control or a bad conversion is skipped silently and the
                ' loop carries on, as do the spreadsheet and validation steps.
                On Error Resume Next

                Select Case b(i).Type
                    Case 0, 30
                        .Textbox1.Item(i).Text = b(i).Values2(0)
                    Case 1, 40, 42, 70 'Dropdown list
                        .Combobox1.Item(i).SelectedIndex = b(i).Values2(0)
                    Case 2 'True/False
                        .Checkbox1.Item(i).Checked = b(i).Values2(0)
                        ' Outside a reset, a box that ends up unchecked is toggled on and back
                        ' off, so CheckedChanged, which fires only on a real change, runs for it
                        ' twice even though its stored value was already False.
                        If pnl.GInReset = False Then
                            If .Checkbox1.Item(i).Checked = False Then
                                .Checkbox1.Item(i).Checked = True
                                .Checkbox1.Item(i).Checked = False
                            End If
                        End If
                    Case 3, 8, 9, 10, 11, 12, 32, 43, 44, 45, 80, 83 ' Numbers
                        .Textbox1.Item(i).Text = b(i).Values2(0)
                    Case 33
                        .Textbox1.Item(i).Text = b(i).Values2(0)
                    Case 4, 41, 81, 82
                        ' An empty stored value leaves the combobox text empty; anything else is
                        ' written as text rather than picked by index.
                        If Len(b(i).Values2(0)) = 0 Then
                            .Combobox1.Item(i).Text = StringTable.GetResourceString(71756)
                            .Combobox1.Item(i).Text = ""
                        Else
                            .Combobox1.Item(i).Text = b(i).Values2(0)
                        End If
                    Case 5, 13, 31, 49
                        .Textbox1.Item(i).Text = b(i).Values2(0)
                    ' These type codes are matched so that they set no control.
                    Case 6
                    Case 36, 37, 72
                    Case 7
                        .Textbox1.Item(i).Text = b(i).Values2(0)
                    Case 14, 21
                        .Checkbox1.Item(i).Checked = b(i).Values2(0)
                    Case 15
                        .Textbox1.Item(i).Text = b(i).Values2(0)
                    Case 16
                    Case 18, 19, 23, 35
                    Case 20
                    Case 34
                    Case 38
                        .Checkbox1.Item(i).Checked = b(i).Values2(0)
                    Case 25
                        ' A stored 0 unchecks the radio button and any other value checks it, so 2
                        ' or -1 both count as checked.
                        Select Case b(i).Values2(0)
                            Case 0
                                .RadioButton1.Item(i).Checked = False
                            Case Else
                                .RadioButton1.Item(i).Checked = True
                        End Select
                    Case 39
                        NumberParser.ShowPanelObjType39(i, b(i), pnl)
                    Case 48
                        ' Type 48 only raises GNotOKInput; the spreadsheet step below reads that
                        ' flag after the whole array is done.
                        .GNotOKInput = True
                End Select

            Next

            ' The spreadsheet is loaded only when the form is resetting or Globals.Flags is
            ' enabled, and some object flagged GNotOKInput.
            If (.GInReset Or Globals.Flags.IsEnabled) And .GNotOKInput Then
                ' The input spreadsheet form is created once per panel and reused on later calls.
                If .SpreadsheetFormOnInput Is Nothing Then
                    .SpreadsheetFormOnInput = New SpreadsheetFrm(SpreadsheetDataType.Input, pnl.ProcIdNum)
                End If

                .SpreadsheetFormOnInput.SetExtScale(True)
                ' Variable names come from the object at RTable1ColumnObjTypeIndex, so that index
                ' must point into b.
                .SpreadsheetFormOnInput.ExpVariableNamesValue = FormatSettings.ParseData(b(.RTable1ColumnObjTypeIndex).Values2(0))
                .SpreadsheetFormOnInput.SetSpreadsheet()
            End If

            ' Validation runs only after every control holds its value, so cross-field checks see
            ' the complete panel.
            ValidateSectionFields(FieldScope.AllFields, pnl.ProcIdNum)

            For idx = 1 To .NumTabs
                If idx <> .ActiveTabIndex Then
                    .LayoutPanel1.Item(idx).Enabled = False
                End If
            Next

            .GDisableOnInput = False


        End With


    End Sub



    '------------------------------------------
    Sub ParseRoundedPair(ByRef ss As String,
                         ByRef rs As Integer, ByRef rf As Integer)

        Dim n As Integer
        Dim parsed_string() As String

        ' ParseString returns a count and fills parsed_string from index 1, so a single piece
        ' falls to the first branch and two or more use pieces 1 and 2.
        n = SeriesSpecParser.ParseString(ss, parsed_string)

        If n = 1 Then

            ' With one piece the whole string is the first value and the second is 0; "3" gives rs
            ' = 3, rf = 0. CInt rounds the parsed number.
            rs = CInt(MathHelper.ToNumber(ss))
            rf = 0

        Else

            rs = CInt(MathHelper.ToNumber(parsed_string(1)))
            rf = CInt(MathHelper.ToNumber(parsed_string(2)))

        End If

    End Sub


    Sub InvertRangeText(ByRef ss As String)

        Dim i As Integer
        Dim r1 As Integer
        Dim r2 As Integer
        Dim r3 As Integer
        Dim r1f As Double
        Dim r2f As Integer
        Dim s1 As Double
        Dim s2 As Integer
        Dim j As Integer
        Dim n As Integer
        Dim s() As Double
        Dim parsed_string() As String

        Dim s1s As String

        ' Token searches work on a trimmed upper-case copy; ss itself is only overwritten on
        ' success.
        s1s = Trim(UCase(ss))

        If Len(s1s) = 0 Then
            Exit Sub
        End If

        r1 = InStr(s1s, StringTable.GetResourceString(172968), CompareMethod.Binary)
        r2 = InStr(s1s, StringTable.GetResourceString(172963), CompareMethod.Binary)

        ' CInt(True) is -1, so Abs turns each search result into a 0 or 1 flag.
        r1 = Abs(CInt(r1 > 0))
        r2 = Abs(CInt(r2 > 0))

        ' Exactly one of the two tokens means the text is left as it is.
        If (r1 + r2) = 1 Then
            Exit Sub
        End If


        If (r1 + r2) = 2 Then

            n = SeriesSpecParser.ParseString(s1s, parsed_string)

            ' The two-token form must split into five pieces with the tokens in pieces 2 and 4;
            ' any other layout leaves ss unchanged.
            If n <> 5 Then
                Exit Sub
            End If

            If (Trim(parsed_string(2)) = StringTable.GetResourceString(172963)) And
                (Trim(parsed_string(4)) = StringTable.GetResourceString(172968)) Then

                'Check first ratio.
                MathHelper.ParseProportion(parsed_string(1), r1f, r2f)
                MathHelper.ParseProportion(parsed_string(3), s1, s2)

                ' The second outputs of ParseProportion must all be zero for the rewrite to go on.
                If (r2f + s2 + r3) > 0 Then
                    Exit Sub
                End If

                ' Both proportions must lie strictly between 0 and 1.
                If (0 >= r1f) Or (r1f >= 1) Then
                    Exit Sub
                End If

                If (0 >= s1) Or (s1 >= 1) Then
                    Exit Sub
                End If

                ' The pieces are complemented and swapped: with 0.2 in piece 1 and 0.7 in piece 3,
                ' the result starts with 0.3 and then 0.8, followed by piece 5.
                parsed_string(1) = CStr(1 - s1)
                parsed_string(3) = CStr(1 - r1f)


                ss = parsed_string(1) & StringTable.GetResourceString(311988) &
                       parsed_string(3) &
                       StringTable.GetResourceString(311997) & parsed_string(5)

                Exit Sub

            End If

        Else

            '---------------------
            'Try general list
            '-----------------------
            n = SeriesSpecParser.ParseSlashString(s1s, parsed_string)
            ' With neither token present, the text is treated as a slash-separated list of
            ' proportions.
            If n < 1 Then
                Exit Sub
            End If

            ReDim s(n)

            For j = 1 To n
                ' If ParseProportion reports 1 in i for any item, the routine stops and ss is
                ' untouched.
                MathHelper.ParseProportion(parsed_string(j), s(j), i)
                If i = 1 Then
                    Exit Sub
                End If
            Next

            ss = ""
            ' Items are written back in reverse order as complements; 0.25 then 0.5 become 0.5
            ' then 0.75, each followed by the separator, with the trailing one trimmed.
            For j = n To 1 Step -1
                ss = ss & CStr(1.0 - s(j)) & StringTable.GetResourceString(71756)
            Next

            ss = Trim(ss)

        End If


    End Sub


    '--------------------
    Function StripNumericMarkers(ByVal s As String) As String


        ' Work is done only when the marker string occurs and Globals.SubscriptChar is not that
        ' same marker.
        If InStr(s, StringTable.GetResourceString(87409), CompareMethod.Binary) > 0 Then
            If Not (Globals.SubscriptChar = StringTable.GetResourceString(87409)) Then
                Try

                    Dim ns As String
                    Dim pstr As String

                    Dim ok As Boolean
                    Dim k, j As Integer
                    Dim Str1, Str2 As String

                    pstr = StringTable.GetResourceString(312006)

                    ' Each pass takes the first remaining marker and replaces just that one with
                    ' one of two interim strings, so the loop ends once no marker remains.
                    Do

                        k = InStr(s, StringTable.GetResourceString(87409), CompareMethod.Binary)

                        If k > 0 Then
                            ok = True
                            Str1 = ""

                            If k < Len(s) Then
                                ' Text after the marker is gathered up to the 71756 string or any
                                ' character in pstr; it must be numeric, and an empty run fails
                                ' IsNumeric.
                                For j = k + 1 To Len(s)
                                    ns = Mid(s, j, 1)
                                    If (ns = StringTable.GetResourceString(71756)) Or (InStr(pstr, ns, CompareMethod.Binary) > 0) Then
                                        Exit For
                                    Else
                                        Str1 = Str1 & ns
                                    End If

                                Next
                            End If

                            If Not IsNumeric(Str1) Then
                                ok = False
                            End If

                            Str2 = ""
                            If k > 0 Then
                                ' Text before the marker is gathered backwards to the same stops;
                                ' it may be empty, but if present it must be numeric too.
                                For j = k - 1 To 1 Step -1
                                    ns = Mid(s, j, 1)
                                    If (ns = StringTable.GetResourceString(71756)) Or (InStr(pstr, ns, CompareMethod.Binary) > 0) Then
                                        Exit For
                                    Else
                                        Str2 = ns & Str2
                                    End If
                                Next
                            End If


                            If Len(Str2) > 0 Then
                                If Not IsNumeric(Str2) Then
                                    ok = False
                                End If
                            End If

                            ' A marker between numbers, as in 2, marker, 5, gets the first interim
                            ' string and every other one gets the second.
                            If ok Then
                                s = Replace(s, StringTable.GetResourceString(87409), StringTable.GetResourceString(168140), 1, 1, CompareMethod.Binary)
                            Else
                                s = Replace(s, StringTable.GetResourceString(87409), StringTable.GetResourceString(172973), 1, 1, CompareMethod.Binary)
                            End If

                        End If

                    Loop Until k = 0

                    ' The interim strings are resolved at the end: the numeric case becomes
                    ' SubscriptChar and the other case becomes the marker again.
                    s = Replace(s, StringTable.GetResourceString(168140), Globals.SubscriptChar, 1, -1, CompareMethod.Binary)
                    s = Replace(s, StringTable.GetResourceString(172973), StringTable.GetResourceString(87409), 1, -1, CompareMethod.Binary)

                Catch e As Exception

                    ' On any exception all markers are turned into SubscriptChar without the
                    ' numeric check.
                    s = Replace(s, StringTable.GetResourceString(87409), Globals.SubscriptChar, 1, -1, CompareMethod.Binary)

                End Try

            End If

        End If


        Return s

    End Function


    Sub JoinSplitParts(ByRef s As String)

        Dim ParsedString(0) As String
        Dim n As Integer

        ' The parts come back 1-based; each is cleaned and rejoined with the same delimiter, with
        ' none after the last part. A count of 0 leaves s empty.
        n = SeriesSpecParser.ParseDelimited(s, StringTable.GetResourceString(86663), ParsedString)

        s = ""

        For i = 1 To n
            ParsedString(i) = StripNumericMarkers(ParsedString(i))
            s = s & ParsedString(i) & If(i >= n, "", StringTable.GetResourceString(86663))
        Next

    End Sub


    '--------------------------
    Sub RenumberPanelReferences(ByVal ND As Integer,
                                ByRef b() As PanelObjects.PanelObjType)
        '---------------------------------------------------


        Dim j As Integer
        Dim idx As Integer
        Dim Str1 As String
        Dim jstr As String
        Dim k As Integer

        ' b(0) is a header object: Values2(3) holds a name and Values2(2) holds the subscript
        ' token searched for in objects 1 to ND.
        Dim xname As String = b(0).Values2(3)
        Dim SubscriptStr As String = b(0).Values2(2)

        For idx = 1 To ND

            Select Case b(idx).Type

                Case 46, 47, 48, 50, 61, 74
                    ' For these types each value slot from 0 to NumDimensions has the token plus a
                    ' digit 0-9 replaced by SubscriptChar plus the same digit; the digit loop
                    ' stops once no token remains.
                    For j = 0 To b(idx).NumDimensions

                        If InStr(b(idx).Values2(j), SubscriptStr) > 0 Then
                            For k = 0 To 9
                                jstr = SubscriptStr & k
                                Str1 = Globals.SubscriptChar & k
                                b(idx).Values2(j) = Replace(b(idx).Values2(j), jstr, Str1, 1, -1,
                                        CompareMethod.Binary)

                                If InStr(b(idx).Values2(j), SubscriptStr) = 0 Then
                                    Exit For
                                End If
                            Next
                        End If

                    Next
                ' Type 60 gets the same digit replacement as the group above.
                Case 60

                    For j = 0 To b(idx).NumDimensions

                        If InStr(b(idx).Values2(j), SubscriptStr) > 0 Then
                            For k = 0 To 9
                                jstr = SubscriptStr & k
                                Str1 = Globals.SubscriptChar & k
                                b(idx).Values2(j) = Replace(b(idx).Values2(j), jstr, Str1, 1, -1,
                                        CompareMethod.Binary)

                                If InStr(b(idx).Values2(j), SubscriptStr) = 0 Then
                                    Exit For
                                End If
                            Next
                        End If

                    Next

                Case Else

                    For j = 0 To b(idx).NumDimensions

                        ' Other types are rewritten only in slots holding a String.
                        If VarType(b(idx).Values2(j)) = VariantType.String Then
                            If InStr(b(idx).Values2(j), SubscriptStr) > 0 Then
                                ' The header name is first turned into the 312031 interim string,
                                ' digit replacement follows, and the interim string then becomes
                                ' ConfigValues.Separator, so the name ends up as the separator,
                                ' but only in slots that contain the token.
                                b(idx).Values2(j) = Replace(b(idx).Values2(j), xname, StringTable.GetResourceString(312031), 1, -1,
                                    CompareMethod.Binary)
                                For k = 0 To 9
                                    jstr = SubscriptStr & k
                                    Str1 = Globals.SubscriptChar & k
                                    b(idx).Values2(j) = Replace(b(idx).Values2(j), jstr, Str1, 1, -1,
                                    CompareMethod.Binary)
                                    If InStr(b(idx).Values2(j), SubscriptStr) = 0 Then
                                        Exit For
                                    End If
                                Next

                                b(idx).Values2(j) = Replace(b(idx).Values2(j), StringTable.GetResourceString(312031), ConfigValues.Separator, 1, -1,
                                        CompareMethod.Binary)

                            End If

                        End If

                    Next

            End Select

        Next
    End Sub

    '-------------------------------


    Function GetColorForCode(ByVal ptype As Integer) As System.Drawing.Color

        ' Codes with no case, including 0, give black. Most colours are shared by a 1xx code and
        ' its 2xx partner; 108 and 115 stand alone, and 215 and 216 have their own.
        Dim x As Color = Color.Black

        Select Case ptype
            Case 101, 201
                x = Color.Brown
            Case 108
                x = Color.LightBlue
            Case 109, 209
                x = Color.Blue
            Case 110, 210
                x = Color.Green
            Case 111, 211
                x = Color.Purple
            Case 112, 212
                x = Color.Red
            Case 113, 213
                x = Color.Orange
            Case 114, 214
                x = Color.LightGray
            Case 117, 217
                x = Color.DarkGreen
            Case 118, 218
                x = Color.Gray
            Case 115
                x = Color.DarkRed
            Case 215
                x = Color.FromArgb(38, 89, 158)
            Case 216
                x = Color.DarkRed

        End Select

        Return x

    End Function

    '-----------------------------------------
    Sub ApplyTrialDefault(
        ByRef po As PanelObjects.PanelObjType,
        ByVal p As ProcId
    )
        '-----------------------------------------

        If Globals.Flags.IsEnabled Then Exit Sub

        ' Only objects flagged by UpdateTrialDisable get trial defaults, and never while
        ' Globals.Flags is enabled.
        If po.TrialDisable Then

            With po

                Select Case .RangeType

                    Case _RangeType.Alpha, _RangeType.Alpha_LTE1

                        ' Williams test is the one case where GAlpha is fixed at 0.005 instead of
                        ' copied from the value just written.
                        If p = ProcId.P185_WilliamsTest Then
                            .Values2(0) = AlphaDefaults.Trial.WilliamsAlpha
                            Globals.GAlpha = 0.005
                        ElseIf p = ProcId.P157_MultComp Then
                            .Values2(0) = 0.075
                            Globals.GAlpha = po.Values2(0)
                        Else
                            .Values2(0) = 0.15
                            Globals.GAlpha = po.Values2(0)
                        End If

                    Case _RangeType.CL
                        .Values2(0) = 0.85
                        Globals.GAlpha = po.Values2(0)
                    ' This range type is on a 0-100 scale, so 85 matches the 0.85 used for CL.
                    Case _RangeType.CL_GT0_LT100_Large
                        .Values2(0) = 85.0
                        Globals.GAlpha = po.Values2(0)

                End Select

                ' GOldRange is recorded for every flagged object, even if its range type matched
                ' no case above.
                Globals.GOldRange = po.RangeType

            End With

        End If

    End Sub


    '-----------------------------------------
    Sub UpdateTrialDisable(
        ByRef po As PanelObjects.PanelObjType,
        ByVal p As ProcId
    )
        '-----------------------------------------
        Select Case KeyValidator.GetEdition(p)

            ' Only the Limited edition flags objects, and only the four alpha and confidence-level
            ' range types that ApplyTrialDefault handles; Full and Unlicensed clear the flag, and
            ' any other edition value leaves it as it was.
            Case KeyValidator.Edition.Full
                po.TrialDisable = False

            Case KeyValidator.Edition.Limited
                Select Case po.RangeType
                    Case _RangeType.Alpha, _RangeType.Alpha_LTE1, _RangeType.CL, _RangeType.CL_GT0_LT100_Large
                        po.TrialDisable = True
                    Case Else
                        po.TrialDisable = False
                End Select

            Case KeyValidator.Edition.Unlicensed
                po.TrialDisable = False

        End Select

    End Sub

End Module
