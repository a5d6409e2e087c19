' Collects report content in he.AutoReport and then hands it on to be written. Bottom-info list 1,
' bottom-info list 2 and the definition list each grow by one 1-based slot per call, and table
' rows are reserved one at a time. The many overloads all lead to three core adders. Value and
' format pairs go through FormatValue, text parts are joined with single spaces, and the result
' reaches AddBottomInfo1, AddBottomInfo2 or AddDefinition. ApplyReportSettings is the last step:
' it sets layout and spacing on what he.AutoReport.Clone returns, passes that to WriteTable and
' sets he.AutoReport to Nothing, so content has to be added before it or ResetReport runs.
Partial Module ArgumentBridge

    ''' <summary>
    ''' Formats each of the five values with its paired format code through FormatValue, then
    ''' forwards the five results, along with he and wrapIndent, to the WriteSecondFooter overload
    ''' that takes parts that are already formatted.
    ''' </summary>
    Public Sub WriteSecondFooter(value1 As Object, format1 As Integer, _
                                 value2 As Object, format2 As Integer, _
                                 value3 As Object, format3 As Integer, _
                                 value4 As Object, format4 As Integer, _
                                 value5 As Object, format5 As Integer, _
                                 ByRef he As PanelObjects.HeType, _
                                 Optional wrapIndent As Integer = 0)

        WriteSecondFooter( _
               FormatValue(value1, format1), _
               FormatValue(value2, format2), _
               FormatValue(value3, format3), _
               FormatValue(value4, format4), _
               FormatValue(value5, format5), _
               he, _
               wrapIndent)

    End Sub

    ''' <summary>
    ''' Appends one line to bottom-info list 1. The steps run in a fixed order: raise the count,
    ''' grow the vector to that count, then store at that index. So the list is 1-based: the first
    ''' call moves NumBottomInfos1 from 0 to 1 and writes BottomInfo1(1).
    ''' </summary>
    Public Sub AddBottomInfo1(text As Object, _
                              ByRef he As PanelObjects.HeType, _
                              Optional wrapIndent As Integer = 0)

        'Auto Generated Report Lines

        he.AutoReport.NumBottomInfos1 = he.AutoReport.NumBottomInfos1 + 1


        ' This must come after the increment and before the store on the next line. Otherwise,
        ' once the count passes the vector's current upper bound, the assignment would index past
        ' the end. The 5 is passed through to EnsureVectorSize unchanged.
        DropoutTables.EnsureVectorSize( _
             he.AutoReport.NumBottomInfos1, _
             he.AutoReport.BottomInfo1, _
             5)

        ' The text is stored as the Object it was given. Any formatting or joining has already
        ' happened in the Parts overloads.
        he.AutoReport.BottomInfo1(he.AutoReport.NumBottomInfos1) = text

        ' Each list has a single indent, and every call overwrites it. So the wrapIndent passed
        ' with the most recent line applies to the whole BottomInfo1 list.
        he.AutoReport.BottomInfo1WrapIndent = wrapIndent

    End Sub
    ''' <summary>
    ''' Same count, grow, store sequence as AddBottomInfo1, but on bottom-info list 2 with its own
    ''' counter, vector and indent. Lines added here never affect list 1.
    ''' </summary>
    Public Sub AddBottomInfo2(text As Object, _
                              ByRef he As PanelObjects.HeType, _
                              Optional wrapIndent As Integer = 0)

        'Auto Generated Report Lines

        he.AutoReport.NumBottomInfos2 = he.AutoReport.NumBottomInfos2 + 1


        ' As with list 1, the vector is grown to the new count before the store below uses it as
        ' an index.
        DropoutTables.EnsureVectorSize( _
             he.AutoReport.NumBottomInfos2, _
             he.AutoReport.BottomInfo2, _
             5)

        he.AutoReport.BottomInfo2(he.AutoReport.NumBottomInfos2) = text


        ' Overwritten on every call, so the last line added to list 2 decides the indent for all
        ' of list 2.
        he.AutoReport.BottomInfo2WrapIndent = wrapIndent

    End Sub
    ''' <summary>
    ''' The one-part overload only forwards. It lets callers use the Parts name for any count from
    ''' one to five.
    ''' </summary>
    Public Sub AddBottomInfo1Parts(text1 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        AddBottomInfo1(text1, he, wrapIndent)
    End Sub
    ''' <summary>
    ''' When the second argument is an Integer expression, VB overload resolution picks the (value1,
    ''' format1) overload below instead of this one, because Integer matches format1 exactly. Pass
    ''' the number as Object or String to join it as plain text.
    ''' </summary>
    Public Sub AddBottomInfo1Parts(text1 As Object, _
                                   text2 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        ' VB's & converts each Object to text and puts one space between the parts, so "N =" and
        ' 25 give "N = 25". A part that is Nothing becomes an empty string, but its separator
        ' stays, leaving two adjacent spaces.
        AddBottomInfo1(text1 & " " & text2, _
                       he, wrapIndent)
    End Sub
    Public Sub AddBottomInfo1Parts(text1 As Object, _
                                   text2 As Object, _
                                   text3 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        ' Three parts with two separators. For example, "p", "<" and "0.05" give "p < 0.05".
        AddBottomInfo1(text1 & " " & _
                       text2 & " " & _
                       text3, _
                       he, wrapIndent)
    End Sub
    Public Sub AddBottomInfo1Parts(text1 As Object, _
                                   text2 As Object, _
                                   text3 As Object, _
                                   text4 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        ' Four parts joined left to right with three single spaces. No trimming is done, so spaces
        ' already at the ends of a part are kept.
        AddBottomInfo1(text1 & " " & _
                       text2 & " " & _
                       text3 & " " & _
                       text4, _
                       he, wrapIndent)
    End Sub
    Public Sub AddBottomInfo1Parts(text1 As Object, _
                                   text2 As Object, _
                                   text3 As Object, _
                                   text4 As Object, _
                                   text5 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        ' Five parts is the most any Parts overload joins. Longer lines have to be joined by the
        ' caller and passed as one part.
        AddBottomInfo1(text1 & " " & _
                       text2 & " " & _
                       text3 & " " & _
                       text4 & " " & _
                       text5, _
                       he, wrapIndent)
    End Sub

    ''' <summary>
    ''' Single-part form for list 2; it forwards text and indent unchanged to AddBottomInfo2.
    ''' </summary>
    Public Sub AddBottomInfo2Parts(text1 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        AddBottomInfo2(text1, he, wrapIndent)
    End Sub
    Public Sub AddBottomInfo2Parts(text1 As Object, _
                                   text2 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        ' Two parts joined with one space, for example "Total" and "40" giving "Total 40", stored
        ' as one entry of list 2.
        AddBottomInfo2(text1 & " " & text2, _
                       he, wrapIndent)
    End Sub
    Public Sub AddBottomInfo2Parts(text1 As Object, _
                                   text2 As Object, _
                                   text3 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        ' Three parts produce one line and add exactly one to NumBottomInfos2, not three.
        AddBottomInfo2(text1 & " " & _
                       text2 & " " & _
                       text3, _
                       he, wrapIndent)
    End Sub
    Public Sub AddBottomInfo2Parts(text1 As Object, _
                                   text2 As Object, _
                                   text3 As Object, _
                                   text4 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        ' Four parts joined with three spaces before being stored in list 2.
        AddBottomInfo2(text1 & " " & _
                       text2 & " " & _
                       text3 & " " & _
                       text4, _
                       he, wrapIndent)
    End Sub
    Public Sub AddBottomInfo2Parts(text1 As Object, _
                                   text2 As Object, _
                                   text3 As Object, _
                                   text4 As Object, _
                                   text5 As Object, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)
        ' Five parts, the upper limit for list 2 as well.
        AddBottomInfo2(text1 & " " & _
                       text2 & " " & _
                       text3 & " " & _
                       text4 & " " & _
                       text5, _
                       he, wrapIndent)
    End Sub

    '1
    Public Sub AddBottomInfo1Parts(value1 As Object, _
                                   format1 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' Resolves the format code first, then hands the single formatted result to the one-part
        ' text overload, which passes it to AddBottomInfo1.
        AddBottomInfo1Parts( _
          FormatValue(value1, format1), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddBottomInfo1Parts(value1 As Object, _
                                   format1 As Integer, _
                                   value2 As Object, _
                                   format2 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' Each value is formatted with its own code and the two results are joined by the two-part
        ' text overload. (x, f1, y, f2) becomes FormatValue(x, f1) & " " & FormatValue(y, f2).
        AddBottomInfo1Parts( _
          FormatValue(value1, format1), _
          FormatValue(value2, format2), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddBottomInfo1Parts(value1 As Object, _
                                   format1 As Integer, _
                                   value2 As Object, _
                                   format2 As Integer, _
                                   value3 As Object, _
                                   format3 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' Three values, each formatted with its own code, then joined with spaces into one list 1
        ' line.
        AddBottomInfo1Parts( _
          FormatValue(value1, format1), _
          FormatValue(value2, format2), _
          FormatValue(value3, format3), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddBottomInfo1Parts(value1 As Object, _
                                   format1 As Integer, _
                                   value2 As Object, _
                                   format2 As Integer, _
                                   value3 As Object, _
                                   format3 As Integer, _
                                   value4 As Object, _
                                   format4 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' Four value and format pairs; each code applies only to the value just before it.
        AddBottomInfo1Parts( _
          FormatValue(value1, format1), _
          FormatValue(value2, format2), _
          FormatValue(value3, format3), _
          FormatValue(value4, format4), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddBottomInfo1Parts(value1 As Object, _
                                   format1 As Integer, _
                                   value2 As Object, _
                                   format2 As Integer, _
                                   value3 As Object, _
                                   format3 As Integer, _
                                   value4 As Object, _
                                   format4 As Integer, _
                                   value5 As Object, _
                                   format5 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' Five pairs, the most supported. All are formatted before any joining takes place.
        AddBottomInfo1Parts( _
           FormatValue(value1, format1), _
           FormatValue(value2, format2), _
           FormatValue(value3, format3), _
           FormatValue(value4, format4), _
           FormatValue(value5, format5), _
           he, _
           wrapIndent)

    End Sub
    '2
    Public Sub AddBottomInfo2Parts(value1 As Object, _
                                   format1 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' List 2 counterpart: formats one value and forwards the result to the one-part overload
        ' of AddBottomInfo2Parts.
        AddBottomInfo2Parts( _
          FormatValue(value1, format1), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddBottomInfo2Parts(value1 As Object, _
                                   format1 As Integer, _
                                   value2 As Object, _
                                   format2 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' Two formatted values joined with one space, stored as a single entry of list 2.
        AddBottomInfo2Parts( _
          FormatValue(value1, format1), _
          FormatValue(value2, format2), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddBottomInfo2Parts(value1 As Object, _
                                   format1 As Integer, _
                                   value2 As Object, _
                                   format2 As Integer, _
                                   value3 As Object, _
                                   format3 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' Three formatted values in list 2, in the same order as the arguments.
        AddBottomInfo2Parts( _
          FormatValue(value1, format1), _
          FormatValue(value2, format2), _
          FormatValue(value3, format3), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddBottomInfo2Parts(value1 As Object, _
                                   format1 As Integer, _
                                   value2 As Object, _
                                   format2 As Integer, _
                                   value3 As Object, _
                                   format3 As Integer, _
                                   value4 As Object, _
                                   format4 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' Four pairs are formatted, then joined by the four-part text overload.
        AddBottomInfo2Parts( _
          FormatValue(value1, format1), _
          FormatValue(value2, format2), _
          FormatValue(value3, format3), _
          FormatValue(value4, format4), _
          he, _
          wrapIndent)

    End Sub

    Public Sub AddBottomInfo2Parts(value1 As Object, _
                                   format1 As Integer, _
                                   value2 As Object, _
                                   format2 As Integer, _
                                   value3 As Object, _
                                   format3 As Integer, _
                                   value4 As Object, _
                                   format4 As Integer, _
                                   value5 As Object, _
                                   format5 As Integer, _
                                   ByRef he As PanelObjects.HeType, _
                                   Optional wrapIndent As Integer = 0)

        ' Five pairs formatted for list 2. The wrapIndent is passed through, replacing the list 2
        ' indent.
        AddBottomInfo2Parts( _
           FormatValue(value1, format1), _
           FormatValue(value2, format2), _
           FormatValue(value3, format3), _
           FormatValue(value4, format4), _
           FormatValue(value5, format5), _
           he, _
           wrapIndent)

    End Sub

    'Definition
    Public Sub AddDefinition(text As Object, _
                             ByRef he As PanelObjects.HeType, _
                             Optional wrapIndent As Integer = 0)

        'Auto Generated Report Lines
        he.AutoReport.NumDefinitions = he.AutoReport.NumDefinitions + 1


        ' Definitions follow the same order as the bottom-info lists: count first, then capacity,
        ' then a 1-based store. The first definition lands in Definitions(1).
        DropoutTables.EnsureVectorSize( _
          he.AutoReport.NumDefinitions, _
          he.AutoReport.Definitions, _
          5)

        ' Stored unchanged; any joining or formatting was done by the AddDefinitionParts
        ' overloads.
        he.AutoReport.Definitions(he.AutoReport.NumDefinitions) = text

        ' A single indent for all definitions, overwritten on every call, so the last definition
        ' added decides it.
        he.AutoReport.DefinitionWrapIndent = wrapIndent


    End Sub
    ''' <summary>
    ''' This one-part overload defaults the indent to 3, while AddDefinition and the other
    ''' Definition overloads default to 0. So AddDefinitionParts(text, he) stores 3 as the
    ''' definition indent, but AddDefinition(text, he) stores 0.
    ''' </summary>
    Public Sub AddDefinitionParts(text1 As Object, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 3)
        AddDefinition(text1, he, wrapIndent)
    End Sub
    Public Sub AddDefinitionParts(text1 As Object, _
                                  text2 As Object, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 0)
        ' Two parts default to indent 0, unlike the one-part form. Adding a second part to a call
        ' with no explicit indent changes the stored indent from 3 to 0.
        AddDefinition(text1 & " " & text2, _
                      he, wrapIndent)
    End Sub
    Public Sub AddDefinitionParts(text1 As Object, _
                                  text2 As Object, _
                                  text3 As Object, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 0)
        ' Three parts joined with single spaces into one definition.
        AddDefinition(text1 & " " & _
                      text2 & " " & _
                      text3, _
                      he, wrapIndent)
    End Sub
    Public Sub AddDefinitionParts(text1 As Object, _
                                  text2 As Object, _
                                  text3 As Object, _
                                  text4 As Object, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 0)
        ' Four parts, one definition, one increment of NumDefinitions.
        AddDefinition(text1 & " " & _
                      text2 & " " & _
                      text3 & " " & _
                      text4, _
                      he, wrapIndent)
    End Sub
    Public Sub AddDefinitionParts(text1 As Object, _
                                  text2 As Object, _
                                  text3 As Object, _
                                  text4 As Object, _
                                  text5 As Object, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 0)
        ' Five parts, the most this family joins in one call.
        AddDefinition(text1 & " " & _
                      text2 & " " & _
                      text3 & " " & _
                      text4 & " " & _
                      text5, _
                      he, wrapIndent)
    End Sub

    ''' <summary>
    ''' Adds each non-blank entry of lines as its own definition with indent 3, so
    ''' DefinitionWrapIndent is 3 afterwards whenever at least one entry is added.
    ''' </summary>
    Public Sub AddDefinitionLines(numLines As Integer, _
                                  ByRef lines() As String, _
                                  ByRef he As PanelObjects.HeType)

        ' numLines only decides whether the loop runs at all: any positive value lets it run, and
        ' zero or a negative value skips it.
        If numLines > 0 Then

            ' numLines is passed ByVal, so this change stays local. The loop bound comes from the
            ' array, not from the caller's count. For example, numLines 2 with lines(0 To 4) still
            ' processes lines(1) through lines(4).
            numLines = lines.GetUpperBound(0)

            ' Starts at index 1, so lines(0) is never added, which matches the 1-based lists.
            For index As Integer = 1 To numLines
                ' Trim removes leading and trailing spaces, so an entry of only spaces is skipped.
                ' A Nothing entry also gives length 0 and is skipped.
                If Len(Trim(lines(index))) > 0 Then
                    ' The Integer 3 falls into wrapIndent because he already fills the second
                    ' position, so the one-part text overload is chosen. The stored line is the
                    ' original entry, not its trimmed form.
                    AddDefinitionParts(lines(index), he, 3)
                End If
            Next index

        End If

    End Sub


    ''' <summary>
    ''' This overload defaults to 0 and passes it explicitly, so the one-part overload's default of
    ''' 3 never applies to formatted values.
    ''' </summary>
    Public Sub AddDefinitionParts(value1 As Object, _
                                  format1 As Integer, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 0)

        ' Formats the value, then forwards it to the one-part overload of AddDefinitionParts
        ' together with the indent.
        AddDefinitionParts( _
          FormatValue(value1, format1), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddDefinitionParts(value1 As Object, _
                                  format1 As Integer, _
                                  value2 As Object, _
                                  format2 As Integer, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 0)

        ' Two formatted values joined with one space into one definition.
        AddDefinitionParts( _
          FormatValue(value1, format1), _
          FormatValue(value2, format2), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddDefinitionParts(value1 As Object, _
                                  format1 As Integer, _
                                  value2 As Object, _
                                  format2 As Integer, _
                                  value3 As Object, _
                                  format3 As Integer, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 0)

        ' Three formatted values, kept in argument order.
        AddDefinitionParts( _
          FormatValue(value1, format1), _
          FormatValue(value2, format2), _
          FormatValue(value3, format3), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddDefinitionParts(value1 As Object, _
                                  format1 As Integer, _
                                  value2 As Object, _
                                  format2 As Integer, _
                                  value3 As Object, _
                                  format3 As Integer, _
                                  value4 As Object, _
                                  format4 As Integer, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 0)

        ' Four value and format pairs become one definition line.
        AddDefinitionParts( _
          FormatValue(value1, format1), _
          FormatValue(value2, format2), _
          FormatValue(value3, format3), _
          FormatValue(value4, format4), _
          he, _
          wrapIndent)

    End Sub
    Public Sub AddDefinitionParts(value1 As Object, _
                                  format1 As Integer, _
                                  value2 As Object, _
                                  format2 As Integer, _
                                  value3 As Object, _
                                  format3 As Integer, _
                                  value4 As Object, _
                                  format4 As Integer, _
                                  value5 As Object, _
                                  format5 As Integer, _
                                  ByRef he As PanelObjects.HeType, _
                                  Optional wrapIndent As Integer = 0)

        ' Five pairs, the maximum; formatting finishes before joining.
        AddDefinitionParts( _
           FormatValue(value1, format1), _
           FormatValue(value2, format2), _
           FormatValue(value3, format3), _
           FormatValue(value4, format4), _
           FormatValue(value5, format5), _
           he, _
           wrapIndent)

    End Sub

    ''' <summary>
    ''' Reserves the next table row without writing any cells. NumRows goes up by one and TableData
    ''' is grown to hold that row index, keeping its current column upper bound.
    ''' </summary>
    Public Sub AddTableRow(ByRef he As PanelObjects.HeType)

        he.AutoReport.NumRows = he.AutoReport.NumRows + 1
        Dim numColumns As Integer

        If he.AutoReport.TableData IsNot Nothing Then
            ' Dimension 1 of the two-dimensional TableData holds the columns, so the existing
            ' column bound is kept. For example, a table sized (..., 0 To 6) gives numColumns 6.
            numColumns = he.AutoReport.TableData.GetUpperBound(1)
        Else
            ' When no table exists yet, the first row is requested with a column bound of 1.
            numColumns = 1
        End If

        ' numColumns is passed twice, as the required column bound and as the last argument. 100
        ' is passed through unchanged. The first call asks for row 1, matching the 1-based
        ' counters.
        DropoutTables.EnsureObjectArraySize( _
          he.AutoReport.NumRows, _
          numColumns, _
          he.AutoReport.TableData, _
          100, _
          numColumns)


    End Sub



    ''' <summary>
    ''' Another name for AddTableRow that does exactly the same thing.
    ''' </summary>
    Public Sub StartTableRow(ByRef he As PanelObjects.HeType)
        AddTableRow(he)
    End Sub


    ''' <summary>
    ''' Its whole effect is one AddRow call with he and two empty strings.
    ''' </summary>
    Public Sub WriteHeader(ByRef he As PanelObjects.HeType)

        AddRow("", he, "")


    End Sub


    ''' <summary>
    ''' Runs ApplyReportSettings with every default, so the collected report is written out with
    ''' default layout and spacing before the field is cleared.
    ''' </summary>
    Public Sub ResetReport(ByRef he As PanelObjects.HeType)

        ' ApplyReportSettings must receive the report before the field is cleared. Swapping these
        ' two lines would hand it Nothing.
        ApplyReportSettings(he)
        ' ApplyReportSettings has already set this field to Nothing, so it ends as Nothing either
        ' way.
        he.AutoReport = Nothing

    End Sub

    ''' <summary>
    ''' Applies layout, precision and spacing settings to what he.AutoReport.Clone returns, writes
    ''' that through WriteTable, then sets he.AutoReport to Nothing. he.AutoReport has to be set
    ''' when this is called, because Clone is read from it first.
    ''' </summary>
    Public Sub ApplyReportSettings( _
                                    ByRef he As PanelObjects.HeType, _
                                    Optional columnJustification As MatrixPrinter.ReportLayout = MatrixPrinter.ReportLayout.Center, _
                                    Optional autoDecimalFormat As DecimalFormatKind = DecimalFormatKind.Minus1, _
                                    Optional treeReportTitle As String = "", _
                                    Optional treeReportTitleAddText As String = "", _
                                    Optional reportTitleType As ReportTitleKind = ReportTitleKind.Kind0, _
                                    Optional precision As Pass2023.Enums._Precision = Pass2023.Enums._Precision.Double, _
                                    Optional tableSpacing As Single = 1, _
                                    Optional subheading1Spacing As Single = 0.25, _
                                    Optional footer1Spacing As Single = 0.5, _
                                    Optional linesPerBlock As Integer = 1, _
                                    Optional definitionSpacing As Single = 0.5, _
                                    Optional footer2Spacing As Single = 0.5, _
                                    Optional footer3Spacing As Single = 0.5, _
                                    Optional footer4Spacing As Single = 0.5, _
                                    Optional subheading2Spacing As Single = 0.25, _
                                    Optional subheading3Spacing As Single = 0.25, _
                                    Optional subheading4Spacing As Single = 0.25, _
                                    Optional bottomInfo1Spacing As Single = 0.5, _
                                    Optional bottomInfo2Spacing As Single = 0.5)


        ' The assignments below go to the object Clone returns, held in report, rather than
        ' through the he.AutoReport field.
        Dim copied As Object = he.AutoReport.Clone
        Dim report As AutoReportType
        If copied Is Nothing Then
            Dim emptyReport As AutoReportType = Nothing
            report = emptyReport
        Else
            ' CType turns the Object from Clone back into AutoReportType so the typed members
            ' below can be set.
            report = CType(copied, AutoReportType)
        End If

        ' Written unconditionally, so a call with all defaults sets justification to Center and
        ' the decimal format to Minus1, whatever the report held before.
        report.DefaultColumnJustification = columnJustification
        report.DefaultAutoDecimalFormat = autoDecimalFormat

        ' The titles change only when a non-empty string is passed. The default "" leaves the
        ' title values returned by Clone as they were.
        If treeReportTitle <> "" Then report.TreeReportTitle = treeReportTitle
        If treeReportTitleAddText <> "" Then report.TreeReportTitleAddText = treeReportTitleAddText

        ' Always assigned, so the default is Kind0 unless the caller names another kind.
        report.ReportTitleType = reportTitleType

        ' Precision defaults to Double and replaces the report's value on every call.
        report.Precision = precision

        ' Every spacing factor is assigned on every call. With defaults, the table gets 1,
        ' subheadings get 0.25, and footers, bottom-info lists and definitions get 0.5.
        report.TableColumnSpacingMultFactor = tableSpacing
        report.Subheading1ColumnSpacingMultFactor = subheading1Spacing
        report.Subheading2ColumnSpacingMultFactor = subheading2Spacing
        report.Subheading3ColumnSpacingMultFactor = subheading3Spacing
        report.Subheading4ColumnSpacingMultFactor = subheading4Spacing
        ' The bottom-info factors apply to the two lists filled by AddBottomInfo1 and
        ' AddBottomInfo2. Each has its own factor, so they can be set separately.
        report.BottomInfo1ColumnSpacingMultFactor = bottomInfo1Spacing
        report.BottomInfo2ColumnSpacingMultFactor = bottomInfo2Spacing
        report.Footer1ColumnSpacingMultFactor = footer1Spacing
        report.Footer2ColumnSpacingMultFactor = footer2Spacing
        report.Footer3ColumnSpacingMultFactor = footer3Spacing
        report.Footer4ColumnSpacingMultFactor = footer4Spacing

        ' Defaults to 1 and is always written, like the spacing factors.
        report.LinesPerBlock = linesPerBlock
        report.DefinitionColumnSpacingMultFactor = definitionSpacing

        ' WriteTable receives the configured report, not the he.AutoReport field.
        WriteTable(report, he)
        ' Cleared once writing is done, so nothing collected for this report can still be reached
        ' through he.
        he.AutoReport = Nothing

    End Sub

End Module
