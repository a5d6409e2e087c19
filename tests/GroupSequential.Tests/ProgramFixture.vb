Imports GroupSequential

''' <summary>
''' Starts the program once for all tests, the way its start does (My.MyApplication.OnCreateMainForm),
''' and answers the registration window with its own OK button as a user would.
''' </summary>
Public Class ProgramFixture
    Public ReadOnly MainForm As Form
    Public RegistrationShown As Boolean
    Public RegistrationText As String = ""

    Private Class TestApplication
        Inherits GroupSequential.My.MyApplication
        Public Function StartMainForm() As Form
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    Public Sub New()
        AddHandler Application.Idle, AddressOf CloseRegistration
        MainForm = New TestApplication().StartMainForm()
        RemoveHandler Application.Idle, AddressOf CloseRegistration
        MainForm.Show()
        Application.DoEvents()
    End Sub

    Private Sub CloseRegistration(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf f Is Pass2023.RegistrationFrm AndAlso f.Visible Then
                RegistrationShown = True
                RegistrationText = String.Join("|", AllText(f))
                CType(f, Pass2023.RegistrationFrm).ButtonClose.PerformClick()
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
