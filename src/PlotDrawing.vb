Module PlotDrawing

    Public Structure AxisParmsType2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BorderBoxPlotType2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BorderDTraceType2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BorderDotPlotType2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure BorderHistoType2
        Dim Placeholder_ As Integer
    End Structure

    Public Enum ColorPalette
        CustomCount
        DefaultCount
        StandardCount
        pd_Palette_Main_Background_Base_Count
        pd_Palette_Main_Background_Dictionary_Count
        pd_Palette_Main_Background_Object_Count
    End Enum

    Public Structure ColorTableInfo
        Dim Placeholder_ As Integer
    End Structure

    Public Structure DocumentLayout
        Dim Placeholder_ As Integer
    End Structure

    Public Structure DrawState
        Dim Placeholder_ As Integer
    End Structure

    Public Structure FillPair
        Dim Placeholder_ As Integer
    End Structure

    Public Structure FillStructure2
        Dim Placeholder_ As Integer
    End Structure

    Public Enum FormType
        Axis
        BorderBoxPlot
        BorderDTracePlot
        BorderDotPlot
        BorderHistoPlot
        LineDefaultStyle
        LineFormat
        Standard
        Symbol
    End Enum

    Public Structure GridInfo
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LineAddEndsType2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LineChangeAllStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure LineGroupsStructure2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure MetaType2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure RampInfo
        Dim Placeholder_ As Integer
    End Structure

    Public Structure ShapeStructure2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymbolChangeAllStructure
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymbolGroupsStructure2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymbolStructure2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure SymbolTable
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TextLineStructure2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TickmarkStructure2
        Dim Placeholder_ As Integer
    End Structure

    Public Structure TrackerState
        Dim Placeholder_ As Integer
    End Structure

    Public Enum VariableDataType
        Alphanumeric
        Numeric
    End Enum

End Module
