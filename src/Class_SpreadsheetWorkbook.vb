' Moves spreadsheet contents between a SpreadsheetFrm and workbook files through the
' FormatSettings environment calls. SheetData holds the per-sheet column names and grid state;
' SpreadsheetOpener asks for an input file, turns the first sheet's variable names into column
' labels and its records into rows, and SheetImporter asks for an output file, sizes each column
' from sampled values, declares one variable per column and writes every row as a record. Both
' follow the same order: open the environment, open the file, do the work, close the files, close
' the environment. The EnvOpen and file-open flags are set only after each step succeeds, so the
' cleanup after each Try closes only what was actually opened. Failures come back through ByRef
' flags and are shown in message boxes, and Globals.LastFolder carries the last used folder
' between the two dialogs.
Option Strict Off
Option Explicit On

Imports Pass2023

''' <summary>
''' Column metadata for one sheet; the name arrays are used from index 1 to LastColumn, and slot 0
''' is left unused.
''' </summary>
Friend NotInheritable Class SheetData
    Friend RowCount As Integer
    Friend Capacity As Integer
    Friend LastColumn As Integer
    Friend FirstRow As Integer
    Friend CurrentRow As Integer
    Friend ColumnWidths() As Integer
    Friend ColumnScales() As Single

    Friend ColumnNames() As String
    Friend UpperColumnNames() As String 'upper case copy of ColumnNames

    Friend Cells(,) As Object
    Friend DataType As SpreadsheetDataType

    Friend IsDirty As Boolean
    Friend Version As Integer

    ''' <summary>
    ''' Sets the sizes and gives every column a placeholder name, which SaveWorkBook later compares
    ''' against to tell renamed columns from untouched ones.
    ''' </summary>
    Public Sub New(newRowCount As Integer, columnCount As Integer)
        DataType = DataType
        RowCount = newRowCount
        LastColumn = columnCount

        'every column starts with a placeholder name
        ReDim ColumnNames(columnCount)
        ' ReDim to columnCount makes indexes 0 through columnCount, so for columnCount = 3 the
        ' arrays have 4 slots and names go into 1, 2 and 3.
        ReDim UpperColumnNames(columnCount)

        For i As Integer = 1 To columnCount
            ' The placeholder is resource string 3465 followed by the column number, and the
            ' upper-case copy is kept in step with it.
            ColumnNames(i) = StringTable.GetResourceString(3465) & CStr(i)
            UpperColumnNames(i) = UCase(ColumnNames(i))
        Next
    End Sub
End Class

''' <summary>
''' Drives reading a workbook file into the form passed to the constructor.
''' </summary>
Friend NotInheritable Class SpreadsheetOpener
    Private spreadsheetForm As SpreadsheetFrm

    Public Sub New(ByRef form As SpreadsheetFrm)
        spreadsheetForm = form
    End Sub

    Friend Sub Open()
        'ABSTRACT: asks the user for a workbook file and reads its variables and rows into the spreadsheet

        Dim InputFileName As String
        Dim ImportFailed As Boolean
        Dim UserCancelled As Boolean

        GetInputFileName(InputFileName, UserCancelled)
        If UserCancelled Then Exit Sub

        ' ImportFailed starts as False, and only the failure paths inside ImportWorkbook set it,
        ' so a file with no variables still counts as a success.
        ImportWorkbook(InputFileName, ImportFailed)
        If ImportFailed Then
            Dim msgbret As MsgBoxResult
            msgbret = MsgBox(StringTable.GetResourceString(329049), , StringTable.GetResourceString(329114))
        End If
    End Sub

    Private Sub GetInputFileName(ByRef InputFileName As String, ByRef Cancelled As Boolean)
        'opens a file dialog box to prompt the user for the name of the input workbook

        Dim NewCDlg As Windows.Forms.OpenFileDialog
        NewCDlg = New Windows.Forms.OpenFileDialog()
        With NewCDlg
            .Title = StringTable.GetResourceString(329139)
            .Filter = StringTable.GetResourceString(329186)
            .DereferenceLinks = True
            .AddExtension = True
            .CheckFileExists = True
            .AutoUpgradeEnabled = True
            .InitialDirectory = Globals.LastFolder
            ' Any result other than Cancel is taken as acceptance; on Cancel the name is returned
            ' empty and Open stops.
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                InputFileName = ""
                Cancelled = True
            Else
                ' The chosen folder becomes the starting folder for both the open and the save
                ' dialogs.
                Globals.LastFolder = FileNameHelper.AdjustSearchPath(.FileName) 'set default search path

                'results returned here
                InputFileName = SeriesSpecParser.CleanName(.FileName)
                Cancelled = False
            End If
        End With
    End Sub

    Private Sub ImportWorkbook(ByVal FileName As String, ByRef ImportFailed As Boolean)
        'reads the variable names of the first sheet into the column labels, then every record into the rows

        Dim EnvHandle, EnvOpen As Integer
        Dim HasLabels As Boolean
        Dim RowNo, InFileOpen As Integer
        Dim VarIndex As Integer
        Dim VarName As String
        Dim SelectResult, ReadStatus As Integer
        Dim FileFormat As ConfigValues.WorkbookFormat
        Dim SheetNo As Integer = 1
        Dim NameLen, NumVars As Integer
        ' Each name or cell text is copied into a fresh copy of these 255 spaces, and the length
        ' returned by the copy call is then used to cut the text.
        Dim Buffer As String = Space(255)

        Cursor.Current = Cursors.WaitCursor
        ' Layout stays suspended while labels and cells are filled, and it is resumed after the
        ' Try, so it happens on failure too.
        spreadsheetForm.GetSpreadControl().SuspendLayout()

        Dim PageResult As Integer
        Dim CellText As String
        Try
            EnvOpen = 0
            EnvHandle = FormatSettings.OpenEnvironment()
            ' EnvOpen is set only after OpenEnvironment returns, so if that call throws,
            ' CloseEnvironment is skipped.
            EnvOpen = 1
            FormatSettings.UseGFormat(EnvHandle, 1)
            FormatSettings.SetWksReadMode(EnvHandle, 2)

            InFileOpen = 0
            ' If the upper-cased last four characters of the name equal resource string 329267,
            ' the file is read as Xls; any other name is read as Xlsx.
            If UCase(Right(FileName, 4)) = StringTable.GetResourceString(329267) Then
                FileFormat = ConfigValues.WorkbookFormat.Xls
            Else
                FileFormat = ConfigValues.WorkbookFormat.Xlsx
            End If
            ' A nonzero result is a failure, and Exit Try jumps to cleanup with InFileOpen still
            ' 0, so only the environment is closed.
            If FormatSettings.OpenInputFile(EnvHandle, FileFormat, FileName) <> 0 Then
                Cursor.Current = Cursors.Default
                ImportFailed = True
                Exit Try
            End If
            InFileOpen = 1

            ' The first sheet is passed as page index 0.
            PageResult = FormatSettings.SetWksPage(EnvHandle, SheetNo - 1)
            FormatSettings.SetWksUseNullCol(EnvHandle, 1)
            FormatSettings.SetWksMinStrWidth(EnvHandle, 255)
            FormatSettings.SetWksRetNullRows(EnvHandle, 1)
            ' When NumVars is zero or less, nothing is imported and the form is left unchanged.
            NumVars = FormatSettings.ReadDict(EnvHandle)
            If NumVars > 0 Then
                ' Sheet events stay off while labels and values are written, and they are turned
                ' back on after the read loop or in the Catch.
                spreadsheetForm.EnableSheetEvents(False)

                'variable names become the column labels
                For VarNo As Integer = 1 To NumVars
                    ' The environment numbers variables from 0, while spreadsheet columns start at
                    ' 1.
                    VarIndex = VarNo - 1
                    VarName = Buffer
                    SelectResult = FormatSettings.SetVarSelect(EnvHandle, VarIndex, 1)
                    NameLen = FormatSettings.CopyVarName(EnvHandle, VarIndex, VarName)
                    VarName = SeriesSpecParser.CleanName(VarName)
                    ' A variable with a zero-length name keeps its placeholder column label.
                    If NameLen > 0 Then
                        VarName = Trim(Left(VarName, NameLen))
                        FormatSettings.SetColumnLabel(VarNo, spreadsheetForm, VarName, True)
                        HasLabels = True
                    End If
                Next
                PanelBuilder.ValidateInputFields(spreadsheetForm.SheetDataType, spreadsheetForm.SheetIndex)

                For DictNo As Integer = 1 To NumVars
                    VarIndex = DictNo - 1
                    ' Every variable is requested as text 255 wide, which matches the 255-space
                    ' buffer that CopyVarDataStr fills below.
                    FormatSettings.SetDictVarToString(EnvHandle, VarIndex, 255)
                Next
                FormatSettings.InitReadOnly(EnvHandle)

                If FileFormat = ConfigValues.WorkbookFormat.Xlsx Then
                    ' CInt(True) is -1, so Math.Abs gives 1 when labels were read: with a start
                    ' row of 1 and labels, RowNo becomes 0, and the first record lands in row 1;
                    ' Xls uses the start row as it is.
                    RowNo = FormatSettings.GetWksStartRow(EnvHandle) - Math.Abs(CInt(HasLabels))
                ElseIf FileFormat = ConfigValues.WorkbookFormat.Xls Then
                    RowNo = FormatSettings.GetWksStartRow(EnvHandle)
                End If

                'read the records one at a time
                Do
                    ReadStatus = FormatSettings.ReadRecord(EnvHandle)
                    If ReadStatus = 0 Then
                        ' RowNo is increased before writing, so each record goes one row below the
                        ' previous one.
                        RowNo = RowNo + 1
                        For ColNo As Integer = 1 To NumVars
                            VarIndex = ColNo - 1
                            CellText = Buffer
                            NameLen = FormatSettings.CopyVarDataStr(EnvHandle, VarIndex, CellText)
                            ' A zero or negative length gives an empty cell rather than the
                            ' untouched buffer of spaces.
                            If NameLen > 0 Then
                                CellText = Trim(Left(CellText, NameLen))
                            Else
                                CellText = ""
                            End If
                            FormatSettings.WriteValue(CellText, RowNo, ColNo, spreadsheetForm, True)
                        Next
                    End If
                Loop While ReadStatus = 0
                spreadsheetForm.EnableSheetEvents(True)
            End If
        Catch ex As Exception
            spreadsheetForm.EnableSheetEvents(True)
            ImportFailed = True
        End Try

        If InFileOpen = 1 Then
            ' A close result of -1 also counts as a failure and shows its own message, separate
            ' from Open's failure message.
            If FormatSettings.CloseFiles(EnvHandle) = -1 Then
                ImportFailed = True
                Cursor.Current = Cursors.Default
                Dim msgbret As MsgBoxResult
                msgbret = MsgBox(Globals.InfoMessages(485))
            End If
        End If
        If EnvOpen = 1 Then
            FormatSettings.CloseEnvironment(EnvHandle)
            EnvOpen = 0
        End If

        spreadsheetForm.GetSpreadControl().ResumeLayout()
        Cursor.Current = Cursors.Default
    End Sub
End Class

''' <summary>
''' Drives writing the form's spreadsheet to a workbook file.
''' </summary>
Friend NotInheritable Class SheetImporter
    Private spreadsheetForm As SpreadsheetFrm
    ''' <summary>
    ''' The index is kept on the instance, so the next Save dialog on the same instance starts on
    ''' the file type chosen last time.
    ''' </summary>
    Dim SavedFilterIndex As Integer = 1 'filter index saved between calls; == 1 by default

    Public Sub New(ByRef form As SpreadsheetFrm)
        spreadsheetForm = form
    End Sub

    Friend Sub Save()
        'ABSTRACT: routine to save the current spreadsheet in workbook form

        Dim SaveFailed As Boolean
        Dim ResultFileName As String
        Dim UserCancelled As Boolean

        GetResultFileName(ResultFileName, UserCancelled)
        If UserCancelled Then Exit Sub

        'try to write out the workbook. If this attempt fails
        '   warn the user that saving the workbook failed.
        SaveWorkBook(ResultFileName, SaveFailed)
        ' The success message appears only when SaveWorkBook left SaveFailed as False.
        If SaveFailed Then
            Dim msgbret As MsgBoxResult
            msgbret = MsgBox(StringTable.GetResourceString(329276), , StringTable.GetResourceString(329341))
        Else
            Dim msgbret As MsgBoxResult
            msgbret = MsgBox(StringTable.GetResourceString(329366))
        End If
    End Sub

    Private Sub GetResultFileName(ByRef ResultFileName As String, ByRef Cancelled As Boolean)
        'opens a file dialog box to prompt the user for the name of the output workbook
        'RETURNS:
        '   ResultFileName (if successful)
        '   Cancelled = TRUE or FALSE, depending on whether or not dialog was Cancelled

        Dim NewCDlg As Windows.Forms.SaveFileDialog
        NewCDlg = New Windows.Forms.SaveFileDialog()
        With NewCDlg
            .Title = StringTable.GetResourceString(329419)
            .Filter = StringTable.GetResourceString(329448)
            ' The dialog filter is made by joining two resource strings.
            .Filter += StringTable.GetResourceString(329501)
            .DereferenceLinks = True
            .AddExtension = True
            .OverwritePrompt = True
            .AutoUpgradeEnabled = True
            .InitialDirectory = Globals.LastFolder
            .FilterIndex = SavedFilterIndex
            ' The suggested name is resource string 202340 plus Globals.FileCounter, and the
            ' counter rises only when the dialog is accepted.
            .FileName = StringTable.GetResourceString(202340) + CStr(Globals.FileCounter)
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                ResultFileName = ""
                Cancelled = True
            Else
                SavedFilterIndex = .FilterIndex
                Globals.LastFolder = FileNameHelper.AdjustSearchPath(.FileName) 'set default search path
                Globals.FileCounter = Globals.FileCounter + 1  'assures each save has a different name

                'results returned here
                ResultFileName = SeriesSpecParser.CleanName(.FileName)
                Cancelled = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Columns are typed and sized in a first pass over the data, and the records are written in a
    ''' second pass, because AddUserVar needs the type and width before the output file is opened.
    ''' </summary>
    Private Sub SaveWorkBook(ByVal BookName As String, ByRef SaveFailed As Boolean)
        'SUB: writes the non-empty columns and rows of the spreadsheet to a workbook file
        'each column becomes a variable; text columns get a width from the longest sampled value

        Dim EnvHandle As Integer, EnvOpen As Integer, OutFileOpen As Integer, SampleCount As Integer
        Dim CellValue As ConfigValues.ValueType
        Dim ErrText, ValueText As String
        Dim CellObj As Object
        Dim ParmNo2 As Integer
        Dim ColType As ConfigValues.CellKind
        Dim Status, ColWidth As Integer
        Dim ColTypes(0) As ConfigValues.CellKind
        Dim FileFormat As ConfigValues.WorkbookFormat
        Dim ParmNo3 As Integer
        Dim EmptyParm As String
        Dim ParmNo1, ParmGroup, ValueLen As Integer
        Dim MaxLens(0) As Integer
        Dim Precision As Integer = 9
        Dim ErrLen, NumCols, NumRows, ParmStatus As Integer
        Dim ParmValue As String
        Dim ScanCol, SampleCol, SampleRow, VarCol, WriteRow, WriteCol As Integer

        Try
            ' These counts set the rows and columns that are written, starting from the first row
            ' and column.
            NumRows = FormatSettings.GetNonEmptyRowCount(spreadsheetForm)
            NumCols = FormatSettings.GetNonEmptyColumnCount(spreadsheetForm)

            'columns that were given a name also count
            With spreadsheetForm.WorkbookData
                ' A column past the last non-empty one is still saved if its name differs from its
                ' placeholder; for example, NumCols 3, LastColumn 6 and column 5 renamed give
                ' NumCols 5, and column 4 is written empty.
                For ScanCol = NumCols + 1 To .LastColumn
                    If .ColumnNames(ScanCol) <> StringTable.GetResourceString(3465) & CStr(ScanCol) Then
                        NumCols = ScanCol
                    End If
                Next
            End With

            ' The arrays are indexed 1 to NumCols, like the columns.
            ReDim ColTypes(NumCols)
            ReDim MaxLens(NumCols)

            If UCase(Right(BookName, 4)) = StringTable.GetResourceString(329267) Then
                FileFormat = ConfigValues.WorkbookFormat.Xls
            Else
                FileFormat = ConfigValues.WorkbookFormat.Xlsx
                ' The 255-column limit is checked only in the Xlsx branch, and Exit Sub here
                ' leaves before any environment is opened.
                If NumCols > 255 Then
                    Dim msgbret As MsgBoxResult
                    msgbret = MsgBox(StringTable.GetResourceString(329568))
                    SaveFailed = True
                    Exit Sub
                End If
            End If

            'find the type and the longest value of each column
            CellValue.InternalType = 2
            For SampleCol = 1 To NumCols
                CellValue.VarNo = SampleCol
                SampleCount = 0
                ' A column starts as Numeric and becomes Text2 on its first sampled string value,
                ' and it never changes back.
                ColTypes(SampleCol) = ConfigValues.CellKind.Numeric
                For SampleRow = 1 To NumRows
                    CellValue.Row = SampleRow
                    CellObj = FormatSettings.ReadVariableValue(CellValue, spreadsheetForm)
                    ' Missing cells add nothing to the type, the length or the sample count.
                    If Not CellValue.IsMissing Then
                        If VarType(CellObj) = VariantType.String Then
                            ColTypes(SampleCol) = ConfigValues.CellKind.Text2
                            ValueLen = Len(CellObj)
                            If ValueLen > 0 Then
                                If ValueLen > MaxLens(SampleCol) Then
                                    MaxLens(SampleCol) = ValueLen
                                End If
                                SampleCount = SampleCount + 1
                                ' Sampling stops after 50 non-empty values, so a string that first
                                ' appears after those rows leaves the column Numeric.
                                If SampleCount >= 50 Then
                                    Exit For
                                End If
                            End If
                        Else
                            ' For a non-string value, the length of its CStr text is measured.
                            ValueLen = Len(CStr(CellObj))
                            If ValueLen > 0 Then
                                If ValueLen > MaxLens(SampleCol) Then
                                    MaxLens(SampleCol) = ValueLen
                                End If
                                SampleCount = SampleCount + 1
                                If SampleCount >= 50 Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            EnvOpen = 0
            EnvHandle = FormatSettings.OpenEnvironment()
            ' EnvOpen is set only after the environment is opened, so the cleanup skips
            ' CloseEnvironment if OpenEnvironment throws.
            Status = FormatSettings.InitUserDict(EnvHandle, NumCols)
            EnvOpen = 1

            For VarCol = 1 To NumCols
                ColType = ColTypes(VarCol)
                ' The width is at least Precision: a longest value of 4 gives 9, and a longest
                ' value of 20 gives 20.
                ColWidth = MathHelper.Max2(MaxLens(VarCol), Precision)
                ' Variables are numbered from 0 and take the current column names, placeholders
                ' included.
                Status = FormatSettings.AddUserVar(EnvHandle, VarCol - 1, spreadsheetForm.WorkbookData.ColumnNames(VarCol), ColType, ColWidth, 2)
            Next

            OutFileOpen = 0
            ParmGroup = 2
            ParmNo1 = 5
            ParmNo2 = 4
            ParmNo3 = 3
            EmptyParm = ""
            ParmValue = StringTable.GetResourceString(329762)
            ParmStatus = FormatSettings.SetDbParm(EnvHandle, ParmGroup, ParmNo1, ParmValue)
            ParmStatus = FormatSettings.SetDbParm(EnvHandle, ParmGroup, ParmNo2, EmptyParm)
            ParmStatus = FormatSettings.SetDbParm(EnvHandle, ParmGroup, ParmNo3, EmptyParm)

            ' On -1, the environment's own error text is shown if there is any, otherwise a fixed
            ' message; Exit Try leaves OutFileOpen at 0, so CloseFiles is skipped.
            If FormatSettings.OpenOutFile(EnvHandle, FileFormat, BookName) = -1 Then
                ErrText = Space(255)
                ErrLen = FormatSettings.CopyErrorMsg(EnvHandle, ErrText)
                ErrText = Trim(ErrText)
                Cursor.Current = Cursors.Default
                If Len(ErrText) > 0 Then
                    Dim msgbret As MsgBoxResult
                    msgbret = MsgBox(ErrText)
                Else
                    Dim msgbret As MsgBoxResult
                    msgbret = MsgBox(Globals.ErrorMessages(446))
                End If
                SaveFailed = True
                Exit Try
            End If
            OutFileOpen = 1

            'write the records one row at a time
            CellValue.InternalType = 2
            ' Every row from 1 to NumRows becomes one record, including rows whose cells are all
            ' missing.
            For WriteRow = 1 To NumRows
                CellValue.Row = WriteRow
                For WriteCol = 1 To NumCols
                    CellValue.VarNo = WriteCol
                    CellObj = FormatSettings.ReadVariableValue(CellValue, spreadsheetForm)
                    If Not CellValue.IsMissing Then
                        ValueText = CStr(CellObj)
                        FormatSettings.SetVarAnyFromStr(EnvHandle, WriteCol - 1, ValueText)
                    Else
                        ' A missing cell is first set to empty text and then flagged as missing in
                        ' the same variable.
                        FormatSettings.SetVarAnyFromStr(EnvHandle, WriteCol - 1, "")
                        FormatSettings.SetVarMissing(EnvHandle, WriteCol - 1)
                    End If
                Next
                Status = FormatSettings.WriteRecord(EnvHandle)
            Next
        Catch ex As Exception
            ' An exception marks the save as failed, and the cleanup below still closes whatever
            ' was opened.
            SaveFailed = True
        End Try

        If OutFileOpen = 1 Then
            ' A close failure sets SaveFailed and shows a message, so Save then shows its failure
            ' message as well.
            If FormatSettings.CloseFiles(EnvHandle) = -1 Then
                SaveFailed = True
                Dim msgbret As MsgBoxResult
                msgbret = MsgBox(Globals.InfoMessages(485))
            End If
        End If
        If EnvOpen = 1 Then
            FormatSettings.CloseEnvironment(EnvHandle)
            EnvOpen = 0
        End If
    End Sub
End Class
