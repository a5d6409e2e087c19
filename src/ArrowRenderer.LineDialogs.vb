' Wraps the modal line dialogs in a save, edit, then commit-or-restore pattern. Each routine
' snapshots the caller's ByRef values and loads copies into a form. It shows the form modally,
' then either copies the form's values back or restores the snapshot, depending on the form's own
' canceled flag. Structures pass through DataFileUtils.DeepClone in both directions. Confirmed
' edits to line groups can also redraw a group button through RenderSplitButtonLine.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module ArrowRenderer
#Region "Line Estimation & Line Format"

    Public Sub ShowLineEstimation(ByVal GroupNumber As Integer, ByRef YearsToGo As Integer, ByRef DisplayYears As Integer, ByRef BaseAnalYear As Integer, ByRef PeriodsPerYear As Integer, ByRef RateUnitTimes As Double, ByVal EstimationType As Integer)

        Dim I As System.Windows.Forms.DialogResult
        Dim SaveYearsToGo As Integer
        Dim SaveDisplayYears As Integer
        Dim SaveBaseAnalYear As Integer
        Dim SavePeriodsPerYear As Integer
        Dim SaveRateUnitTimes As Double

        Dim LineForm As New Pass2023.LineEstimationFrm

        ' Snapshot the five ByRef settings before the form sees them, so the cancel branch can put
        ' them back.
        SaveYearsToGo = YearsToGo
        SaveDisplayYears = DisplayYears
        SaveBaseAnalYear = BaseAnalYear
        SavePeriodsPerYear = PeriodsPerYear
        SaveRateUnitTimes = RateUnitTimes

        With LineForm
            .EstimationType = EstimationType
            .Group = GroupNumber
            .YearsToGo = YearsToGo
            .DisplayYears = DisplayYears
            .BaseAnalYear = BaseAnalYear
            .PeriodsPerYear = PeriodsPerYear
            .RateUnitTimes = RateUnitTimes

            I = .ShowDialog()
            ' The choice between commit and restore uses the form's
            ' ManualEstimationAnalysisCanceled property, not the DialogResult held in I.
            If .ManualEstimationAnalysisCanceled = False Then
                ' GroupNumber is ByVal, so this assignment is not visible to the caller.
                GroupNumber = .Group
                YearsToGo = .YearsToGo
                DisplayYears = .DisplayYears
                BaseAnalYear = .BaseAnalYear
                PeriodsPerYear = .PeriodsPerYear
                RateUnitTimes = .RateUnitTimes
            Else
                YearsToGo = SaveYearsToGo
                DisplayYears = SaveDisplayYears
                BaseAnalYear = SaveBaseAnalYear
                PeriodsPerYear = SavePeriodsPerYear
                RateUnitTimes = SaveRateUnitTimes
            End If
            ' The form is disposed only after its properties have been read back; reversing the
            ' order would read from a disposed form.
            .Dispose()
        End With
        LineForm = Nothing
    End Sub

    Public Sub EditLineFormat(ByVal Label As String, ByRef LineGroups As PlotStructures.LineGroupsStructure, ByRef LineAddEnds As PlotStructures.LineAddEndsType, ByRef SymbolGroups As PlotStructures.SymbolGroupsStructure, ByVal DefaultGroup As Integer, Optional ByVal NoDefaultOption As Boolean = False)

        Dim I As System.Windows.Forms.DialogResult

        Dim SaveLineGroups As PlotStructures.LineGroupsStructure
        Dim SaveLineAddEnds As PlotStructures.LineAddEndsType

        ' This uses the My.Forms default instance rather than New. Disposing it below makes the
        ' next access to My.Forms.LineFormatFrm build a fresh form, so no earlier state carries
        ' over.
        Dim LineForm As Pass2023.LineFormatFrm = My.Forms.LineFormatFrm

        ' The snapshots are cloned, so changes made through the caller's references cannot alter
        ' the values used for restoring.
        SaveLineAddEnds = DataFileUtils.DeepClone(LineAddEnds)
        SaveLineGroups = DataFileUtils.DeepClone(LineGroups)

        LineForm.FormText = Label
        With LineForm
            .Groups = DataFileUtils.DeepClone(LineGroups)
            .LineAddEnds = DataFileUtils.DeepClone(LineAddEnds)
            ' SymbolGroups goes to the form as a copy, but it is never read back, so the caller's
            ' symbols are left unchanged.
            .SymbolGroups = DataFileUtils.DeepClone(SymbolGroups)
            .Group = DefaultGroup
            .NoDefaultOption = NoDefaultOption
            I = .ShowDialog
            If .LineFormatCanceled = False Then
                ' The results are cloned again on the way out, so the caller's structures are
                ' separate from the form's copies, which are disposed with the form.
                LineGroups = DataFileUtils.DeepClone(.Groups)
                LineAddEnds = DataFileUtils.DeepClone(.LineAddEnds)
            Else
                LineGroups = DataFileUtils.DeepClone(SaveLineGroups)
                LineAddEnds = DataFileUtils.DeepClone(SaveLineAddEnds)
            End If
            .Dispose()
        End With
        LineForm = Nothing
    End Sub

    Public Sub ShowLineDetail(ByVal Label As String, ByRef GroupButton As Button, ByRef LineGroups As PlotStructures.LineGroupsStructure, ByRef SymbolGroups As PlotStructures.SymbolGroupsStructure, ByVal DefaultGroup As Integer, Optional ByVal NoDefaultOption As Boolean = False)

        Dim I As System.Windows.Forms.DialogResult

        Dim SaveLineGroups As PlotStructures.LineGroupsStructure

        ' This is another default instance, disposed at the end for the same reason as in
        ' EditLineFormat.
        Dim LineForm As Pass2023.LineDetailFrm = My.Forms.LineDetailFrm

        SaveLineGroups = DataFileUtils.DeepClone(LineGroups)

        With LineForm
            .Group = DefaultGroup
            .FormText = Label
            .Groups = DataFileUtils.DeepClone(LineGroups)
            .SymbolGroups = DataFileUtils.DeepClone(SymbolGroups)
            .NoDefaultOption = NoDefaultOption
            I = .ShowDialog
            If .LineDetailCanceled = False Then
                LineGroups = DataFileUtils.DeepClone(.Groups)
                ' The group button is redrawn only on commit; after a cancel it keeps its earlier
                ' look.
                RenderSplitButtonLine(LineGroups, GroupButton, SymbolGroups)
            Else
                LineGroups = DataFileUtils.DeepClone(SaveLineGroups)
            End If
            .Dispose()
        End With
        LineForm = Nothing
    End Sub

    ''' <summary>
    ''' SymbolGroups is ByVal here and is used only to render the button, never edited.
    ''' </summary>
    Public Sub EditDefaultLineStyle(ByVal Label As String, ByRef GroupButton As Button, ByRef LineGroups As PlotStructures.LineGroupsStructure, ByRef LineAddEnds As PlotStructures.LineAddEndsType, ByVal SymbolGroups As PlotStructures.SymbolGroupsStructure, ByVal DefaultGroup As Integer, Optional ByVal NoDefaultOption As Boolean = False)

        Dim I As System.Windows.Forms.DialogResult

        Dim SaveLineGroups As PlotStructures.LineGroupsStructure
        Dim SaveLineAddEnds As PlotStructures.LineAddEndsType

        SaveLineGroups = DataFileUtils.DeepClone(LineGroups)
        SaveLineAddEnds = DataFileUtils.DeepClone(LineAddEnds)

        Dim LineForm As Pass2023.LineDefaultStyleFrm = My.Forms.LineDefaultStyleFrm
        ' This sets the window caption directly through Text, whereas the other dialogs receive
        ' the label through FormText.
        LineForm.Text = Label
        With LineForm
            .LineGroups = DataFileUtils.DeepClone(LineGroups)
            .LineAddEnds = DataFileUtils.DeepClone(LineAddEnds)
            .Group = DefaultGroup
            .NoDefaultOption = NoDefaultOption
            I = .ShowDialog
            If .LineDefaultStyleCanceled = False Then
                LineGroups = DataFileUtils.DeepClone(.LineGroups)
                LineAddEnds = DataFileUtils.DeepClone(.LineAddEnds)
                ' The button is drawn from the newly committed LineGroups, so it reflects the
                ' accepted style.
                RenderSplitButtonLine(LineGroups, GroupButton, SymbolGroups)
            Else
                LineGroups = DataFileUtils.DeepClone(SaveLineGroups)
                LineAddEnds = DataFileUtils.DeepClone(SaveLineAddEnds)
            End If
            .Dispose()
        End With
        LineForm = Nothing
    End Sub

    Friend Sub ShowDefaultStyleCompact(ByVal Label As String, ByRef GroupButton As Button, ByRef LineGroups As PlotStructures.LineGroupsStructure, ByVal DefaultGroup As Integer)

        ' These are local to this routine, so any line-end changes the dialog commits are dropped
        ' on return; only LineGroups reaches the caller.
        Dim LineAddEnds As PlotStructures.LineAddEndsType
        Dim SymbolGroups As New PlotStructures.SymbolGroupsStructure

        ' Passing True sets NoDefaultOption on the dialog, whatever the caller might want.
        EditDefaultLineStyle(Label, GroupButton, LineGroups, LineAddEnds, SymbolGroups, DefaultGroup, True)
    End Sub


#End Region

End Module
