' Saves and restores a panel's objects as one serial file and keeps a per-panel recent-files menu.
' Save writes a header and a page count, then one record per object. Load reads the records back
' in the same order, so each object's Type must already be set in P before loading. Load then
' adjusts the values for format or layout changes and sets each object's current option. Recent
' paths are read from settings and shown as menu items, with timestamped names turned into
' readable dates.
Imports System.IO
Imports Pass2023.Enums

Partial Module PanelBuilder
    ''' <summary>
    ''' Fn is ByRef and is cleared when the resolved file does not exist, so callers can test
    ''' Len(Fn) afterwards to see whether anything was loaded.
    ''' </summary>
    Public Sub LoadPanelObjects(ByRef Fn As String, ByRef PanelIdxPage As Integer, ByRef N_Panel As Integer, ByRef P() As PanelObjects.PanelObjType)
        Dim FKey As String
        Dim DBB As New SerialStream
        Dim NPages, I, Nl, V2 As Integer
        Dim Txt1, Txt, Txt2 As String
        Dim J, N, K, L, NTx As Integer

        Try

            If Len(Fn) > 0 Then

                ' A name equal to the reserved resource string is mapped to a per-panel file in
                ' the data folder, the same path SavePanelObjects builds for its default mode. Any
                ' other name is used as a full path.
                Select Case True
                    Case UCase(Fn) = StringTable.GetResourceString(272119)
                        FKey = Globals.DataFolder & StringTable.GetResourceString(23199) & Fn & StringTable.GetResourceString(23219) & Trim(Str(N_Panel))
                    Case Else
                        FKey = Fn
                End Select

                If FileNameHelper.FileExists(FKey) <> 0 Then
                    Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

                    DBB.OpenFile(FileNameHelper.SqlStatements.ReadAccess, FKey, False)
                    ' The header count is 4 when written by SavePanelObjects. It fills
                    ' Values2(1..4) of P(0) with number-format code, layout version, separator and
                    ' save time, and later steps compare entries 1 and 2 with the current globals.
                    Call FileNameHelper.ReadValue(DBB, Nl)
                    ReDim P(0).Values2(Nl)
                    For J = 1 To Nl
                        Call FileNameHelper.ReadValue(DBB, P(0).Values2(J))
                    Next J
                    Call FileNameHelper.ReadValue(DBB, NPages)
                    ' The array only grows here. Entries beyond the file's page count keep their
                    ' existing values, and the loop below writes into each Values2 without
                    ' resizing, so those arrays must already be large enough.
                    If NPages > PanelIdxPage Then ReDim Preserve P(NPages)
                    For N = 1 To NPages
                        Call FileNameHelper.ReadValue(DBB, I)
                        ' The branch is chosen from the Type already held in memory, not from the
                        ' file, so it must match the Type used when the file was saved, or every
                        ' later read goes out of step.
                        Select Case P(N).Type
                            Case 45
                                Call FileNameHelper.ReadValue(DBB, P(N).Values2(0))
                                Txt = Trim(CStr(P(N).Values2(0)))
                                ' The first value holds range text written under the number-format
                                ' code of the saving session. When that code differs from the
                                ' current one, the text is converted before being stored back.
                                If Globals.NumberFormatCode <> P(0).Values2(1) Then
                                    Call InvertRangeText(Txt)
                                End If
                                P(N).Values2(0) = Txt
                                For K = 1 To I
                                    Call FileNameHelper.ReadValue(DBB, P(N).Values2(K))
                                Next K
                            ' These types store encoded text in chunks, as a chunk count followed
                            ' by the chunks. The chunks are joined before one decode, so a zero
                            ' count decodes an empty string.
                            Case 46, 47, 50, 61, 74
                                Call FileNameHelper.ReadValue(DBB, V2)
                                Txt1 = ""
                                For L = 1 To V2
                                    Call FileNameHelper.ReadValue(DBB, Txt2)
                                    Txt1 = Txt1 & Txt2
                                    Txt2 = ""
                                Next L
                                P(N).Values2(0) = TextCodec.Decode(Txt1)
                                Txt1 = ""
                            Case 60
                                Call FileNameHelper.ReadValue(DBB, V2)
                                Txt1 = ""
                                For L = 1 To V2
                                    Call FileNameHelper.ReadValue(DBB, Txt2)
                                    Txt1 = Txt1 & Txt2
                                    Txt2 = ""
                                Next L
                                P(N).Values2(0) = TextCodec.Decode(Txt1)
                                Txt1 = ""
                            Case 48
                                Call FileNameHelper.ReadValue(DBB, Txt)
                                P(N).Values2(0) = TextCodec.Decode(Txt)
                            Case Else
                                For NTx = 0 To I
                                    Call FileNameHelper.ReadValue(DBB, P(N).Values2(NTx))
                                Next NTx
                                ' Only objects read by this generic path get the trial default for
                                ' the panel's procedure. The text-typed branches above skip it.
                                Call ApplyTrialDefault(P(N), CType(N_Panel, ProcId))
                        End Select
                    Next N

                    ' Files saved under another layout version have their cross-object references
                    ' renumbered before the option pass relies on them.
                    If Globals.LayoutVersion <> P(0).Values2(2) Then Call RenumberPanelReferences(NPages, P)
                    For N = 1 To NPages
                        If P(N).NChild > 0 Then
                            Select Case P(N).Type
                                Case -1
                                ' For these types, child types 2 and 3 delegate to FormLauncher.
                                ' Otherwise option 2 means the first value holds non-blank text
                                ' and option 1 means it is blank.
                                Case 0, 3, 5, 8, 9, 10, 11, 12, 13, 15, 30, 31, 32, 33, 43, 44, 45, 80, 83
                                    Select Case P(N).ChildType
                                        Case 2, 3
                                            Call FormLauncher.UpdateCurrentOption(P(N))
                                        Case Else
                                            If Len(Trim(CStr(P(N).Values2(0)))) > 0 Then
                                                P(N).CurrentOption = 2
                                            Else
                                                P(N).CurrentOption = 1
                                            End If
                                    End Select
                                Case 1, 2, 14, 21, 25, 38, 40, 42, 70
                                    ' The stored value is zero-based and options are one-based, so
                                    ' a stored 0 selects option 1 and a stored 2 selects option 3.
                                    P(N).CurrentOption = CInt(P(N).Values2(0) + 1)
                                Case 4, 41, 81, 82
                                    Call FormLauncher.UpdateCurrentOption(P(N))
                            End Select
                        End If
                    Next N
                Else
                    Fn = ""
                End If
            End If

        Catch ex As Exception
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Dim MsgBx As MsgBoxResult = MsgBox(StringTable.GetResourceString(311478), MsgBoxStyle.OkOnly)
        End Try
        ' Runs after the Try whether or not the file opened or a read failed. The reader is also
        ' closed after a caught exception, after the error message box.
        DBB.CloseFile()

        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Sp is reset to 0 and set to 1 only after every record is written. SpZero picks the target
    ''' path and also decides whether a wait cursor, the empty-name message and the recent-file
    ''' update apply. Only mode 0 shows the cursor and message, and modes 0 and 3 update the recent
    ''' list.
    ''' </summary>
    Public Sub SavePanelObjects(ByRef Sp As Integer, ByRef SpZero As Integer, ByRef Fn As String, ByRef NPages As Integer, ByRef P() As PanelObjects.PanelObjType, ByRef N_Panel As Integer)
        Dim FKey As String
        Dim DBB As New SerialStream
        Dim N1, Nc, NLt As Integer
        Dim Dv As Double
        Dim Lt As Integer
        Dim Md, Txt As String
        Dim N, J, NT As Integer

        Try
            Sp = 0
            If SpZero = 0 Then Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            If Len(Fn) > 0 Then
                Select Case True
                    Case SpZero = 0 Or SpZero = 2 : FKey = Fn
                    Case SpZero = 3
                        ' Mode 3 appends the panel suffix to a caller-chosen path and records the
                        ' result as the last saved file.
                        FKey = Fn & StringTable.GetResourceString(23219) & Trim(Str(N_Panel))
                        Globals.LastSavedFile = FKey
                    Case Else : FKey = Globals.DataFolder & StringTable.GetResourceString(23199) & Fn & StringTable.GetResourceString(23219) & Trim(Str(N_Panel))
                End Select

                DBB.OpenFile(FileNameHelper.SqlStatements.WriteAccess, FKey, False)
                If Not DBB.IsOpen Then
                    If SpZero = 0 Then Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                    Exit Sub
                End If

                ' The header layout must match what LoadPanelObjects reads into P(0).Values2: a
                ' count of 4, then format code, layout version, separator and timestamp.
                Nc = 4
                Call FileNameHelper.WriteValue(DBB, Nc)
                Call FileNameHelper.WriteValue(DBB, Globals.NumberFormatCode)
                Call FileNameHelper.WriteValue(DBB, Globals.LayoutVersion)
                Call FileNameHelper.WriteValue(DBB, ConfigValues.Separator)
                Call FileNameHelper.WriteValue(DBB, DateTime.Now)

                Call FileNameHelper.WriteValue(DBB, NPages)
                For N = 1 To NPages
                    ' Written for every object, even the text types that do not use it, because
                    ' the loader always reads one count before each record.
                    Call FileNameHelper.WriteValue(DBB, P(N).NumDimensions)
                    Select Case P(N).Type
                        Case 46, 47, 50, 61, 74
                            ' Encoded text is split into chunks of at most 10000 characters. For a
                            ' length of 25000, Dv is 2.5, NLt is 3 and N1 is 5000, giving chunks
                            ' of 10000, 10000 and 5000. An exact 20000 gives NLt 2 and N1 10000,
                            ' and empty text gives NLt 0, so only the zero count is written.
                            Lt = 10000
                            Txt = TextCodec.Encode(CStr(P(N).Values2(0)))
                            Dv = Txt.Length / Lt
                            NLt = CInt(Math.Ceiling(Dv))
                            N1 = Txt.Length - ((NLt - 1) * Lt)
                            Call FileNameHelper.WriteValue(DBB, NLt)
                            For J = 1 To NLt
                                If J = NLt Then
                                    Md = Mid(Txt, ((J - 1) * Lt) + 1, N1)
                                Else
                                    Md = Mid(Txt, ((J - 1) * Lt) + 1, Lt)
                                End If
                                Call FileNameHelper.WriteValue(DBB, Md)
                            Next J
                            Txt = "" : Md = ""
                        Case 60
                            Lt = 10000
                            Txt = TextCodec.Encode(CStr(P(N).Values2(0)))
                            Dv = Txt.Length / Lt
                            NLt = CInt(Math.Ceiling(Dv))
                            N1 = Txt.Length - ((NLt - 1) * Lt)
                            Call FileNameHelper.WriteValue(DBB, NLt)
                            For J = 1 To NLt
                                If J = NLt Then
                                    Md = Mid(Txt, ((J - 1) * Lt) + 1, N1)
                                Else
                                    Md = Mid(Txt, ((J - 1) * Lt) + 1, Lt)
                                End If
                                Call FileNameHelper.WriteValue(DBB, Md)
                            Next J
                            Txt = "" : Md = ""
                        Case 48
                            Txt = CStr(P(N).Values2(0))
                            Txt = TextCodec.Encode(Txt)
                            Call FileNameHelper.WriteValue(DBB, Txt)
                        ' Writes indexes 0 through NumDimensions, the same range the loader reads
                        ' back for the generic types and, split as first value then the rest, for
                        ' type 45.
                        Case Else
                            For NT = 0 To P(N).NumDimensions
                                Call FileNameHelper.WriteValue(DBB, P(N).Values2(NT))
                            Next NT
                    End Select
                Next N

                If SpZero = 0 Or SpZero = 3 Then
                    Call AddRecentFile(FKey, N_Panel)
                End If
                Sp = 1
            Else
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                If SpZero = 0 Then
                    Dim MsgBx As MsgBoxResult = MsgBox(StringTable.GetResourceString(311557), MsgBoxStyle.OkOnly)
                End If
            End If

        Catch ex As Exception
            Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
            Dim MsgBx As MsgBoxResult = MsgBox(StringTable.GetResourceString(311610), MsgBoxStyle.OkOnly)
        End Try
        DBB.CloseFile()

        If SpZero = 0 Then Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' NFiles is not reset, so callers pass 0. Fn1 is rebuilt with slots 0 to 20, and entries are
    ''' filled from index 1.
    ''' </summary>
    Public Sub LoadRecentFiles(ByRef NFiles As Integer, ByRef Fn1() As String, ByVal N_Panel As Integer)
        Fn1 = New String(20) {}
        Dim F As String
        Dim NFT, I As Integer

        NFT = CInt(ActivityLog.ReadSetting(ActivityLog.LogLevel.Normal, StringTable.GetResourceString(311832) & CStr(N_Panel), StringTable.GetResourceString(74384), StringTable.GetResourceString(2675), 500))
        ' The stored count is capped at 20, the number of menu slots ShowRecentMenu handles.
        If NFT > 20 Then NFT = 20

        For I = 1 To NFT
            F = ActivityLog.ReadSetting(ActivityLog.LogLevel.Normal, StringTable.GetResourceString(311832) & CStr(N_Panel), StringTable.GetResourceString(141158) & CStr(I), "", 500)
            ' Entries whose file no longer exists are skipped, so Fn1 is packed with no gaps, and
            ' NFiles can be less than the stored count.
            If FileNameHelper.FileExists(F) <> 0 Then
                NFiles = NFiles + 1
                Fn1(NFiles) = ActivityLog.ReadSetting(ActivityLog.LogLevel.Normal, StringTable.GetResourceString(311832) & CStr(N_Panel), StringTable.GetResourceString(141158) & CStr(I), "", 500)
            End If
        Next I
    End Sub
    Public Function FormatRecentName(ByVal FullName As String, ByVal N_Panel As Integer) As String
        Dim Result As String
        Dim Original As String = FullName

        Try
            ' Matching is done in upper case, while the default result keeps the original casing
            ' of the bare file name.
            FullName = UCase(FullName)
            Result = Path.GetFileNameWithoutExtension(Original)
            Dim Folder As String = UCase(Path.Combine(Globals.TemplateFolder, SanitizeText(Globals.Procedures(N_Panel).Title) & StringTable.GetResourceString(311841)))
            ' Only files inside the panel's template subfolder are reformatted. Others fall back
            ' to the bare name without extension.
            If InStr(FullName, Folder) > 0 Then
                Result = Trim(Replace(FullName, Folder, ""))
                Result = Path.GetFileNameWithoutExtension(Result)
                Dim Parts(0) As String
                Dim Fields(0) As String
                Dim Dy, Hr, Mn, Mo As Integer
                ' SplitText is used as returning a part count with one-based parts. The name must
                ' split into exactly two parts, a date part and a time part, each holding three
                ' numeric fields.
                Dim NParts As Integer = SeriesSpecParser.SplitText(Result, StringTable.GetResourceString(168505), Parts)
                If NParts = 2 Then
                    Dim NFields As Integer = SeriesSpecParser.SplitText(Parts(1), StringTable.GetResourceString(87980), Fields)
                    If NFields = 3 Then
                        Dim Sc As Integer
                        Dim Yr As Integer = CInt(Fields(1))
                        Mo = CInt(Fields(2))
                        Dy = CInt(Fields(3))
                        NFields = SeriesSpecParser.SplitText(Parts(2), StringTable.GetResourceString(87980), Fields)
                        If NFields = 3 Then
                            Hr = CInt(Fields(1))
                            Mn = CInt(Fields(2))
                            Sc = CInt(Fields(3))
                            ' An invalid field or date combination throws here, and the Catch then
                            ' returns the full original path, not the stripped name.
                            Dim Stamp As New DateTime(Yr, Mo, Dy, Hr, Mn, Sc)
                            ' A name that strips but does not match the pattern is returned
                            ' upper-cased and without extension, since it was taken from the
                            ' upper-cased FullName.
                            Result = StringTable.GetResourceString(311866) & Stamp.ToShortDateString() & StringTable.GetResourceString(116994) & Stamp.ToLongTimeString()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Result = Original
        End Try

        Return Result
    End Function
    Public Sub ShowRecentMenu(ByVal NFiles As Integer, ByVal Fn1() As String, ByVal N_Panel As Integer)
        Dim I, J As Integer

        ' RecentFileItems is used with indexes 1 to 20, matching the 20-entry cap in
        ' LoadRecentFiles. The menu text is the formatted name, and the tooltip keeps the full
        ' path.
        With Globals.PanelForms(N_Panel)
            For I = 1 To NFiles
                .RecentFileItems(I).Text = FormatRecentName(Fn1(I), N_Panel)
                .RecentFileItems(I).ToolTipText = Fn1(I)
                .RecentFileItems(I).Visible = True
            Next I
            ' Slots left over from a longer earlier list are hidden, and the whole menu is hidden
            ' when no file remains.
            For J = NFiles + 1 To 20
                .RecentFileItems(J).Visible = False
            Next J
            .RecentFilesMenu.Visible = NFiles > 0
        End With
    End Sub

End Module
