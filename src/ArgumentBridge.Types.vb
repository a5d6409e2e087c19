' Defines the data types used to describe reports: a cloneable report description, a small column
' format record, several enumerations and a set of markup tag names. AutoReportType.Clone builds a
' new structure and copies each listed field into it. It duplicates every array it copies, so the
' copy can have its slots reassigned without changing the source. The enumerations and tag
' constants hold no logic; they fix the numeric values and uppercase strings that other code
' compares against.
Partial Module ArgumentBridge


    Partial Public Structure AutoReportType

        Implements System.ICloneable



        ''' <summary>
        ''' Declared Friend but bound to ICloneable.Clone, so code outside the assembly can still
        ''' reach it by casting the structure to ICloneable. The result comes back as a boxed
        ''' Object, so callers must cast it back to AutoReportType.
        ''' </summary>
        Friend Function Clone() As Object Implements System.ICloneable.Clone

            ' New on a structure starts every field at its default: numbers are 0, Booleans are
            ' False and arrays are Nothing. Any field the source leaves as Nothing therefore stays
            ' Nothing in the copy without an explicit assignment.
            Dim NewCopy As New AutoReportType

            NewCopy.ReportTitle = Me.ReportTitle
            NewCopy.TreeReportTitle = Me.TreeReportTitle
            NewCopy.TreeReportTitleAddText = Me.TreeReportTitleAddText
            NewCopy.ReportSubTitle = Me.ReportSubTitle
            ' The Num counts are copied as stored, not recomputed from the array lengths. If the
            ' source kept a count and its array out of step, the copy keeps the same mismatch.
            NewCopy.NumSubheadings1 = Me.NumSubheadings1
            NewCopy.NumSubheadings2 = Me.NumSubheadings2
            NewCopy.NumSubheadings3 = Me.NumSubheadings3
            NewCopy.NumSubheadings4 = Me.NumSubheadings4
            NewCopy.NumBottomInfos1 = Me.NumBottomInfos1
            NewCopy.NumBottomInfos2 = Me.NumBottomInfos2
            NewCopy.NumFooters1 = Me.NumFooters1
            NewCopy.NumFooters2 = Me.NumFooters2
            NewCopy.NumFooters3 = Me.NumFooters3
            NewCopy.NumFooters4 = Me.NumFooters4
            NewCopy.NumDefinitions = Me.NumDefinitions

            ' Array.Clone makes a new array of the same length but copies only the element
            ' references. For example, replacing Subheadings1(0) in the copy leaves the source
            ' alone, while changing an object that both arrays point to is seen through both. The
            ' IsNot Nothing test is needed because calling Clone on Nothing would throw.
            If Me.Subheadings1 IsNot Nothing Then NewCopy.Subheadings1 = CType(Me.Subheadings1.Clone, Object())
            If Me.Subheadings2 IsNot Nothing Then NewCopy.Subheadings2 = CType(Me.Subheadings2.Clone, Object())
            If Me.Subheadings3 IsNot Nothing Then NewCopy.Subheadings3 = CType(Me.Subheadings3.Clone, Object())
            If Me.Subheadings4 IsNot Nothing Then NewCopy.Subheadings4 = CType(Me.Subheadings4.Clone, Object())
            If Me.BottomInfo1 IsNot Nothing Then NewCopy.BottomInfo1 = CType(Me.BottomInfo1.Clone, Object())
            If Me.BottomInfo2 IsNot Nothing Then NewCopy.BottomInfo2 = CType(Me.BottomInfo2.Clone, Object())
            If Me.Footers1 IsNot Nothing Then NewCopy.Footers1 = CType(Me.Footers1.Clone, Object())
            If Me.Footers2 IsNot Nothing Then NewCopy.Footers2 = CType(Me.Footers2.Clone, Object())
            If Me.Footers3 IsNot Nothing Then NewCopy.Footers3 = CType(Me.Footers3.Clone, Object())
            If Me.Footers4 IsNot Nothing Then NewCopy.Footers4 = CType(Me.Footers4.Clone, Object())
            If Me.Definitions IsNot Nothing Then NewCopy.Definitions = CType(Me.Definitions.Clone, Object())

            NewCopy.Subheading1WrapIndent = Me.Subheading1WrapIndent
            NewCopy.Subheading2WrapIndent = Me.Subheading2WrapIndent
            NewCopy.Subheading3WrapIndent = Me.Subheading3WrapIndent
            NewCopy.Subheading4WrapIndent = Me.Subheading4WrapIndent
            NewCopy.BottomInfo1WrapIndent = Me.BottomInfo1WrapIndent
            NewCopy.BottomInfo2WrapIndent = Me.BottomInfo2WrapIndent
            NewCopy.Footer1WrapIndent = Me.Footer1WrapIndent
            NewCopy.Footer2WrapIndent = Me.Footer2WrapIndent
            NewCopy.Footer3WrapIndent = Me.Footer3WrapIndent
            NewCopy.Footer4WrapIndent = Me.Footer4WrapIndent
            NewCopy.DefinitionWrapIndent = Me.DefinitionWrapIndent

            NewCopy.TableColumnSpacingMultFactor = Me.TableColumnSpacingMultFactor

            ' Single is a value type, so this clone is fully independent. Editing a spacing in the
            ' copy can never change the source.
            If Me.FixedColumnSpacings IsNot Nothing Then NewCopy.FixedColumnSpacings = CType(Me.FixedColumnSpacings.Clone, Single())

            NewCopy.Subheading1ColumnSpacingMultFactor = Me.Subheading1ColumnSpacingMultFactor
            NewCopy.Subheading2ColumnSpacingMultFactor = Me.Subheading2ColumnSpacingMultFactor
            NewCopy.Subheading3ColumnSpacingMultFactor = Me.Subheading3ColumnSpacingMultFactor
            NewCopy.Subheading4ColumnSpacingMultFactor = Me.Subheading4ColumnSpacingMultFactor
            NewCopy.BottomInfo1ColumnSpacingMultFactor = Me.BottomInfo1ColumnSpacingMultFactor
            NewCopy.BottomInfo2ColumnSpacingMultFactor = Me.BottomInfo2ColumnSpacingMultFactor
            NewCopy.Footer1ColumnSpacingMultFactor = Me.Footer1ColumnSpacingMultFactor
            NewCopy.Footer2ColumnSpacingMultFactor = Me.Footer2ColumnSpacingMultFactor
            NewCopy.Footer3ColumnSpacingMultFactor = Me.Footer3ColumnSpacingMultFactor
            NewCopy.Footer4ColumnSpacingMultFactor = Me.Footer4ColumnSpacingMultFactor
            NewCopy.DefinitionColumnSpacingMultFactor = Me.DefinitionColumnSpacingMultFactor

            NewCopy.DefaultSubheading1ColumnJustification = Me.DefaultSubheading1ColumnJustification
            NewCopy.DefaultSubheading2ColumnJustification = Me.DefaultSubheading2ColumnJustification
            NewCopy.DefaultSubheading3ColumnJustification = Me.DefaultSubheading3ColumnJustification
            NewCopy.DefaultSubheading4ColumnJustification = Me.DefaultSubheading4ColumnJustification
            NewCopy.DefaultBottomInfo1ColumnJustification = Me.DefaultBottomInfo1ColumnJustification
            NewCopy.DefaultBottomInfo2ColumnJustification = Me.DefaultBottomInfo2ColumnJustification
            NewCopy.DefaultFooter1ColumnJustification = Me.DefaultFooter1ColumnJustification
            NewCopy.DefaultFooter2ColumnJustification = Me.DefaultFooter2ColumnJustification
            NewCopy.DefaultFooter3ColumnJustification = Me.DefaultFooter3ColumnJustification
            NewCopy.DefaultFooter4ColumnJustification = Me.DefaultFooter4ColumnJustification

            ' Each justification array gets its own new array of the same length. The CType
            ' restores the element type, because Clone returns Object.
            If Me.Subheading1ColumnJustification IsNot Nothing Then NewCopy.Subheading1ColumnJustification = CType(Me.Subheading1ColumnJustification.Clone, MatrixPrinter.ReportLayout())
            If Me.Subheading2ColumnJustification IsNot Nothing Then NewCopy.Subheading2ColumnJustification = CType(Me.Subheading2ColumnJustification.Clone, MatrixPrinter.ReportLayout())
            If Me.Subheading3ColumnJustification IsNot Nothing Then NewCopy.Subheading3ColumnJustification = CType(Me.Subheading3ColumnJustification.Clone, MatrixPrinter.ReportLayout())
            If Me.Subheading4ColumnJustification IsNot Nothing Then NewCopy.Subheading4ColumnJustification = CType(Me.Subheading4ColumnJustification.Clone, MatrixPrinter.ReportLayout())
            If Me.BottomInfo1ColumnJustification IsNot Nothing Then NewCopy.BottomInfo1ColumnJustification = CType(Me.BottomInfo1ColumnJustification.Clone, MatrixPrinter.ReportLayout())
            If Me.BottomInfo2ColumnJustification IsNot Nothing Then NewCopy.BottomInfo2ColumnJustification = CType(Me.BottomInfo2ColumnJustification.Clone, MatrixPrinter.ReportLayout())
            If Me.Footer1ColumnJustification IsNot Nothing Then NewCopy.Footer1ColumnJustification = CType(Me.Footer1ColumnJustification.Clone, MatrixPrinter.ReportLayout())
            If Me.Footer2ColumnJustification IsNot Nothing Then NewCopy.Footer2ColumnJustification = CType(Me.Footer2ColumnJustification.Clone, MatrixPrinter.ReportLayout())
            If Me.Footer3ColumnJustification IsNot Nothing Then NewCopy.Footer3ColumnJustification = CType(Me.Footer3ColumnJustification.Clone, MatrixPrinter.ReportLayout())
            If Me.Footer4ColumnJustification IsNot Nothing Then NewCopy.Footer4ColumnJustification = CType(Me.Footer4ColumnJustification.Clone, MatrixPrinter.ReportLayout())

            ' The single default value is copied directly. The ColumnJustification array below is
            ' duplicated separately, so the two can differ in the copy just as they do in the
            ' source.
            NewCopy.DefaultColumnJustification = Me.DefaultColumnJustification
            If Me.ColumnJustification IsNot Nothing Then NewCopy.ColumnJustification = CType(Me.ColumnJustification.Clone, MatrixPrinter.ReportLayout())

            NewCopy.NumRows = Me.NumRows
            NewCopy.NumColumns = Me.NumColumns
            NewCopy.NumColumnTitleRows = Me.NumColumnTitleRows


            ' Clone on a two-dimensional array keeps both bounds. The CType back to Object(,) must
            ' name the same rank, or the conversion fails at run time.
            If Me.ColumnTitles IsNot Nothing Then NewCopy.ColumnTitles = CType(Me.ColumnTitles.Clone, Object(,))
            If Me.TableData IsNot Nothing Then NewCopy.TableData = CType(Me.TableData.Clone, Object(,))

            NewCopy.Precision = Me.Precision
            NewCopy.ReportTitleType = Me.ReportTitleType

            NewCopy.DefaultAutoDecimalFormat = Me.DefaultAutoDecimalFormat
            ' DecimalFormatKind is an enumeration, so this copy is independent element by element.
            If Me.AutoDecimalFormat IsNot Nothing Then NewCopy.AutoDecimalFormat = CType(Me.AutoDecimalFormat.Clone, DecimalFormatKind())

            NewCopy.VariableDecimalsWithinColumns = Me.VariableDecimalsWithinColumns
            NewCopy.LinesPerBlock = Me.LinesPerBlock
            NewCopy.DontRearrangeTitles = Me.DontRearrangeTitles
            NewCopy.ConvertNumericStringsToDouble = Me.ConvertNumericStringsToDouble
            NewCopy.KeepReportTogetherOnOnePage = Me.KeepReportTogetherOnOnePage
            NewCopy.LinesOnReportAdjustment = Me.LinesOnReportAdjustment

            NewCopy.DoNotFormatTaggedValues = Me.DoNotFormatTaggedValues

            NewCopy.NumExtraTableHorizontalLineSegments = Me.NumExtraTableHorizontalLineSegments

            NewCopy.DontPrintFirstPageLine = Me.DontPrintFirstPageLine
            NewCopy.DontPrintLastPageLine = Me.DontPrintLastPageLine

            ' Integer is a value type, so the cloned highlight list shares nothing with the
            ' source.
            If Me.HighlightedColumns IsNot Nothing _
            Then NewCopy.HighlightedColumns = CType(Me.HighlightedColumns.Clone, Integer())

            NewCopy.TableSubTitle = Me.TableSubTitle

            NewCopy.FromMatPrint = Me.FromMatPrint

            NewCopy.BlockSize = Me.BlockSize

            NewCopy.TextHold = Me.TextHold


            ' Returning the structure boxes it. Unboxing at the caller produces yet another value
            ' copy, while the duplicated arrays inside it are the ones built above.
            Return NewCopy

        End Function


    End Structure


    ''' <summary>
    ''' Fields declared with Dim inside a structure are Public. Assigning a ColumnSpec copies all
    ''' three fields.
    ''' </summary>
    Public Structure ColumnSpec
        Dim Color As System.Drawing.Color
        Dim Bold As Boolean
        Dim Amount As Long
    End Structure


    ''' <summary>
    ''' None is value 0, so an uninitialized BorderStyle2 field reads as None.
    ''' </summary>
    Public Enum BorderStyle2
        None
        First
        Second
    End Enum


    ''' <summary>
    ''' Members run from Kind0 = 0 through Kind12 = 12 in declaration order. This is the type of the
    ''' ReportTitleType field that Clone copies.
    ''' </summary>
    Public Enum ReportTitleKind
        Kind0
        Kind1
        Kind2
        Kind3
        Kind4
        Kind5
        Kind6
        Kind7
        Kind8
        Kind9
        Kind10
        Kind11
        Kind12
    End Enum


    ''' <summary>
    ''' Starting the list at -3 makes each later member one higher. Minus1 is -1, Zero is 0 and Ten
    ''' is 10, so each numeric value matches the number in its member's name.
    ''' </summary>
    Public Enum DecimalFormatKind
        Minus3 = -3
        Minus2
        Minus1
        Zero
        One
        Two
        Three
        Four
        Five
        Six
        Seven
        Eight
        Nine
        Ten
    End Enum


    Public Enum Orientation
        ''' <summary>
        ''' Default is a reserved word in Visual Basic, so the brackets are needed to use it as a
        ''' member name. Its value is 0.
        ''' </summary>
        [Default]
        Alternate
    End Enum


    ''' <summary>
    ''' Level0 through Level4 take the values 0 through 4.
    ''' </summary>
    Public Enum ParagraphStyles
        Level0
        Level1
        Level2
        Level3
        Level4
    End Enum


    ''' <summary>
    ''' First is 0, so it is the value of any AlignmentMode that has not been set.
    ''' </summary>
    Public Enum AlignmentMode
        First
        Second
        Third
    End Enum


    ''' <summary>
    ''' Holds only constants, so it carries no instance data. Its tags are read through the type
    ''' name, for example MarkupTags.BoldTag.
    ''' </summary>
    Public Structure MarkupTags


        ''' <summary>
        ''' TITLE is also the leading text of TITLE_BLANK. An exact string comparison tells the two
        ''' apart, but a starts-with test would match both.
        ''' </summary>
        Const TitleTag As String = "TITLE"
        Const TitleBlankTag As String = "TITLE_BLANK"
        Const BoldTag As String = "BOLD"
        Const UnderlineTag As String = "UNDERLINE"
        Const ItalicsTag As String = "ITALICS"
        Const ColorTag As String = "COLOR"
        Const NoHighlightTag As String = "NOHIGHLIGHT"


        ''' <summary>
        ''' SPAN begins each of the five SPAN_ tags that follow. Only an exact match identifies
        ''' plain SPAN, and a starts-with test would have to check the longer tags first.
        ''' </summary>
        Const SpanTag As String = "SPAN"
        Const SpanNoLineTag As String = "SPAN_NOLINE"
        Const SpanShortLineTag As String = "SPAN_SHORTLINE"
        Const SpanAtLeastOneLineTag As String = "SPAN_ATLEASTONELINE"
        Const SpanNarrowTag As String = "SPAN_NARROW"
        Const SpanWideTag As String = "SPAN_WIDE"

        Const InlineTag As String = "INLINE"
        Const FloatingTag As String = "FLOATING"
        Const TextTag As String = "TEXT"
        Const LinesInBlockTag As String = "LINESINBLOCK"

        ''' <summary>
        ''' Every tag value here is uppercase. An ordinal, case-sensitive comparison will only match
        ''' text written in that same case.
        ''' </summary>
        Const SkipTag As String = "SKIP"
        Const SeparatorTag As String = "SEPARATOR"


    End Structure


End Module
