Partial Module KeyValidator

    ''' <summary>
    ''' Reads the licence for the key in Tnt.Name. No key decoder and no licence server are part of
    ''' this program, so no key makes a licence: the copy runs as the limited trial that started on
    ''' the stored day (Retries) and ends 30 days later (MinValue), and never after this version's
    ''' expiry date (Expiry, the hard limit MaxValue). UpdateLicense then marks an expired trial.
    ''' </summary>
    Public Sub ReadLicense(ByRef Tnt As LicenseModel.LicenseInfo)
        Tnt.IsTrial = False
        Tnt.License = LicenseModel.myLicense.Trial_Limited_30
        Tnt.MinValue = Tnt.Retries + 30
        Tnt.MaxValue = Tnt.Expiry
        UpdateLicense(Tnt)
    End Sub

End Module
