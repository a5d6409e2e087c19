Imports GroupSequential

<Collection("Program")>
Public Class StartTests
    Private ReadOnly Program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    <Fact>
    Public Sub StartShowsRegistrationThenMainWindow()
        Assert.True(Program.RegistrationShown)
        Assert.IsType(Of Pass2023.MainScreenFrm)(Program.MainForm)
        Assert.True(Program.MainForm.Visible)
        Assert.False(Application.OpenForms.Cast(Of Form).Any(Function(f) TypeOf f Is Pass2023.SplashScreenFrm AndAlso f.Visible))
        Assert.NotNull(Globals.MainOutputForm)
        Assert.NotNull(Globals.SecondaryOutputForm)
        Assert.Equal(Globals.ReportPrefix, Program.MainForm.Text)
        Assert.Equal(CDec(UBound(Globals.Procs)), CType(Program.MainForm, Pass2023.MainScreenFrm).ProcedureNumber.Maximum)
    End Sub

    <Fact>
    Public Sub TrialPastTheVersionsExpiryIsExpired()
        ' The version's hard limit (4 May 2023) lies in the past, so the trial is expired and the
        ' registration window says so; nothing lets the copy pass as licensed.
        Assert.Equal(LicenseModel.myLicense.Trial_ExpiredDate, Globals.LicenseStatus.License)
        Assert.False(Globals.LicenseStatus.IsTrial)
        Assert.Contains("expired", Program.RegistrationText)
        Assert.Equal(DateSerial(2023, 5, 4).ToOADate, Globals.LicenseStatus.MinValue)
    End Sub
End Class
