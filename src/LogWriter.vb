''' <summary>
''' Start-up loading of the program's stored file lists and defaults.
''' </summary>
Module LogWriter

    ''' <summary>
    ''' Nothing in this program stores a file list for the start to load, so there is none to show.
    ''' </summary>
    Public Sub VisLoadFiles(ByVal showProgress As Boolean)
    End Sub

    ''' <summary>
    ''' Starts the list empty: nothing in this program stores or fills it.
    ''' </summary>
    Public Sub LoadArr(ByRef names() As String, ByVal showProgress As Boolean)
        ReDim names(0)
    End Sub

    ''' <summary>
    ''' Reads back the report defaults that the settings popup (ToolbarPopupFrm) logs when it closes,
    ''' under the same section and keys; a value never logged keeps the one the start set. Page
    ''' orientation, report font and highlighting are read later from the Options window's settings
    ''' (KeyValidator.LoadSettings), which the popup logs under its own keys as well.
    ''' </summary>
    Public Sub LoadDefaults()
        Globals.FooterFontSize = CInt(Val(ActivityLog.ReadEntry(ActivityLog.LogLevel.Settings, "Settings", "FooterSize", Globals.FooterFontSize)))
        Globals.HighlightSolvedForText = CInt(Val(ActivityLog.ReadEntry(ActivityLog.LogLevel.Settings, "Settings", "Highlight_Result_Text", Globals.HighlightSolvedForText)))
        Globals.SolveForTextColor = CInt(Val(ActivityLog.ReadEntry(ActivityLog.LogLevel.Settings, "Settings", "SolveFor_Color", Globals.SolveForTextColor)))
        Globals.AddPageBreakBetweenScenarios = CInt(Val(ActivityLog.ReadEntry(ActivityLog.LogLevel.Settings, "Settings", "PageBreaksBetweenScenario", Globals.AddPageBreakBetweenScenarios)))
    End Sub

End Module
