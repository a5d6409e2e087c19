Partial Module ConfidenceCalculator


    ''' <summary>
    ''' Being a Structure, every assignment or ByVal pass copies all fields, so a change made to a
    ''' copy never reaches the original variable or array element.
    ''' </summary>
    Public Structure CalcOptions2
        ''' <summary>
        ''' Dim inside a Structure declares Public fields, so any code can read and write each
        ''' member directly.
        ''' </summary>
        Dim Frame As PanelObjects.PairEntry 'patient demo
        Dim FirstRow As Integer                             'patient code
        Dim HeaderText As String                               'Tên bệnh viện
        Dim FooterText As String                               'visit info
        Dim LabelText As String                               'diagnosis
        Dim NoteText As String                               'transfer in val
        Dim CodeText As String                               'transfer in code
        Dim Rank As Integer                              'transfer in id

        Dim Level As Integer                              'transfer final id
        Dim Prefix As String                               'transfer final val
        Dim Suffix As String                               'transfer final code
        Dim Caption As String                               'transfer final name

        ''' <summary>
        ''' In a fresh instance every Integer and Double is 0 and every String is Nothing, which
        ''' cannot be told apart from a stored zero.
        ''' </summary>
        Dim Columns As Integer
        Dim Rows As Integer
        Dim Margin As Integer                              'livestatus
        Dim Description As String
        Dim Summary As String
        Dim Tally As Integer

        Dim Ratio As Double                               'height
        Dim Offset As Double                               'weight
        Dim Source As String                               'sex
        Dim Target As String                               'nation
        Dim Keyword As String                               'reason

        Dim Scale As Double                               'ideal weight
        Dim Tolerance As Double                               'ideal height
        Dim Owner As String                               'prevention
        Dim Group As String
        Dim Tag As String
        Dim Priority As Integer
        Dim Reference As String                               'reason dropout
        ''' <summary>
        ''' The brackets are required because Alias is a reserved keyword; callers still write
        ''' .Alias.
        ''' </summary>
        Dim [Alias] As String                          'reason dropout detail
        Dim Locale As String
        Dim Unit As String                                   'reason dropout code

        Dim Dropout As DropoutTables.DropoutType
        Dim Width As Integer                                 'reason dropout ID
        Dim Height As Integer                                 'reason dropout index

        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
        Dim PaddingLeft As Integer
        Dim PaddingTop As Integer                              'lieu luong
        Dim PaddingRight As Integer                              'ngay thoi gian dung
        Dim PaddingBottom As Integer
        Dim SpacingX As Integer
        Dim SpacingY As Integer
        Dim MinWidth As Integer                              'ngay du lieu
        Dim MinHeight As Integer
        Dim MaxWidth As Integer
        Dim MaxHeight As Integer
        Dim OffsetX As Integer                              'ngay chi so
        Dim OffsetY As Integer
        Dim GridStep As Integer
        Dim Spread As Integer
        Dim Depth As Integer
        Dim Weight As Integer
        Dim Stride As Integer
        Dim ChartType As PanelObjects.PassChartType
        Dim PlotType As PanelObjects.PassPlotType


    End Structure

End Module
