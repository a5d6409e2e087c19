Imports GroupSequential

''' <summary>
''' The rules the jobs rest on, through the program's own code: the licence dates and the value
''' lists that every procedure reads its fields with.
''' </summary>
<Collection("Program")>
Public Class RuleTests

    Private Shared Function Trial(ByVal kind As LicenseModel.myLicense, ByVal trialEnd As Double, ByVal hardLimit As Double) As LicenseModel.LicenseInfo
        Dim info As New LicenseModel.LicenseInfo With {.License = kind, .MinValue = trialEnd, .MaxValue = hardLimit, .Port = CInt(DateTime.Today.ToOADate)}
        KeyValidator.UpdateLicense(info)
        Return info
    End Function

    <Fact>
    Public Sub TrialEndsAtItsEndDateAndAtTheVersionsLimit()
        Dim day As Double = DateTime.Today.ToOADate
        Assert.Equal(LicenseModel.myLicense.Trial_Full_30, Trial(LicenseModel.myLicense.Trial_Full_30, day + 5, day + 50).License)
        Assert.Equal(LicenseModel.myLicense.Trial_Full_30_Expired, Trial(LicenseModel.myLicense.Trial_Full_30, day - 1, day + 50).License)
        Assert.Equal(LicenseModel.myLicense.Trial_ExpiredDate, Trial(LicenseModel.myLicense.Trial_Full_30, day + 5, day - 1).License)
        Assert.Equal(LicenseModel.myLicense.Licensed_Expired, Trial(LicenseModel.myLicense.Licensed_WillExpire, day - 1, 0).License)
    End Sub

    <Fact>
    Public Sub ClockSetBackShortensTheTrial()
        Dim day As Double = DateTime.Today.ToOADate
        Dim info As New LicenseModel.LicenseInfo With {.License = LicenseModel.myLicense.Trial_Full_30, .MinValue = day + 20, .MaxValue = day + 50, .Port = CInt(day) + 10, .Retries = CInt(day)}
        KeyValidator.UpdateLicense(info)
        Assert.Equal(day + 10, info.MinValue)
        Assert.Equal(CInt(day) - 10, info.Retries)
        Assert.Equal(CInt(day), info.Port)
    End Sub

    <Fact>
    Public Sub KeysOfTheWrongShapeAreRefused()
        Assert.False(KeyValidator.IsValidKey("A1B2C3", "A"))
        Assert.False(KeyValidator.IsValidKey("1A2B3C4D5E6F7G8H9I0J", "A"))
        Assert.False(KeyValidator.IsValidKey(Nothing, "A"))
    End Sub

    <Fact>
    Public Sub ValueListsExpandRangesAndRefuseValuesOutOfRange()
        Dim values() As Double = Nothing, message As String = ""
        Assert.Equal(3, FormLauncher.ParseSequence("10 # 30 TO 10", 1000.0, 1.0, values, 1, 2, message))
        Assert.Equal({10.0, 20.0, 30.0}, values.Skip(1).Take(3).ToArray())
        Assert.Equal(2, FormLauncher.ParseSequence("0.05 0.01", 0.9999999999999999, 1.0E-100, values, 1, 2, message))
        Assert.Equal({0.01, 0.05}, values.Skip(1).Take(2).ToArray())
        Assert.Equal("", message)
        FormLauncher.ParseSequence("0.05 2", 0.9999999999999999, 1.0E-100, values, 1, 2, message)
        Assert.Contains("out of range", message)
        FormLauncher.ParseSequence("10 # 30", 1000.0, 1.0, values, 1, 2, message)
        Assert.Contains("step", message)
    End Sub
End Class
