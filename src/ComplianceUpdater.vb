' Checks a trial program's version against a downloaded compliance list and downgrades or reports
' its license when the version is listed. DownloadCompliance is the entry point. IsCheckDue
' decides whether to run. The fetched XML goes to ParseComplianceXml, which calls ExtractRecord
' once per severity to fill Program.Options. RunStatusHandler then caches that outcome through
' ProcessStep and acts on it through HandleStatus. Status and message texts persist in per-user
' settings under one shared section key, so a failed download falls back to the result cached by
' the last successful run, while ReportFailure and FindMatchingRecord share two parallel settings
' lists of failed timeouts and product codes.
Imports System.Net

Module ComplianceUpdater
    Private Const UpdateUrl As String = "https://updates.example/passcompliance.xml"
    Private Const LocalFilePath As String = "N:\RENLEVO & PASS Software\Compliance\passcompliance.xml"

    ''' <summary>
    ''' Check interval in days. IsCheckDue loads it from settings, and ParseComplianceXml saves the
    ''' XML's interval when it differs. Until IsCheckDue loads it, it holds 0 or whatever it last
    ''' held.
    ''' </summary>
    Private _currentStep As Integer
    ''' <summary>
    ''' When False, IsCheckDue marks the program Compliant and no download or status handling
    ''' happens.
    ''' </summary>
    Private _enforcementEnabled As Boolean = True

    ''' <summary>
    ''' Program is passed ByRef and every step below writes its result into Program.Options or the
    ''' license fields, so callers read the outcome from Program rather than a return value.
    ''' </summary>
    Friend Sub DownloadCompliance(ByRef Program As LicenseModel.LicenseInfo)
        ' Passing True skips the interval test in IsCheckDue, so every trial program is checked on
        ' each call; non-trial programs return here untouched.
        If Not IsCheckDue(True, Program) Then Exit Sub
        Try
            Dim myDocument As String
            Dim client As WebClient = New WebClient
            ' DownloadString throws on network or HTTP errors, and the parser throws on malformed
            ' XML or a bad flag value; both send control to the Catch below.
            myDocument = client.DownloadString(StringTable.GetResourceString(258688))
            client.Dispose()

            ParseComplianceXml(myDocument, Program)
            ' Downloaded tells RunStatusHandler to cache this result and tells HandleStatus that a
            ' Failed status is new and must be reported.
            Program.Options.Downloaded = True
        Catch ex As Exception
            Program.Options.Downloaded = False
            ' Restores the status and texts cached by the last successful run; with nothing cached
            ' the status reads as 0, which is Compliant.
            ProcessStep(0, Program)
            ' A cached non-Compliant status stops here without HandleStatus running again; a
            ' Compliant one falls through, where HandleStatus does nothing for it.
            If Program.Options.Status <> ComplianceLevel.Compliant Then Exit Sub
        End Try
        RunStatusHandler(True, Program)
    End Sub

    ''' <summary>
    ''' Stages pair up on shared keys: 0 reads what 1 writes (status, texts and check date), and 2
    ''' reads what 3 writes (texts from the last reported failure). Any other stage does nothing.
    ''' </summary>
    Private Sub ProcessStep(ByVal Stage As Integer, ByRef Program As LicenseModel.LicenseInfo)
        Select Case Stage
            Case 0
                ' The default "0" makes a missing setting read as Compliant.
                Program.Options.Status = CType(MathHelper.ToNumber(ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258804), CStr(0), 500)), ComplianceLevel)
                Program.Options.Heading = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258809), "", 500)
                Program.Options.Summary = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258832), "", 500)
                Program.Options.Footer = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258853), "", 500)
                Program.Options.Notes = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258872), "", 500)
                Program.Options.Reference = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258887), "", 500)
            Case 1
                ' Stores today as an OLE Automation day number; IsCheckDue subtracts it from
                ' today's number to count days since the last check.
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258898), CStr(Today.ToOADate), True)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258804), CStr(Program.Options.Status), True)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258809), Program.Options.Heading, False)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258832), Program.Options.Summary, False)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258853), Program.Options.Footer, False)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258872), Program.Options.Notes, False)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258887), Program.Options.Reference, False)
            Case 2
                ' These keys differ from stage 0's, so failure texts survive later stage 1 saves
                ' of ordinary check results.
                Program.Options.Heading = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258971), "", 500)
                Program.Options.Summary = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258998), "", 500)
                Program.Options.Footer = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259023), "", 500)
                Program.Options.Notes = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259046), "", 500)
                Program.Options.Reference = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259065), "", 500)
            Case 3
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258971), Program.Options.Heading, False)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258998), Program.Options.Summary, False)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259023), Program.Options.Footer, False)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259046), Program.Options.Notes, False)
                ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259065), Program.Options.Reference, False)
        End Select
    End Sub

    ''' <summary>
    ''' Expects Program.Options.Status to be Compliant on entry. Each ExtractRecord call changes it
    ''' only on a version match, so the first severity that matches wins.
    ''' </summary>
    Private Sub ParseComplianceXml(ByRef XmlText As String, ByRef Program As LicenseModel.LicenseInfo)
        Dim docNew As XElement
        Dim LevolEnd1, LevolEnd2 As IEnumerable(Of XElement)
        Dim X As String
        Dim i As Integer
        Dim ns As XNamespace = XNamespace.Get("")
        Dim nSecondLevel As XName = ns.GetName(StringTable.GetResourceString(259080))
        Dim nThirdLevel As XName = ns.GetName(StringTable.GetResourceString(259097))
        Dim nFourthLevel As XName = ns.GetName(StringTable.GetResourceString(259106))
        Dim nSupportEnd As XName = ns.GetName(StringTable.GetResourceString(259115))

        ' Empty input leaves Program unchanged, and DownloadCompliance still marks the download
        ' successful.
        If XmlText.Length <= 0 Then Exit Sub
        docNew = XElement.Parse(XmlText)

        LevolEnd1 = docNew.Descendants(nSecondLevel)
        LevolEnd2 = docNew.Descendants(nThirdLevel)
        ' Value on an element sequence gives the first element's text, or Nothing when there is
        ' none, which Trim turns into "", so a missing interval is ignored.
        X = Trim(LevolEnd1.Elements(nFourthLevel).Value)
        If X <> "" Then
            i = CInt(MathHelper.ToNumber(X))
            ' Saves only a changed interval; IsCheckDue reads it back on a later non-short check.
            If i <> _currentStep Then ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259128), CStr(i), True)
        End If
        X = Trim(LevolEnd1.Elements(nSupportEnd).Value)
        If X <> "" Then
            ' CBool throws on text that is not a Boolean or number, which ends in
            ' DownloadCompliance's fallback to cached values. A False flag makes every version
            ' Compliant and skips the per-severity lists.
            If CBool(X) = False Then
                Program.Options.Status = ComplianceLevel.Compliant
                Exit Sub
            End If
        End If

        ' Severities are tried from most to least severe, so a version listed under both Failed
        ' and Warning ends as Failed.
        ExtractRecord(ComplianceLevel.Failed, Program, LevolEnd1, LevolEnd2)
        If Program.Options.Status <> ComplianceLevel.Compliant Then Exit Sub

        ExtractRecord(ComplianceLevel.Expired, Program, LevolEnd1, LevolEnd2)
        If Program.Options.Status <> ComplianceLevel.Compliant Then Exit Sub

        ExtractRecord(ComplianceLevel.Invalid, Program, LevolEnd1, LevolEnd2)
        If Program.Options.Status <> ComplianceLevel.Compliant Then Exit Sub

        ExtractRecord(ComplianceLevel.Warning, Program, LevolEnd1, LevolEnd2)
        If Program.Options.Status <> ComplianceLevel.Compliant Then Exit Sub

        ExtractRecord(ComplianceLevel.Pending, Program, LevolEnd1, LevolEnd2)
    End Sub

    Private Sub HandleStatus(ShortString As Boolean, ByRef Program As LicenseModel.LicenseInfo)
        Select Case Program.Options.Status
            Case ComplianceLevel.Compliant
            Case ComplianceLevel.Pending
                If ShortString Or Not Program.IsEnabled Then ResetLicense(Program)
            Case ComplianceLevel.Warning
                If ShortString Or Not Program.IsEnabled Then
                    ResetLicense(Program)
                Else
                    KeyValidator.PopulateLicenseInfo(Program)
                End If
            Case ComplianceLevel.Expired, ComplianceLevel.Invalid
                ResetLicense(Program)
            Case ComplianceLevel.Failed
                ResetLicense(Program)
                If Program.Options.Downloaded Then
                    ReportFailure(Program)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' LevolEnd1 supplies the severity's code list and preferred texts; LevolEnd2 only supplies
    ''' texts that LevolEnd1 leaves empty.
    ''' </summary>
    Private Sub ExtractRecord(Level As ComplianceLevel, ByRef Program As LicenseModel.LicenseInfo, ByRef LevolEnd1 As IEnumerable(Of XElement), ByRef LevolEnd2 As IEnumerable(Of XElement))
        Dim FirstLevel As String
        Dim RowTwo, RowThree As IEnumerable(Of XElement)
        Dim ReferenceText, FooterText, NotesText, HeadingText, SummaryText As String
        Dim Entries(), Fields() As String
        Dim VersionText As String
        Dim EntryCount, FieldCount, idx As Integer
        Dim Code As String
        Dim ns As XNamespace = XNamespace.Get("")
        Dim nPending As XName = ns.GetName(StringTable.GetResourceString(259137))
        Dim nWarning As XName = ns.GetName(StringTable.GetResourceString(259148))
        Dim nExpired As XName = ns.GetName(StringTable.GetResourceString(259159))
        Dim nInvalid As XName = ns.GetName(StringTable.GetResourceString(259168))
        Dim nFailed As XName = ns.GetName(StringTable.GetResourceString(259191))
        Dim nList As XName = ns.GetName(StringTable.GetResourceString(259206))
        Dim nHeading As XName = ns.GetName(StringTable.GetResourceString(258809))
        Dim nSummary As XName = ns.GetName(StringTable.GetResourceString(258832))
        Dim nFooter As XName = ns.GetName(StringTable.GetResourceString(258853))
        Dim nNotes As XName = ns.GetName(StringTable.GetResourceString(258872))
        Dim nReference As XName = ns.GetName(StringTable.GetResourceString(258887))

        Select Case Level
            Case ComplianceLevel.Pending
                RowTwo = LevolEnd1.Elements(nPending)
                RowThree = LevolEnd2.Elements(nPending)
            Case ComplianceLevel.Warning
                RowTwo = LevolEnd1.Elements(nWarning)
                RowThree = LevolEnd2.Elements(nWarning)
            Case ComplianceLevel.Expired
                RowTwo = LevolEnd1.Elements(nExpired)
                RowThree = LevolEnd2.Elements(nExpired)
            Case ComplianceLevel.Invalid
                RowTwo = LevolEnd1.Elements(nInvalid)
                RowThree = LevolEnd2.Elements(nInvalid)
            Case ComplianceLevel.Failed
                RowTwo = LevolEnd1.Elements(nFailed)
                RowThree = LevolEnd2.Elements(nFailed)
        End Select

        ' Only RowTwo's list element is read, so codes listed under LevolEnd2 never match.
        With RowTwo
            FirstLevel = Trim(.Elements(nList).Value)
            HeadingText = Trim(.Elements(nHeading).Value)
            SummaryText = Trim(.Elements(nSummary).Value)
            FooterText = Trim(.Elements(nFooter).Value)
            NotesText = Trim(.Elements(nNotes).Value)
            ReferenceText = Trim(.Elements(nReference).Value)
        End With
        With RowThree
            ' Fallback per field: for example, an empty heading under LevolEnd1 takes LevolEnd2's
            ' heading, while a non-empty summary keeps LevolEnd1's.
            If HeadingText = "" Then HeadingText = Trim(.Elements(nHeading).Value)
            If SummaryText = "" Then SummaryText = Trim(.Elements(nSummary).Value)
            If FooterText = "" Then FooterText = Trim(.Elements(nFooter).Value)
            If NotesText = "" Then NotesText = Trim(.Elements(nNotes).Value)
            If ReferenceText = "" Then ReferenceText = Trim(.Elements(nReference).Value)
        End With

        NumberFormatter.Normalize(FirstLevel, StringTable.GetResourceString(102516))
        VersionText = UCase(Program.Version)
        ReDim Entries(0)
        ReDim Fields(0)
        ' SplitString fills the array from index 1 and returns the count, which is why both loops
        ' start at 1 and read up to the returned count.
        EntryCount = SeriesSpecParser.SplitString(FirstLevel, StringTable.GetResourceString(85143), Entries)
        For idx = 1 To EntryCount
            If Entries(idx) <> "" Then
                FieldCount = SeriesSpecParser.SplitString(Entries(idx), StringTable.GetResourceString(86663), Fields)
                If FieldCount >= 1 Then
                    ' Field 1 is a scrambled code. Its unscrambled form must appear anywhere
                    ' inside the upper-cased version, so a code "AB" matches a version "XAB2".
                    ' InStr returns 1 for an empty sought string, so a code that unscrambles to ""
                    ' matches any version.
                    Code = UnscrambleCode(Fields(1))
                    If InStr(VersionText, UCase(Code)) > 0 Then
                        Program.Options.Status = Level
                        ' Keeps the scrambled field, not the unscrambled code; ReportFailure saves
                        ' this value and FindMatchingRecord unscrambles it again.
                        Program.Options.ProductName = Fields(1)
                        ' Fields 2 to 6 override the element texts in order. An entry with three
                        ' fields sets Heading and Summary from fields 2 and 3 and takes Footer,
                        ' Notes and Reference from the XML elements.
                        If FieldCount >= 2 Then
                            Program.Options.Heading = Fields(2)
                        Else
                            Program.Options.Heading = HeadingText
                        End If
                        If FieldCount >= 3 Then
                            Program.Options.Summary = Fields(3)
                        Else
                            Program.Options.Summary = SummaryText
                        End If
                        If FieldCount >= 4 Then
                            Program.Options.Footer = Fields(4)
                        Else
                            Program.Options.Footer = FooterText
                        End If
                        If FieldCount >= 5 Then
                            Program.Options.Notes = Fields(5)
                        Else
                            Program.Options.Notes = NotesText
                        End If
                        If FieldCount >= 6 Then
                            Program.Options.Reference = Fields(6)
                        Else
                            Program.Options.Reference = ReferenceText
                        End If
                        ' The first matching entry wins; later entries for the same severity are
                        ' ignored.
                        Exit For
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends this failure to two settings lists kept in step: the Nth timeout and the Nth product
    ''' belong to the same failure. It then saves the failure texts through stage 3 for
    ''' FindMatchingRecord to reload.
    ''' </summary>
    Private Sub ReportFailure(ByRef Program As LicenseModel.LicenseInfo)
        Dim ProductList, TimeoutList As String

        TimeoutList = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259215), "", 500)

        ' The separator is added only between items, so the first failure stores just the timeout
        ' value.
        If TimeoutList <> "" Then TimeoutList = TimeoutList & StringTable.GetResourceString(86663)
        TimeoutList = TimeoutList & CStr(Program.Timeout)

        ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259215), TimeoutList, True)

        ProductList = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259230), "", 500)

        If ProductList <> "" Then ProductList = ProductList & StringTable.GetResourceString(86663)
        ProductList = ProductList & Program.Options.ProductName

        ActivityLog.SaveSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259230), ProductList, True)
        ProcessStep(3, Program)
    End Sub

    ''' <summary>
    ''' Drops the key and trial flag, then rebuilds the license info from that empty state.
    ''' </summary>
    Private Sub ResetLicense(ByRef Program As LicenseModel.LicenseInfo)
        Program.License = LicenseModel.myLicense.NoLicenseKey
        Program.IsTrial = False
        KeyValidator.PopulateLicenseInfo(Program)
    End Sub

    ''' <summary>
    ''' The first character's code minus 64 gives the result length, so a leading "E" (69) keeps 5
    ''' characters. The table picks characters by 1-based position in the given order, and Mid
    ''' returns "" for positions past the end, so a short input yields a shorter result.
    ''' </summary>
    Private Function UnscrambleCode(Code As Object) As String
        Dim S3 As String = ""
        Dim CountChars As Integer
        Dim SA As Integer()
        Dim FD As Integer
        Try
            If Code <> "" Then
                CountChars = Asc(Mid(CStr(Code), 1, 1)) - 64
                SA = New Integer(25) {25, 9, 15, 2, 44, 6, 31, 41, 30, 48, 42, 37, 32, 3, 17, 38, 28, 22, 26, 18, 43, 21, 7, 10, 35, 36}
                For FD = 0 To SA.GetUpperBound(0)
                    S3 &= Mid(CStr(Code), SA(FD), 1)
                Next
                S3 = Left$(S3, CountChars)
            End If
        Catch ex As Exception
            S3 = ""
        End Try
        Return S3
    End Function

    ''' <summary>
    ''' Returns False for non-trial programs and, when ShortString is False, for programs last found
    ''' Compliant within the saved interval. Otherwise it returns True.
    ''' </summary>
    Private Function IsCheckDue(ShortString As Boolean, ByRef Program As LicenseModel.LicenseInfo) As Boolean
        If Not _enforcementEnabled Then
            Program.Options.Status = ComplianceLevel.Compliant
            Return False
        End If

        If Not Program.IsTrial Then Return False
        If Not ShortString Then
            Dim LastCheck As Integer
            Dim LastStatus As ComplianceLevel
            _currentStep = CInt(Val(ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259128), StringTable.GetResourceString(21503), 500)))
            LastStatus = CType(Val(ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258804), CStr(0), 500)), ComplianceLevel)
            LastCheck = CInt(Val(ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(258898), StringTable.GetResourceString(2675), 500)))
            If LastStatus = ComplianceLevel.Compliant Then
                ' For example, with an interval of 7, a last check on day 45000 and today as day
                ' 45003, 3 is less than 7, so no check is due. A non-Compliant last status is
                ' always rechecked.
                If Today.ToOADate - LastCheck < _currentStep Then Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Caches fresh results before acting on them. Any exception from caching or handling is
    ''' swallowed so the caller continues.
    ''' </summary>
    Private Sub RunStatusHandler(ShortString As Boolean, ByRef Program As LicenseModel.LicenseInfo)
        Try
            If Program.Options.Downloaded Then
                ProcessStep(1, Program)
            End If
            HandleStatus(ShortString, Program)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when Notes is empty.
    ''' </summary>
    Friend Sub AppendDetails(ByRef Program As LicenseModel.LicenseInfo)
        If Program.Options.Notes <> "" Then
            Select Case Program.Options.Status
                Case ComplianceLevel.Compliant, ComplianceLevel.Pending
                Case ComplianceLevel.Warning
                    If Program.IsTrial Then
                        With Program
                            ' For a trial with a warning, appends the wrapped notes to Owner and
                            ' Company, inserting a separator only when the field already has text.
                            .Owner = .Owner & If(.Owner <> "", StringTable.GetResourceString(71756), "") & StringTable.GetResourceString(39634) & .Options.Notes & StringTable.GetResourceString(39297)
                            .Company = .Company & If(.Company <> "", StringTable.GetResourceString(71756), "") & StringTable.GetResourceString(39634) & .Options.Notes & StringTable.GetResourceString(39297)
                        End With
                    End If
                Case ComplianceLevel.Expired, ComplianceLevel.Invalid, ComplianceLevel.Failed
                    ' Severe statuses replace Owner and Company outright instead of appending.
                    Program.Owner = StringTable.GetResourceString(39634) & Program.Options.Notes & StringTable.GetResourceString(39297)
                    Program.Company = Program.Options.Notes
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as a saved failure timeout equals Program.Timeout, whether or not a
    ''' product code then matches. It returns False when the list is empty or no timeout matches.
    ''' </summary>
    Friend Function FindMatchingRecord(ByRef Program As LicenseModel.LicenseInfo) As Boolean
        Dim ProductList, TimeoutList As String
        Dim Timeouts() As String
        Dim TimeoutCount, idx As Integer
        Dim Products() As String
        Dim ProductCount As Integer
        Dim Code As String
        Dim pos As Integer
        Dim VersionText As String

        TimeoutList = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259215), "", 500)
        ProductList = ActivityLog.GetSetting(ActivityLog.LogLevel.CurrentUser, StringTable.GetResourceString(258783), StringTable.GetResourceString(259230), "", 500)

        If TimeoutList <> "" Then
            ReDim Timeouts(0)
            TimeoutCount = SeriesSpecParser.SplitString(TimeoutList, StringTable.GetResourceString(86663), Timeouts)
            For idx = 1 To TimeoutCount
                If MathHelper.ToNumber(Timeouts(idx)) = Program.Timeout Then
                    ReDim Products(0)
                    ProductCount = SeriesSpecParser.SplitString(ProductList, StringTable.GetResourceString(86663), Products)
                    For pos = 1 To ProductCount
                        Code = UnscrambleCode(Products(idx))
                        VersionText = UCase(Program.Version)
                        ' On a match, the program is marked Failed, the failure texts saved by
                        ' ReportFailure are reloaded, and enabled programs get the message box.
                        If InStr(VersionText, UCase(Code)) > 0 Then
                            Program.Options.Matched = True
                            Program.Options.Status = ComplianceLevel.Failed
                            ProcessStep(2, Program)
                            If Program.IsEnabled Then ShowMessageBox(Program)
                            Exit For
                        End If
                    Next
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reads the global license status rather than a parameter and leaves StatusText unchanged
    ''' unless that status is Expired, Invalid or Failed.
    ''' </summary>
    Friend Sub GetStatusText(ByRef StatusText As String)
        Select Case Globals.LicenseStatus.Options.Status
            Case ComplianceLevel.Expired, ComplianceLevel.Invalid, ComplianceLevel.Failed
                StatusText = Globals.LicenseStatus.Options.Reference
        End Select
    End Sub

    ''' <summary>
    ''' Compliant and Pending show nothing; Warning uses the information icon and the three severe
    ''' levels use the stop icon.
    ''' </summary>
    Friend Sub ShowMessageBox(ByRef Program As LicenseModel.LicenseInfo)
        Select Case Program.Options.Status
            Case ComplianceLevel.Compliant, ComplianceLevel.Pending
            Case ComplianceLevel.Warning, ComplianceLevel.Expired, ComplianceLevel.Invalid, ComplianceLevel.Failed
                Dim BoxIcon As MessageBoxIcon
                If Program.Options.Status = ComplianceLevel.Warning Then
                    BoxIcon = MessageBoxIcon.Asterisk
                Else
                    BoxIcon = MessageBoxIcon.Hand
                End If
                MessageBox.Show(FormatMessage(Program.Options.Summary), StringTable.GetResourceString(2131), MessageBoxButtons.OK, BoxIcon)
        End Select
    End Sub

    ''' <summary>
    ''' Replaces two placeholders: the first with the same separator used to split code lists, the
    ''' second with Globals.ReportPrefix.
    ''' </summary>
    Friend Function FormatMessage(Text As String) As String
        Text = Replace(Text, StringTable.GetResourceString(259243), StringTable.GetResourceString(85143))
        Text = Replace(Text, StringTable.GetResourceString(259250), Globals.ReportPrefix)
        Return Text
    End Function

    ''' <summary>
    ''' Holds per-program compliance results under the same field names this module sets and reads
    ''' on Program.Options.
    ''' </summary>
    Public Structure ComplianceRecord
        Public Status As ComplianceLevel
        Public ProductName As String
        ''' <summary>
        ''' True only after a successful download and parse in DownloadCompliance.
        ''' </summary>
        Public Downloaded As Boolean
        Public Heading As String
        Public Summary As String
        Public Footer As String
        Public Notes As String
        Public Reference As String
        ''' <summary>
        ''' Set only by FindMatchingRecord when a saved failure matches this program.
        ''' </summary>
        Public Matched As Boolean
        ''' <summary>Kind and LicenseState stay Nothing (never Compliant) until a check sets them.</summary>
        Public Kind As ComplianceLevel?
        Public LicenseState As ComplianceLevel?
        Public Msg As String
        Public ActivateFromOfflineKey As Boolean
        Public ActivateErrorMessage As String
    End Structure

    ''' <summary>
    ''' Values are saved as numbers in settings and read back by number, so changing them would
    ''' misread cached statuses; 0 is also the default for a missing setting.
    ''' </summary>
    Public Enum ComplianceLevel As Integer
        Compliant = 0
        Pending = 1
        Warning = 2
        Expired = 3
        Invalid = 4
        Failed = 5
    End Enum
End Module
