' Checks the shape of license keys, moves a LicenseModel.LicenseInfo record from trial or
' time-limited states into the matching expired state, masks keys for display and keeps two
' persisted day numbers. LoadLicense fills Retries and Port in Globals.LicenseStatus from values
' read through ActivityLog.ReadEntry, writing them back when they are missing or outdated.
' UpdateLicense then treats the Port of the record it gets as the latest day seen, so setting the
' clock back cannot extend a trial. GetEdition and RefreshRegistration read the same shared
' Globals.LicenseStatus, and all dates are OLE Automation day numbers.
Option Strict Off
Option Explicit On
Partial Module KeyValidator
    ''' <summary>
    ''' Starts from True and only ever clears the flag, so any failed check or any exception yields
    ''' False; the rejected-prefix check does not return early, and later checks still run.
    ''' </summary>
    Public Function IsValidKey(key As String, prefix As String) As Boolean
        Dim isValid As Boolean = True

        Try

            Dim keyLength As Integer

            keyLength = key.Length
            ' A key shorter than 20 characters can never hold a 20-character body, so it fails at
            ' once.
            If keyLength < 20 Then Return False

            ' Allowed characters for the odd positions of the body; each key character is
            ' upper-cased before it is looked up here.
            Dim validChars As String() = {StringTable.GetResourceString(3505), StringTable.GetResourceString(3485), StringTable.GetResourceString(3465), StringTable.GetResourceString(3428), StringTable.GetResourceString(264510), StringTable.GetResourceString(124839), StringTable.GetResourceString(124833), StringTable.GetResourceString(276827), StringTable.GetResourceString(276830), StringTable.GetResourceString(276833), StringTable.GetResourceString(271088), StringTable.GetResourceString(178762), StringTable.GetResourceString(74384), StringTable.GetResourceString(86682), StringTable.GetResourceString(276836), StringTable.GetResourceString(247314), StringTable.GetResourceString(124827), StringTable.GetResourceString(65268), StringTable.GetResourceString(276839), StringTable.GetResourceString(276842), StringTable.GetResourceString(271078), StringTable.GetResourceString(276845), StringTable.GetResourceString(276848)}

            ' Rejects keys whose first four characters, upper-cased, equal a fixed word built from
            ' three table entries and one extra resource string.
            If UCase(Left(key, 4)) = validChars(2) & StringTable.GetResourceString(271091) & validChars(15) & validChars(4) Then isValid = False

            Dim keyBody As String, pos As Integer, digitPos As Integer, charPos As Integer, ch As String

            ' Finds the first digit; the body starts one character before it, and keyLength - pos
            ' + 2 is the number of characters from that letter to the end. Example: a 22-character
            ' key with its first digit at position 4 gives Min2(20, 22) and a body from position
            ' 3, which must then be exactly 20 long. A digit in position 1 fails the key, and with
            ' no digit at all keyLength stays the full key length.
            For pos = 1 To keyLength
                ch = Mid(key, pos, 1)
                If IsNumeric(ch) Then
                    If pos > 1 Then
                        digitPos = pos - 1
                        keyLength = MathHelper.Min2(keyLength - pos + 2, keyLength)
                        keyBody = Mid(key, pos - 1, keyLength)
                        Exit For
                    Else
                        isValid = False
                        Exit For
                    End If
                End If
            Next

            'it depends on the number of digits
            If keyLength <> 20 Then isValid = False

            ' The body's first letter is upper-cased but prefix is not, so a lower-case prefix
            ' never matches.
            If UCase(Left(keyBody, 1)) <> prefix Then isValid = False

            If isValid Then
                ' The body alternates letter and digit: odd positions must be in validChars and
                ' even positions numeric, giving 10 letters and 10 digits in a 20-character body.
                For charPos = 1 To keyLength
                    ch = Mid(keyBody, charPos, 1)
                    If charPos Mod 2 = 0 Then
                        If Not IsNumeric(ch) Then
                            isValid = False
                            Exit For
                        End If
                    Else
                        If Not validChars.Contains(UCase(ch)) Then
                            isValid = False
                            Exit For
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            isValid = False
        End Try

        Return isValid
    End Function
    Public Sub UpdateLicense(ByRef info As LicenseModel.LicenseInfo)

        ' Takes the later of today and the stored Port day, so a clock set back behind the last
        ' day seen does not count as an earlier date.
        Dim currentDate As Double = MathHelper.Max2(Today.ToOADate, CDbl(info.Port))

        ' Negative day numbers fall before the OLE Automation base date; such a value is moved
        ' forward by 1086 years with month and day kept, and MaxValue gets the same treatment
        ' below.
        If info.MinValue < 0 Then
            Dim minDate As DateTime = DateTime.FromOADate(info.MinValue)
            info.MinValue = DateSerial(minDate.Year + 1086, minDate.Month, minDate.Day).ToOADate
        End If

        Select Case info.License
            Case LicenseModel.myLicense.Trial_Full_7, LicenseModel.myLicense.Trial_Full_30, LicenseModel.myLicense.Trial_Limited_30

                info.IsTrial = False

                If info.MaxValue < 0 Then
                    Dim maxDate As DateTime = DateTime.FromOADate(info.MaxValue)
                    info.MaxValue = DateSerial(maxDate.Year + 1086, maxDate.Month, maxDate.Day).ToOADate
                End If

                ' MinValue never ends up after MaxValue, so passing MaxValue also means passing
                ' MinValue.
                If info.MaxValue < info.MinValue Then
                    info.MinValue = info.MaxValue
                End If
                ' Passing MaxValue gives the single date-expired state for every trial kind;
                ' passing only MinValue maps each trial kind to its own expired variant.
                If currentDate > info.MaxValue Then
                    info.License = LicenseModel.myLicense.Trial_ExpiredDate
                    info.MinValue = info.MaxValue
                ElseIf currentDate > info.MinValue Then
                    'OK trial has expired
                    If info.License = LicenseModel.myLicense.Trial_Full_30 Then
                        info.License = LicenseModel.myLicense.Trial_Full_30_Expired
                    ElseIf info.License = LicenseModel.myLicense.Trial_Full_7 Then
                        info.License = LicenseModel.myLicense.Trial_Full_7_Expired
                    Else
                        info.License = LicenseModel.myLicense.Trial_Limited_30_Expired
                    End If
                Else 'not expierd, check if system time has been reversed
                    'manage trial period reveersal
                    If Today.ToOADate < info.Port Then
                        ' The clock is behind Port: the gap in days is subtracted from both
                        ' Retries and MinValue, Port is lowered to today, and both values are
                        ' persisted under the keys LoadLicense reads. Example: Port 45010, today
                        ' 45000 and MinValue 45020 give shift 10, MinValue 45010 and Port 45000.
                        ' The recursive call then sees currentDate 45000 and, with today no longer
                        ' below Port, stops after that one extra pass.
                        Dim shift As Integer = CInt(info.Port - Today.ToOADate)
                        info.Retries -= shift
                        info.Port = CInt(Today.ToOADate)
                        ActivityLog.WriteEntry(ActivityLog.LogLevel.Info, StringTable.GetResourceString(202340), StringTable.GetResourceString(274262), CStr(info.Retries), True)
                        ActivityLog.WriteEntry(ActivityLog.LogLevel.Info, StringTable.GetResourceString(202340), StringTable.GetResourceString(276851), CStr(info.Port), True)

                        info.MinValue -= shift
                        'In case the date is set back too much, just loop again
                        UpdateLicense(info)
                        Exit Sub
                    End If
                End If

            ' Paid time-limited licenses expire once the current day passes MinValue; a license
            ' kind not listed in any Case is left unchanged.
            Case LicenseModel.myLicense.Licensed_WillExpire
                If currentDate > info.MinValue Then
                    info.IsTrial = False
                    info.License = LicenseModel.myLicense.Licensed_Expired
                End If
            Case LicenseModel.myLicense.Licensed_Student
                If currentDate > info.MinValue Then
                    info.IsTrial = False
                    info.License = LicenseModel.myLicense.Licensed_ExpiredStudent
                End If
            Case LicenseModel.myLicense.Licensed_StudentLab
                If currentDate > info.MinValue Then
                    info.IsTrial = False
                    info.License = LicenseModel.myLicense.Licensed_ExpiredStudentLab
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Acts only when IsEnabled is False and nothing is stored under its key: it copies IsTrial
    ''' into IsEnabled and persists it. Once a value is stored, later calls leave the flag alone.
    ''' </summary>
    Private Sub RefreshRegistration()
        If Not Globals.LicenseStatus.IsEnabled Then
            Dim storedValue As String = ActivityLog.ReadEntry(ActivityLog.LogLevel.Info, StringTable.GetResourceString(202340), StringTable.GetResourceString(274424), "", 500)

            If storedValue = "" Then
                Globals.LicenseStatus.IsEnabled = Globals.LicenseStatus.IsTrial
                ActivityLog.WriteEntry(ActivityLog.LogLevel.Info, StringTable.GetResourceString(202340), StringTable.GetResourceString(274424), CStr(Globals.LicenseStatus.IsEnabled), True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Trial status or a full seven- or thirty-day trial license gives Primary, the limited
    ''' thirty-day trial gives Secondary, and every other license gives Tertiary; the value argument
    ''' does not affect the result.
    ''' </summary>
    Public Function GetEdition(value As Integer) As Edition

        If Globals.LicenseStatus.IsTrial Then
            Return Edition.Primary
        Else
            If Globals.LicenseStatus.License = LicenseModel.myLicense.Trial_Full_7 Or
        Globals.LicenseStatus.License = LicenseModel.myLicense.Trial_Full_30 Then
                Return Edition.Primary
            Else
                If Globals.LicenseStatus.License = LicenseModel.myLicense.Trial_Limited_30 Then
                    Return Edition.Secondary
                Else
                    Return Edition.Tertiary
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns one particular key, matched case-insensitively, unchanged; any other key is split on
    ''' a separator and everything but its last four characters is hidden.
    ''' </summary>
    Public Function MaskKey(key As String) As String
        Dim masked As String = ""
        If UCase(key) = UCase(StringTable.GetResourceString(276804)) Then
            masked = key
        Else
            Dim parts(0) As String
            ' parts is read from index 1 to count; a count of zero leaves the result empty.
            Dim count As Integer = SeriesSpecParser.SplitString(key, StringTable.GetResourceString(168505), parts)
            If count > 0 Then
                masked = ""
                ' Each earlier part becomes mask characters of the same length plus the separator,
                ' and StrDup repeats the first character of the mask string. Example: parts of 5,
                ' 5 and 6 characters give 5 mask characters, separator, 5 mask characters,
                ' separator, 2 mask characters and the last 4 characters.
                For index As Integer = 1 To count
                    If index < count Then
                        masked += StrDup(parts(index).Length, StringTable.GetResourceString(276924))
                        masked += StringTable.GetResourceString(168505)
                    Else
                        ' A last part of 4 characters or fewer is shown in full.
                        If parts(count).Length > 4 Then
                            Dim tail As String = Right(parts(count), 4)
                            masked += StrDup(parts(index).Length - 4, StringTable.GetResourceString(276924))
                            masked += tail
                        Else
                            masked += parts(count)
                        End If
                    End If
                Next index

            End If
        End If
        Return masked
    End Function
    Public Sub LoadLicense()

        ' Whole-day number for today, the unit both persisted counters use.
        Dim todayValue As Integer = CInt(Today.ToOADate)

        ' An empty license file only logs a warning, and loading continues.
        If FileNameHelper.GetLength(Globals.LicenseFileName) = 0 Then
            ActivityLog.WriteEntry(ActivityLog.LogLevel.Warning, StringTable.GetResourceString(274335), StringTable.GetResourceString(274344), StringTable.GetResourceString(2675), True)
        End If


        With Globals.LicenseStatus

            ' Val turns unreadable stored text into 0, which then counts as never set.
            .Retries = CInt(Val(ActivityLog.ReadEntry(ActivityLog.LogLevel.Info, StringTable.GetResourceString(202340), StringTable.GetResourceString(274262), StringTable.GetResourceString(2675), 500)))

            ' On the first run, Retries is seeded with today's day number and stored.
            If Globals.LicenseStatus.Retries = 0 Then
                Globals.LicenseStatus.Retries = todayValue
                Dim dateText As String = Trim(CStr(todayValue))
                ActivityLog.WriteEntry(ActivityLog.LogLevel.Info, StringTable.GetResourceString(202340), StringTable.GetResourceString(274262), dateText, True)
            End If

            .Port = CInt(Val(ActivityLog.ReadEntry(ActivityLog.LogLevel.Info, StringTable.GetResourceString(202340), StringTable.GetResourceString(276851), StringTable.GetResourceString(2675), 500)))

            ' Port never moves backward here: a stored day later than today is kept, so Port holds
            ' the latest day seen, which UpdateLicense compares against the clock.
            If todayValue <> Globals.LicenseStatus.Port Then
                If todayValue < Globals.LicenseStatus.Port Then todayValue = Globals.LicenseStatus.Port
                Globals.LicenseStatus.Port = todayValue
                Dim dateText As String = Trim(CStr(todayValue))
                ActivityLog.WriteEntry(ActivityLog.LogLevel.Info, StringTable.GetResourceString(202340), StringTable.GetResourceString(276851), dateText, True)
            End If

        End With
    End Sub
End Module
