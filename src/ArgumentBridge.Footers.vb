' Collects footer text into four separate footer groups on a report's AutoReport record and
' forwards a set of colored pieces elsewhere. Each group has its own counter, a 1-based array
' sized through DropoutTables.EnsureVectorSize, and a single wrap-indent field, and the four Add
' routines are the only code here that writes them. Plain Write overloads join one to five pieces
' with resource string 102516 between neighbours and pass the result to the matching Add routine.
' Width-taking overloads first run each piece through FormatValue with its own width, then call
' the plain overload with the same piece count. WriteColorFooters builds eleven strings, each
' wrapping a color's name in resource text before the caller's text, and hands them with their
' widths to InvokeLateBound.
Partial Module ArgumentBridge

    Sub WriteColorFooters(ByVal text1 As Object, ByVal width1 As Integer, ByVal color1 As Color,
              ByVal text2 As Object, ByVal width2 As Integer, ByVal color2 As Color,
              ByVal text3 As Object, ByVal width3 As Integer, ByVal color3 As Color,
              ByVal text4 As Object, ByVal width4 As Integer, ByVal color4 As Color,
              ByVal text5 As Object, ByVal width5 As Integer, ByVal color5 As Color,
              ByVal text6 As Object, ByVal width6 As Integer, ByVal color6 As Color,
              ByVal text7 As Object, ByVal width7 As Integer, ByVal color7 As Color,
              ByVal text8 As Object, ByVal width8 As Integer, ByVal color8 As Color,
              ByVal text9 As Object, ByVal width9 As Integer, ByVal color9 As Color,
              ByVal text10 As Object, ByVal width10 As Integer, ByVal color10 As Color,
              ByVal text11 As Object, ByVal width11 As Integer, ByVal color11 As Color,
              ByRef report As PanelObjects.HeType)
        ' Declared with upper bound 11 so that indices 1 to 11 match the parameter numbers; slot 0
        ' is left unset and is not passed on below.
        Dim parts(11) As Object
        ' Each entry is resource 308411, then the color's Name, then resource 117107, then the
        ' caller's text. Color.Red gives "Red", while an unnamed color gives its hex ARGB text.
        ' The & operator turns a Nothing text into an empty string, so the entry still carries the
        ' color prefix.
        parts(1) = StringTable.GetResourceString(308411) & color1.Name & StringTable.GetResourceString(117107) & text1
        parts(2) = StringTable.GetResourceString(308411) & color2.Name & StringTable.GetResourceString(117107) & text2
        parts(3) = StringTable.GetResourceString(308411) & color3.Name & StringTable.GetResourceString(117107) & text3
        parts(4) = StringTable.GetResourceString(308411) & color4.Name & StringTable.GetResourceString(117107) & text4
        parts(5) = StringTable.GetResourceString(308411) & color5.Name & StringTable.GetResourceString(117107) & text5
        parts(6) = StringTable.GetResourceString(308411) & color6.Name & StringTable.GetResourceString(117107) & text6
        parts(7) = StringTable.GetResourceString(308411) & color7.Name & StringTable.GetResourceString(117107) & text7
        parts(8) = StringTable.GetResourceString(308411) & color8.Name & StringTable.GetResourceString(117107) & text8
        parts(9) = StringTable.GetResourceString(308411) & color9.Name & StringTable.GetResourceString(117107) & text9
        parts(10) = StringTable.GetResourceString(308411) & color10.Name & StringTable.GetResourceString(117107) & text10
        parts(11) = StringTable.GetResourceString(308411) & color11.Name & StringTable.GetResourceString(117107) & text11
        ' The eleven built strings are passed interleaved with their widths in order 1 to 11,
        ' followed by the report by reference, an empty string and 0. Each width is paired with
        ' the prefixed string, not with the bare text.
        Call InvokeLateBound(parts(1), width1, parts(2), width2, parts(3), width3, parts(4), width4, parts(5), width5, parts(6), width6, parts(7), width7, parts(8), width8, parts(9), width9, parts(10), width10, parts(11), width11, report, "", 0)
    End Sub
    ''' <summary>
    ''' Appends one entry to the first footer group. The count is raised before the array is sized
    ''' and written, so after each call the count equals the index just filled. With a count
    ''' starting at 0, the first footer lands at index 1.
    ''' </summary>
    Sub AddFirstFooter(ByVal text As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        report.AutoReport.NumFooters1 += 1                                                           'add a footer 
        ' EnsureVectorSize receives the new count, so the array is prepared for that index before
        ' the store on the next line. Without this step, the store would throw
        ' IndexOutOfRangeException once the count passed the array's upper bound.
        DropoutTables.EnsureVectorSize(report.AutoReport.NumFooters1, report.AutoReport.Footers1, 5)      ' add an entry to the array
        report.AutoReport.Footers1(report.AutoReport.NumFooters1) = text
        ' Each group has only one indent field, so every call overwrites it. The group ends up
        ' with the indent passed alongside the most recently added footer, and an omitted indent
        ' resets it to 0.
        report.AutoReport.Footer1WrapIndent = indent                                  ' indent nn spaces for wrapped text
    End Sub
    ''' <summary>
    ''' Same steps as AddFirstFooter, applied to the second group's own count, array and indent
    ''' fields.
    ''' </summary>
    Sub AddSecondFooter(ByVal text As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        report.AutoReport.NumFooters2 += 1                                                           'add a footer 
        DropoutTables.EnsureVectorSize(report.AutoReport.NumFooters2, report.AutoReport.Footers2, 5)      ' add an entry to the array
        report.AutoReport.Footers2(report.AutoReport.NumFooters2) = text
        report.AutoReport.Footer2WrapIndent = indent                                  ' indent nn spaces for wrapped text
    End Sub
    ''' <summary>
    ''' Same steps as AddFirstFooter, applied to the third group's own count, array and indent
    ''' fields.
    ''' </summary>
    Sub AddThirdFooter(ByVal text As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        report.AutoReport.NumFooters3 += 1                                                           'add a footer 
        DropoutTables.EnsureVectorSize(report.AutoReport.NumFooters3, report.AutoReport.Footers3, 5)      ' add an entry to the array
        report.AutoReport.Footers3(report.AutoReport.NumFooters3) = text
        report.AutoReport.Footer3WrapIndent = indent                                  ' indent nn spaces for wrapped text
    End Sub
    ''' <summary>
    ''' Same steps as AddFirstFooter, applied to the fourth group's own count, array and indent
    ''' fields.
    ''' </summary>
    Sub AddFourthFooter(ByVal text As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        report.AutoReport.NumFooters4 += 1                                                           'add a footer 
        DropoutTables.EnsureVectorSize(report.AutoReport.NumFooters4, report.AutoReport.Footers4, 5)      ' add an entry to the array
        report.AutoReport.Footers4(report.AutoReport.NumFooters4) = text
        report.AutoReport.Footer4WrapIndent = indent                                  ' indent nn spaces for wrapped text
    End Sub
    ''' <summary>
    ''' Single-piece form: the text is stored unchanged, with no separator added.
    ''' </summary>
    Sub WriteFirstFooter(ByVal text1 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFirstFooter(text1, report, indent)
    End Sub
    ''' <summary>
    ''' Pieces are joined left to right with resource string 102516 between neighbours and nothing
    ''' at either end. For example, "A" and "B" become "A", separator, "B", stored as one footer
    ''' entry.
    ''' </summary>
    Sub WriteFirstFooter(ByVal text1 As Object, ByVal text2 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFirstFooter(text1 & StringTable.GetResourceString(102516) & text2, report, indent)
    End Sub
    Sub WriteFirstFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFirstFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3, report, indent)
    End Sub
    Sub WriteFirstFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByVal text4 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFirstFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3 & StringTable.GetResourceString(102516) & text4, report, indent)
    End Sub
    ''' <summary>
    ''' Five pieces produce four separators, but the whole string still counts as a single footer
    ''' and raises NumFooters1 by exactly one.
    ''' </summary>
    Sub WriteFirstFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByVal text4 As Object, ByVal text5 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFirstFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3 & StringTable.GetResourceString(102516) & text4 & StringTable.GetResourceString(102516) & text5, report, indent)
    End Sub
    ''' <summary>
    ''' Second-group counterparts of the WriteFirstFooter overloads, using the same joining rules
    ''' and ending in AddSecondFooter.
    ''' </summary>
    Sub WriteSecondFooter(ByVal text1 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddSecondFooter(text1, report, indent)
    End Sub
    Sub WriteSecondFooter(ByVal text1 As Object, ByVal text2 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddSecondFooter(text1 & StringTable.GetResourceString(102516) & text2, report, indent)
    End Sub
    Sub WriteSecondFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddSecondFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3, report, indent)
    End Sub
    Sub WriteSecondFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByVal text4 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddSecondFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3 & StringTable.GetResourceString(102516) & text4, report, indent)
    End Sub
    Sub WriteSecondFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByVal text4 As Object, ByVal text5 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddSecondFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3 & StringTable.GetResourceString(102516) & text4 & StringTable.GetResourceString(102516) & text5, report, indent)
    End Sub
    ''' <summary>
    ''' Third-group counterparts, using the same joining rules and ending in AddThirdFooter.
    ''' </summary>
    Sub WriteThirdFooter(ByVal text1 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddThirdFooter(text1, report, indent)
    End Sub
    Sub WriteThirdFooter(ByVal text1 As Object, ByVal text2 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddThirdFooter(text1 & StringTable.GetResourceString(102516) & text2, report, indent)
    End Sub
    Sub WriteThirdFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddThirdFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3, report, indent)
    End Sub
    Sub WriteThirdFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByVal text4 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddThirdFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3 & StringTable.GetResourceString(102516) & text4, report, indent)
    End Sub
    Sub WriteThirdFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByVal text4 As Object, ByVal text5 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddThirdFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3 & StringTable.GetResourceString(102516) & text4 & StringTable.GetResourceString(102516) & text5, report, indent)
    End Sub
    ''' <summary>
    ''' Fourth-group counterparts, using the same joining rules and ending in AddFourthFooter.
    ''' </summary>
    Sub WriteFourthFooter(ByVal text1 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFourthFooter(text1, report, indent)
    End Sub
    Sub WriteFourthFooter(ByVal text1 As Object, ByVal text2 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFourthFooter(text1 & StringTable.GetResourceString(102516) & text2, report, indent)
    End Sub
    Sub WriteFourthFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFourthFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3, report, indent)
    End Sub
    Sub WriteFourthFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByVal text4 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFourthFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3 & StringTable.GetResourceString(102516) & text4, report, indent)
    End Sub
    Sub WriteFourthFooter(ByVal text1 As Object, ByVal text2 As Object, ByVal text3 As Object, ByVal text4 As Object, ByVal text5 As Object, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        AddFourthFooter(text1 & StringTable.GetResourceString(102516) & text2 & StringTable.GetResourceString(102516) & text3 & StringTable.GetResourceString(102516) & text4 & StringTable.GetResourceString(102516) & text5, report, indent)
    End Sub
    ''' <summary>
    ''' Width form: the piece goes through FormatValue with its width before being stored. Because
    ''' width1 is Integer, a call such as WriteFirstFooter("A", 10, report) resolves here rather
    ''' than to the two-piece plain overload, whose second parameter is Object.
    ''' </summary>
    Sub WriteFirstFooter(ByVal text1 As Object, ByVal width1 As Integer, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        Call WriteFirstFooter(FormatValue(text1, width1), report, indent)
    End Sub
    ''' <summary>
    ''' Both formatted results go to the two-piece plain overload, so the separator is added after
    ''' FormatValue has run. For example, A with width 10 and B with width 5 become FormatValue(A,
    ''' 10), separator, FormatValue(B, 5).
    ''' </summary>
    Sub WriteFirstFooter(ByVal text1 As Object, ByVal width1 As Integer, ByVal text2 As Object, ByVal width2 As Integer, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        Call WriteFirstFooter(FormatValue(text1, width1), FormatValue(text2, width2), report, indent)
    End Sub
    ''' <summary>
    ''' Likewise, an integer in the second and fourth argument positions selects this width form
    ''' over the plain three- or four-piece overloads.
    ''' </summary>
    Sub WriteFirstFooter(ByVal text1 As Object, ByVal width1 As Integer, ByVal text2 As Object, ByVal width2 As Integer, ByVal text3 As Object, ByVal width3 As Integer, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        Call WriteFirstFooter(FormatValue(text1, width1), FormatValue(text2, width2), FormatValue(text3, width3), report, indent)
    End Sub
    Sub WriteFirstFooter(ByVal text1 As Object, ByVal width1 As Integer, ByVal text2 As Object, ByVal width2 As Integer, ByVal text3 As Object, ByVal width3 As Integer, ByVal text4 As Object, ByVal width4 As Integer, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        Call WriteFirstFooter(FormatValue(text1, width1), FormatValue(text2, width2), FormatValue(text3, width3), FormatValue(text4, width4), report, indent)
    End Sub
    ''' <summary>
    ''' Five formatted pieces reach the five-piece plain overload, giving four separators and one
    ''' new first-group entry. The indent is passed through untouched.
    ''' </summary>
    Sub WriteFirstFooter(ByVal text1 As Object, ByVal width1 As Integer, ByVal text2 As Object, ByVal width2 As Integer, ByVal text3 As Object, ByVal width3 As Integer, ByVal text4 As Object, ByVal width4 As Integer, ByVal text5 As Object, ByVal width5 As Integer, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        Call WriteFirstFooter(FormatValue(text1, width1), FormatValue(text2, width2), FormatValue(text3, width3), FormatValue(text4, width4), FormatValue(text5, width5), report, indent)
    End Sub
    ''' <summary>
    ''' Second-group width forms work the same way, formatting each piece first and then ending in
    ''' AddSecondFooter through the plain WriteSecondFooter overloads.
    ''' </summary>
    Sub WriteSecondFooter(ByVal text1 As Object, ByVal width1 As Integer, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        Call WriteSecondFooter(FormatValue(text1, width1), report, indent)
    End Sub
    Sub WriteSecondFooter(ByVal text1 As Object, ByVal width1 As Integer, ByVal text2 As Object, ByVal width2 As Integer, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        Call WriteSecondFooter(FormatValue(text1, width1), FormatValue(text2, width2), report, indent)
    End Sub
    Sub WriteSecondFooter(ByVal text1 As Object, ByVal width1 As Integer, ByVal text2 As Object, ByVal width2 As Integer, ByVal text3 As Object, ByVal width3 As Integer, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        Call WriteSecondFooter(FormatValue(text1, width1), FormatValue(text2, width2), FormatValue(text3, width3), report, indent)
    End Sub
    ''' <summary>
    ''' Four formatted pieces reach the four-piece plain overload, giving three separators and one
    ''' new second-group entry.
    ''' </summary>
    Sub WriteSecondFooter(ByVal text1 As Object, ByVal width1 As Integer, ByVal text2 As Object, ByVal width2 As Integer, ByVal text3 As Object, ByVal width3 As Integer, ByVal text4 As Object, ByVal width4 As Integer, ByRef report As PanelObjects.HeType, Optional indent As Integer = 0)
        Call WriteSecondFooter(FormatValue(text1, width1), FormatValue(text2, width2), FormatValue(text3, width3), FormatValue(text4, width4), report, indent)
    End Sub
End Module
