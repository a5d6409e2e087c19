Imports Pass2023

''' <summary>
''' The application's form instances under the names the plot and shell code use: the default
''' instances of My.Forms, the main window and the tool windows. A class, so its members do not
''' shadow names in unqualified code.
''' </summary>
NotInheritable Class AppHost

    Private Sub New()
    End Sub

    Public Shared ReadOnly Forms As New FormsCollection
    Public Shared ReadOnly AxisDialogs As New AxisDialogsCollection

    ''' <summary>Whether a tool window is open; every flag name asks the same thing. Close
    ''' closes its open instances.</summary>
    Public Class ToolFormState
        Private ReadOnly formType As Type
        Public Sub New(ByVal t As Type)
            formType = t
        End Sub
        Public ReadOnly Property IsLoaded As Boolean
            Get
                Return Application.OpenForms.Cast(Of Form)().Any(Function(f) formType.IsInstanceOfType(f))
            End Get
        End Property
        Public ReadOnly Property IsOpen As Boolean
            Get
                Return IsLoaded
            End Get
        End Property
        Public ReadOnly Property IsShown As Boolean
            Get
                Return IsLoaded
            End Get
        End Property
        Public ReadOnly Property IsActive As Boolean
            Get
                Return IsLoaded
            End Get
        End Property
        Public ReadOnly Property IsDisplayed As Boolean
            Get
                Return IsLoaded
            End Get
        End Property
        Public ReadOnly Property IsInUse As Boolean
            Get
                Return IsLoaded
            End Get
        End Property
        Public ReadOnly Property IsRunning As Boolean
            Get
                Return IsLoaded
            End Get
        End Property
        Public ReadOnly Property IsOpened As Boolean
            Get
                Return IsLoaded
            End Get
        End Property
        Public Sub Close()
            For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) formType.IsInstanceOfType(x)).ToList()
                f.Close()
            Next
        End Sub
    End Class

    Public Class FormsCollection
        Public Function MainForm() As Form
            Return My.Forms.MainScreenFrm
        End Function
        Public Function GetPASSForm() As Form
            Return My.Forms.PASSFrm
        End Function
        Public Function GetRegistrationForm() As RegistrationFrm
            Return My.Forms.RegistrationFrm
        End Function
        Public Sub SetRegistrationForm(ByVal frm As RegistrationFrm)
            My.Forms.RegistrationFrm = frm
        End Sub
        Public Function GetSpreadsheetForm() As SpreadsheetFrm
            Return My.Forms.SpreadsheetFrm
        End Function
        Public Sub SetSpreadsheetForm(ByVal frm As SpreadsheetFrm)
            My.Forms.SpreadsheetFrm = frm
        End Sub
        Public Function ToolForm1() As ToolFormState
            Return New ToolFormState(GetType(ProbCalcFrm))
        End Function
        Public Function ToolForm2() As ToolFormState
            Return New ToolFormState(GetType(SigmaFrm))
        End Function
        Public Function ToolForm3() As ToolFormState
            Return New ToolFormState(GetType(ChiSquareFrm))
        End Function
        Public Function ToolForm4() As ToolFormState
            Return New ToolFormState(GetType(KappaFrm))
        End Function
        Public Function ToolForm5() As ToolFormState
            Return New ToolFormState(GetType(OddsRatioFrm))
        End Function
        Public Function ToolForm6() As ToolFormState
            Return New ToolFormState(GetType(SurviveFrm))
        End Function
        Public Function ToolForm7() As ToolFormState
            Return New ToolFormState(GetType(Means2SmFrm))
        End Function
        Public Function ToolForm8() As ToolFormState
            Return New ToolFormState(GetType(MacroFrm))
        End Function
        Public Function ToolForm9() As ToolFormState
            Return New ToolFormState(GetType(PrintingFrm))
        End Function
        Public Function ScatterPlotFrm1() As ScatterPlotFrm1
            Return My.Forms.ScatterPlotFrm1
        End Function
        Public Function GetScatterPlotForm() As ScatterPlotFrm1
            Return My.Forms.ScatterPlotFrm1
        End Function
        Public Function SurfacePlot3DFrm() As SurfacePlot3DFrm
            Return My.Forms.SurfacePlot3DFrm
        End Function
        Public Function HistogramFrm() As HistogramFrm
            Return My.Forms.HistogramFrm
        End Function
        Public Function MetaDisplayFrm() As MetaDisplayFrm
            Return My.Forms.MetaDisplayFrm
        End Function
        Public Function SymbolFrm() As SymbolFrm
            Return My.Forms.SymbolFrm
        End Function
        Public Function SymbolFrm2() As SymbolFrm2
            Return My.Forms.SymbolFrm2
        End Function
        Public Function BarsFrm() As BarsFrm
            Return My.Forms.BarsFrm
        End Function
        Public Function FillColorFrm() As FillColorFrm
            Return My.Forms.FillColorFrm
        End Function
        Public Function FillColorFrm2() As FillColorFrm2
            Return My.Forms.FillColorFrm2
        End Function
        Public Function TextFormatFrm() As TextFormatFrm
            Return My.Forms.TextFormatFrm
        End Function
        Public Function TickmarksFrm() As TickmarksFrm
            Return My.Forms.TickmarksFrm
        End Function
        Public Function GetTicksScaleNumberFrm() As TicksScaleNumberFrm
            Return My.Forms.TicksScaleNumberFrm
        End Function
        Public Function LineDefaultStyleFrm() As LineDefaultStyleFrm
            Return My.Forms.LineDefaultStyleFrm
        End Function
        Public Function LineDetailFrm() As LineDetailFrm
            Return My.Forms.LineDetailFrm
        End Function
        Public Function LineFormatFrm() As LineFormatFrm
            Return My.Forms.LineFormatFrm
        End Function
        Public Function BorderBoxFrm() As BorderBoxFrm
            Return My.Forms.BorderBoxFrm
        End Function
        Public Function BorderDotFrm() As BorderDotFrm
            Return My.Forms.BorderDotFrm
        End Function
        Public Function BorderDTraceFrm() As BorderDTraceFrm
            Return My.Forms.BorderDTraceFrm
        End Function
        Public Function BorderHistoFrm() As BorderHistoFrm
            Return My.Forms.BorderHistoFrm
        End Function
    End Class

    ''' <summary>The plot editing dialogs, under the names the dialog helpers use.</summary>
    Public Class AxisDialogsCollection
        Public Function GetMainForm() As Form
            Return My.Forms.MainScreenFrm
        End Function
        Public Function DD() As OptionsFrm
            Return My.Forms.OptionsFrm
        End Function
        Public Function GSPlotForm() As GSPlotForm
            Return My.Forms.GSPlotForm
        End Function
        Public Function ShapeFrm() As ShapeFrm
            Return My.Forms.ShapeFrm
        End Function
        Public Function GetFillColorFrm() As FillColorFrm
            Return My.Forms.FillColorFrm
        End Function
        Public Function TextFormatFrm() As TextFormatFrm
            Return My.Forms.TextFormatFrm
        End Function
        Public Function TextLayoutFrm() As TextLayoutFrm
            Return My.Forms.TextLayoutFrm
        End Function
        Public Function TickmarksFrm() As TickmarksFrm
            Return My.Forms.TickmarksFrm
        End Function
        Public Function TickmarksForm() As TickmarksFrm
            Return My.Forms.TickmarksFrm
        End Function
        Public Function SymbolForm() As SymbolFrm
            Return My.Forms.SymbolFrm
        End Function
        Public Function LineFormatForm() As LineFormatFrm
            Return My.Forms.LineFormatFrm
        End Function
        Public Function LineDefaultStyleForm() As LineDefaultStyleFrm
            Return My.Forms.LineDefaultStyleFrm
        End Function
        Public Function BorderBoxForm() As BorderBoxFrm
            Return My.Forms.BorderBoxFrm
        End Function
        Public Function BorderDotForm() As BorderDotFrm
            Return My.Forms.BorderDotFrm
        End Function
        Public Function BorderDTraceForm() As BorderDTraceFrm
            Return My.Forms.BorderDTraceFrm
        End Function
        Public Function BorderHistoForm() As BorderHistoFrm
            Return My.Forms.BorderHistoFrm
        End Function
    End Class

End Class
