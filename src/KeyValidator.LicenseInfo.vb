' Shuts the application down and keeps trial and license state. ExitApplication asks each output
' form to save, and any Cancel stops it; it then sets IsClosing, hides and closes forms, panels
' and tool forms, flushes and closes the log, and closes the main form last. LoadLicenseData moves
' license fields between the tenant object and ActivityLog settings. ValidateLicense calls
' ReadLicense and then PopulateLicenseInfo in a loop; for a trial that is not yet dirty it calls
' RecordTrialStart, which stores today's date and sets IsDirty before the next pass.
Partial Module KeyValidator
    Public Sub ExitApplication()
        Dim i As Integer

        ' The main output form is asked first, and a Cancel there returns before any state
        ' changes.
        If MainOutputForm.PromptForSave() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' Empty slots from 1 to OutputFormCount are skipped; a Cancel on any one returns with
        ' nothing closed and IsClosing still False, although earlier forms may already have saved.
        For i = 1 To OutputFormCount
            ' runs prompt for save on the report form, if it is open
            If OutputForms(i) IsNot Nothing Then
                If OutputForms(i).PromptForSave() = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
            End If
        Next

        ' This is set only after every save prompt has passed, and before anything is hidden or
        ' closed.
        IsClosing = True

        ' hide the forms to keep others from showing when close is called
        AppHost.Forms.MainForm().Hide()
        MainOutputForm.Hide()
        SecondaryOutputForm.Hide()

        ' Both forms are closed only after all three were hidden.
        MainOutputForm.Close()
        SecondaryOutputForm.Close()

        For i = 1 To OutputFormCount
            If OutputForms(i) IsNot Nothing Then OutputForms(i).Close()
        Next

        ' Only panels whose IsEnabled equals 1 are closed; the listed indices are left open even
        ' when enabled.
        For i = 1 To Globals.MaxPanelFrmsIndex
            If Globals.PanelStatus(i).IsEnabled = 1 Then
                Select Case i
                    Case 70, 71, 72, 75, 80, 137, 138, 144, 305
                        ' do nothing
                    Case Else
                        PanelForms(i).Hide()
                        PanelForms(i).Close()
                End Select
            End If
        Next

        ' Each tool form is checked with its own state property, so a form is closed only when
        ' that property is true.
        If AppHost.Forms.ToolForm1().IsLoaded Then AppHost.Forms.ToolForm1().Close()
        If AppHost.Forms.ToolForm2().IsOpen Then AppHost.Forms.ToolForm2().Close()
        If AppHost.Forms.ToolForm3().IsShown Then AppHost.Forms.ToolForm3().Close()
        If AppHost.Forms.ToolForm4().IsActive Then AppHost.Forms.ToolForm4().Close()
        If AppHost.Forms.ToolForm5().IsDisplayed Then AppHost.Forms.ToolForm5().Close()
        If AppHost.Forms.ToolForm6().IsInUse Then AppHost.Forms.ToolForm6().Close()
        If AppHost.Forms.ToolForm7().IsRunning Then AppHost.Forms.ToolForm7().Close()
        If AppHost.Forms.ToolForm8().IsOpened Then AppHost.Forms.ToolForm8().Close()
        If AppHost.Forms.ToolForm9().IsOpened Then AppHost.Forms.ToolForm9().Close()

        ' Entries are flushed before the log is closed, then helper cleanup and logger shutdown
        ' run.
        ActivityLog.FlushEntries()
        ActivityLog.CloseLog()
        ShellHelper.Cleanup()
        Logger.Shutdown()

        ' The main form is closed last, after every other form and service.
        AppHost.Forms.MainForm().Close()

    End Sub
    
	''' <summary>
	''' A ctlIndex of 0 loads settings into tenant, and 1 saves Name and IsEnabled back; any other
	''' value does nothing.
	''' </summary>
	Public Sub LoadLicenseData(ByRef ctlIndex As Integer, ByRef tenant As LicenseModel.LicenseInfo)

        Select Case ctlIndex
            Case 0
                ' Val returns 0 when the stored text has no leading number.
                tenant.Retries = Val(ActivityLog.ReadSetting(ActivityLog.LogLevel.Common, GetResourceString(202340), GetResourceString(274262), GetResourceString(2675), 500))
                tenant.Name = ActivityLog.ReadSetting(ActivityLog.LogLevel.Personal, GetResourceString(274335), GetResourceString(274344), GetResourceString(2675), 500)
                ' Timeout is parsed from the Name read on the line above, so these two lines must
                ' stay in this order.
                tenant.Timeout = ActivityLog.ParseSetting(tenant.Name)
                ' IsDirty is true only when the stored value converts to 1; CInt throws on
                ' non-numeric text.
                tenant.IsDirty = CInt(ActivityLog.ReadSetting(ActivityLog.LogLevel.Common, GetResourceString(202340), GetResourceString(274417), GetResourceString(2675), 500)) = 1
                tenant.IsEnabled = CBool(ActivityLog.ReadSetting(ActivityLog.LogLevel.Common, GetResourceString(202340), GetResourceString(274424), False, 500))
        Case 1
            ' A Name that is blank or only spaces saves the default resource string instead.
            Dim myText As String = Trim(tenant.Name)
            If Len(myText) > 0 Then
                ActivityLog.WriteSetting(ActivityLog.LogLevel.Personal, GetResourceString(274335), GetResourceString(274344), myText, True)
            Else
                ActivityLog.WriteSetting(ActivityLog.LogLevel.Personal, GetResourceString(274335), GetResourceString(274344), GetResourceString(2675), True)
            End If
                ' IsEnabled is saved as "True" or "False", which CBool reads back in case 0.
                ActivityLog.WriteSetting(ActivityLog.LogLevel.Common, GetResourceString(202340), GetResourceString(274424), CStr(tenant.IsEnabled), True)
        End Select
	End Sub
	
	Public Sub ValidateLicense(ByRef Tnt As LicenseModel.LicenseInfo)
		Do
			ReadLicense(Tnt)
			PopulateLicenseInfo(Tnt)
			' A license leaves the loop at once unless IsTrial is set or it is one of the four
			' Trial_Full values.
			If Not (Tnt.IsTrial Or Tnt.License = LicenseModel.myLicense.Trial_Full_7 Or Tnt.License = LicenseModel.myLicense.Trial_Full_30 Or Tnt.License = LicenseModel.myLicense.Trial_Full_7_Expired Or Tnt.License = LicenseModel.myLicense.Trial_Full_30_Expired) Then
				Exit Do
			ElseIf Tnt.IsDirty Then 
				Exit Do
			End If
			' The trial start is recorded, then the loop reads and populates the license again.
			RecordTrialStart(Tnt)
		Loop 
	End Sub
	
	''' <summary>
	''' Owner and Company get display text chosen by License; Email is then copied from Company.
	''' </summary>
	Public Sub PopulateLicenseInfo(ByRef Tnt As LicenseModel.LicenseInfo)
		Select Case Tnt.License
			Case LicenseModel.myLicense.Test
				Tnt.Owner = ""
				Tnt.Company = GetResourceString(274443)
				
			Case LicenseModel.myLicense.Licensed_Perpetual
				Tnt.Owner = ""
				Tnt.Company = GetResourceString(274468)
				
			Case LicenseModel.myLicense.Licensed_WillExpire
				' another key thing on licensing, we need to know when the 30 day leeway expires 
				'    in order to more forcefully warn the users.
				If Today.ToOADate > Tnt.MinValue - 31 Then
					Tnt.Owner = GetResourceString(274533) & System.DateTime.FromOADate(Tnt.MinValue).ToShortDateString & GetResourceString(39297)
				Else
					Tnt.Owner = ""
				End If
				Tnt.Company = GetResourceString(274574) & System.DateTime.FromOADate(Tnt.MinValue).ToShortDateString() & GetResourceString(39297)
				 
			Case LicenseModel.myLicense.Licensed_Expired
				Tnt.Owner = GetResourceString(274641)
				Tnt.Company = GetResourceString(274736)
				 
			Case LicenseModel.myLicense.Licensed_Student
				' be sure to check that the expiration date (30 day leeway) after the 
				' semester ends is after (>) the current date or we 
				' must put in the warning
				If Today.ToOADate > Tnt.MinValue - 31 Then
					Tnt.Owner = GetResourceString(274849) & System.DateTime.FromOADate(Tnt.MinValue).ToShortDateString & GetResourceString(39297)
				Else
					Tnt.Owner = GetResourceString(274938)
				End If
				Tnt.Company = GetResourceString(275001) & System.DateTime.FromOADate(Tnt.MinValue).ToShortDateString() & GetResourceString(39297)
				 
			Case LicenseModel.myLicense.Licensed_ExpiredStudent
				Tnt.Owner = GetResourceString(275058)
				Tnt.Company = GetResourceString(275169)
				 
			Case LicenseModel.myLicense.Licensed_StudentLab
				' be sure to check that the expiration date (30 day leeway) after the 
				' semester ends is after (>) the current date or we 
				' must put in the warning
				If Today.ToOADate > Tnt.MinValue - 31 Then
					Tnt.Owner = GetResourceString(275272) & System.DateTime.FromOADate(Tnt.MinValue).ToShortDateString & GetResourceString(39297)
				Else
					Tnt.Owner = GetResourceString(275369)
				End If
				Tnt.Company = GetResourceString(275440) & System.DateTime.FromOADate(Tnt.MinValue).ToShortDateString & GetResourceString(39297)
				
			Case LicenseModel.myLicense.Licensed_ExpiredStudentLab
				Tnt.Owner = GetResourceString(275505)
				Tnt.Company = GetResourceString(275624)
				 
			Case LicenseModel.myLicense.Trial_Full_7, LicenseModel.myLicense.Trial_Full_30
				' For example, MinValue 45030 and Port 45000 give Level 31; CInt rounds any
				' fraction.
				Tnt.Level = CInt(Tnt.MinValue - Tnt.Port + 1)
				Tnt.Owner = GetResourceString(275735) & Tnt.Level & GetResourceString(275810)
				Tnt.Company = GetResourceString(275847) & Tnt.Level & GetResourceString(275810)
				 
			Case LicenseModel.myLicense.Trial_Limited_30
				Tnt.Level = CInt(Tnt.MinValue - Tnt.Port + 1)
				Tnt.Owner = GetResourceString(275918) & Tnt.Level & GetResourceString(275810)
				Tnt.Company = GetResourceString(275975) & Tnt.Level & GetResourceString(275810)
				 
			Case LicenseModel.myLicense.Trial_Full_7_Expired, LicenseModel.myLicense.Trial_Full_30_Expired
				Tnt.Owner = GetResourceString(276028)
				Tnt.Company = GetResourceString(276111)
				 
			Case LicenseModel.myLicense.Trial_Limited_30_Expired
				Tnt.Owner = GetResourceString(276194)
				Tnt.Company = GetResourceString(276299)
				 
			Case LicenseModel.myLicense.Trial_ExpiredDate
				Tnt.Owner = GetResourceString(276404)
				Tnt.Company = GetResourceString(276527)
				 
			' Any License value not listed above gets this fallback text.
			Case Else
				Tnt.Owner = GetResourceString(276646)
				Tnt.Company = GetResourceString(276727)
		End Select
		' Email is copied after AppendDetails, so it carries any change AppendDetails makes to
		' Company.
		ComplianceUpdater.AppendDetails(Tnt)
		Tnt.Email = Tnt.Company
	End Sub
	
	Public Sub RecordTrialStart(ByRef Tnt As LicenseModel.LicenseInfo)
		' Today has no time part, so its OLE date is a whole number such as "45000", which CInt
		' parses below.
		Dim Scratch As String = Trim(CStr(Today.ToOADate))
		
		' These are the same keys that LoadLicenseData case 0 reads into IsDirty and Retries.
		ActivityLog.WriteSetting(ActivityLog.LogLevel.Common, GetResourceString(202340), GetResourceString(274417), GetResourceString(21503), True)
		ActivityLog.WriteSetting(ActivityLog.LogLevel.Common, GetResourceString(202340), GetResourceString(274262), Scratch, True)
		
		' The in-memory copy is updated to match what was just stored, without reading the
		' settings again.
		Tnt.IsDirty = True
		Tnt.Retries = CInt(Scratch)
	End Sub
	
End Module
