Imports GroupSequential

''' <summary>
''' Starts the program once for all tests, the way its start does (My.MyApplication.OnCreateMainForm),
''' and answers the registration window with its own OK button as a user would. While tests run,
''' message boxes are answered with OK and their texts kept in Messages.
''' </summary>
Public Class ProgramFixture
    Public ReadOnly MainForm As Form
    Public RegistrationShown As Boolean
    Public RegistrationText As String = ""
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>A test's own answer to a modal window, tried before the usual close; True when it answered.</summary>
    Public Answer As Func(Of Form, Boolean)

    Private Class TestApplication
        Inherits GroupSequential.My.MyApplication
        Public Function StartMainForm() As Form
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    Public Sub New()
        AddHandler Application.Idle, AddressOf AnswerDialogs
        MainForm = New TestApplication().StartMainForm()
        MainForm.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Opens procedure procNum from the main window as a user would (number, then Open). The
    ''' program allows six procedures open at once, so the ones opened before are closed first.
    ''' </summary>
    Public Function Open(ByVal procNum As Integer) As Pass2023.PanelFrm
        For i As Integer = 1 To Globals.NumProc
            If Globals.Procs(i).IsEnabled <> 0 AndAlso i <> procNum Then
                Globals.Procs(i).IsEnabled = 0
                If Globals.PanelForms(i) IsNot Nothing Then Globals.PanelForms(i).Hide()
                Globals.PanelForms(i) = Nothing
            End If
        Next
        Dim main = CType(MainForm, Pass2023.MainScreenFrm)
        main.ProcedureNumber.Value = procNum
        main.Btn_Open.PerformClick()
        Application.DoEvents()
        Return Globals.PanelForms(procNum)
    End Function

    ''' <summary>
    ''' Opens the Options window as a user would from procedure window frm (its Options button, then
    ''' the popup's button to the Options window) and hands it to answer, which ends with OK or Cancel.
    ''' </summary>
    Public Sub OpenOptions(ByVal frm As Pass2023.PanelFrm, ByVal answer As Action(Of Pass2023.OptionsFrm))
        Dim answered = False
        Me.Answer = Function(f)
                        If Not TypeOf f Is Pass2023.OptionsFrm Then Return False
                        If Not answered Then answered = True : answer(CType(f, Pass2023.OptionsFrm))
                        Return True
                    End Function
        Try
            frm.Btn_Options.PerformClick()
            CType(CType(frm.popupHelper.Items(0), ToolStripControlHost).Control, Pass2023.ToolbarPopupFrm).Btn_AllReportOptions.PerformClick()
        Finally
            Me.Answer = Nothing
        End Try
        Assert.True(answered)
    End Sub

    ''' <summary>
    ''' Sets the calculation options in the Options window: both precisions as powers of ten, the
    ''' maximum iterations and, when given, the largest N; then OK.
    ''' </summary>
    Public Sub SetOptions(ByVal frm As Pass2023.PanelFrm, ByVal toleranceExponent As Integer, ByVal maxIterations As Integer, Optional ByVal maxN As Integer = 0)
        OpenOptions(frm, Sub(options)
                             options.SpinBox3.Value = toleranceExponent
                             options.SpinBox0.Value = toleranceExponent
                             options.SpinBox4.Value = maxIterations
                             If maxN > 0 Then options.SpinBox2.Value = maxN
                             options.Btn_OK.PerformClick()
                         End Sub)
    End Sub

    Private Sub AnswerDialogs(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible Then Continue For
            If TypeOf f Is Pass2023.RegistrationFrm Then
                RegistrationShown = True
                RegistrationText = String.Join("|", AllText(f))
                CType(f, Pass2023.RegistrationFrm).ButtonClose.PerformClick()
            ElseIf f.Modal AndAlso Answer IsNot Nothing AndAlso Answer(f) Then
            ElseIf f.Modal Then
                ' Mono's message box keeps its text in a private field.
                Messages.Add(String.Join("|", f.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f)))))
                f.Close()
            End If
        Next
    End Sub

    Public Shared Iterator Function AllText(ByVal c As Control) As IEnumerable(Of String)
        Yield c.Text
        For Each child As Control In c.Controls
            For Each t In AllText(child)
                Yield t
            Next
        Next
    End Function
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
