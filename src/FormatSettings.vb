' Keeps module-wide state (default grid sizes, record and environment handles, current sheet
' data), declares entry points in the native STATRN32 library, and supplies the FarPoint Spread
' helpers the spreadsheet form relies on. Callers give rows and columns 1-based, and the helpers
' convert to 0-based only at the SheetView call. Reads go through ReadVariableValue, which turns a
' cell into a checked value and sets the variable's missing flag. Writes go through WriteValue,
' which first grows the grid through InsertRows or InsertColumns, so frm.cPrg.RowCount, LastColumn
' and the two column-name arrays must stay in step with the grid. SerializeData and ParseData
' share one section order and the same two resource-string separators, so a change to one needs
' the same change in the other.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports Pass2023


Module FormatSettings

   Public EnvironmentHandle As Integer
   Public RecordHandle As Integer
   ''' <summary>
   ''' DefaultRowCount and DefaultColumnCount size the fresh SheetData that ParseData returns, both
   ''' on empty input and after a parse failure.
   ''' </summary>
   Public DefaultRowCount As Integer
   Public DefaultColumnCount As Integer
   Public CurrentData As SheetData

   '--- Statrn32.DLL functions
   Public Declare Function OpenEnvironment Lib "STATRN32.dll" Alias "ST_OpenEnvironment" () As Integer

   ''' <summary>
   ''' Every declaration after OpenEnvironment takes the integer environment handle as its first
   ''' argument; the Alias gives the exported entry-point name, so renaming the managed name does
   ''' not change the binding.
   ''' </summary>
   Public Declare Sub CloseEnvironment Lib "STATRN32.dll" Alias "ST_CloseEnvironment" (ByVal nEnvID As Integer)

   Public Declare Function SetDbParm Lib "STATRN32.dll" Alias "ST_DBSetParm" (ByVal nEnvID As Integer, ByVal nType As Integer, ByVal nParm As Integer, ByVal s As String) As Integer

   Public Declare Function AddUserVar Lib "STATRN32.dll" Alias "ST_AddUserVar" (ByVal Env As Integer, ByVal NumUserVars As Integer, ByVal UserDictFile As String, ByVal VarNameLen As Integer, ByVal VarLabelLen As Integer, ByVal VarStringLen As Integer) As Integer

   Public Declare Function CloseFiles Lib "STATRN32.dll" Alias "ST_CloseFiles" (ByVal Env As Integer) As Integer

   Public Declare Function CopyErrorMsg Lib "STATRN32.dll" Alias "ST_CopyErrorMsg" (ByVal Env As Integer, ByVal TempString As String) As Integer

   Public Declare Function CopyVarDataStr Lib "STATRN32.dll" Alias "ST_CopyVarDataStr" (ByVal Env As Integer, ByVal VarNo As Integer, ByVal TempString As String) As Integer

   Public Declare Function CopyVarName Lib "STATRN32.dll" Alias "ST_CopyVarName" (ByVal Env As Integer, ByVal VarNo As Integer, ByVal NameString As String) As Integer

   Public Declare Function GetWksStartRow Lib "STATRN32.dll" Alias "ST_GetWksStartRow" (ByVal Env As Integer) As Integer

   Public Declare Function InitUserDict Lib "STATRN32.dll" Alias "ST_InitUserDict" (ByVal Env As Integer, ByVal Action As Integer) As Integer

   Public Declare Function OpenInputFile Lib "STATRN32.dll" Alias "ST_OpenInputFile" (ByVal Env As Integer, ByVal Action As Integer, ByVal File As String) As Integer

   Public Declare Function OpenOutFile Lib "STATRN32.dll" Alias "ST_OpenOutFile" (ByVal Env As Integer, ByVal Action As Integer, ByVal File As String) As Integer

   Public Declare Function ReadDict Lib "STATRN32.dll" Alias "ST_ReadDict" (ByVal Env As Integer) As Integer

   Public Declare Function ReadRecord Lib "STATRN32.dll" Alias "ST_ReadRecord" (ByVal Env As Integer) As Integer

   Public Declare Function SetVarSelect Lib "STATRN32.dll" Alias "ST_SetVarSelect" (ByVal Env As Integer, ByVal VarNo As Integer, ByVal SelectFlag As Integer) As Integer

   Public Declare Function SetWksPage Lib "STATRN32.dll" Alias "ST_SetWksPage" (ByVal Env As Integer, ByVal MaxRows As Integer) As Integer

   Public Declare Function WriteRecord Lib "STATRN32.dll" Alias "ST_WriteRecord" (ByVal Env As Integer) As Integer

   Public Declare Sub InitReadOnly Lib "STATRN32.dll" Alias "ST_InitReadOnly" (ByVal Env As Integer)

   Public Declare Sub SetVarAnyFromStr Lib "STATRN32.dll" Alias "ST_SetVarAnyFromStr" (ByVal Env As Integer, ByVal varno As Integer, ByVal vardata As String)

   Public Declare Sub SetVarMissing Lib "STATRN32.dll" Alias "ST_SetVarMissing" (ByVal Env As Integer, ByVal varno As Integer)

   Public Declare Sub SetWksMinStrWidth Lib "STATRN32.dll" Alias "ST_SetWksMinStrWidth" (ByVal Env As Integer, ByVal MinWidth As Integer)

   Public Declare Sub SetWksRetNullRows Lib "STATRN32.dll" Alias "ST_SetWksRetNullRows" (ByVal Env As Integer, ByVal retnull As Integer)

   Public Declare Sub SetWksUseNullCol Lib "STATRN32.dll" Alias "ST_SetWksUseNullCol" (ByVal Env As Integer, ByVal UseNullCol As Integer)

   Public Declare Sub UseGFormat Lib "STATRN32.dll" Alias "ST_UseGFormat" (ByVal Env As Integer, ByVal wKSFlag As Integer)

   Public Declare Sub SetWksReadMode Lib "STATRN32.dll" Alias "ST_SetWksReadMode" (ByVal Env As Integer, ByVal Mode As Integer)

   Public Declare Sub SetDictVarToString Lib "STATRN32.dll" Alias "ST_SetDictVarToString" (ByVal Env As Integer, ByVal VarNo As Integer, ByVal Length As Integer)

   ''' <summary>
   ''' Applies a fixed set of editing, scrolling and clipboard behaviours to a spread control, then
   ''' installs the shared key bindings.
   ''' </summary>
   Friend Sub ConfigureSpread(ByRef s As FpSpread, _
                               ByVal CreateVariable As Boolean)

      With s
         .AllowCellOverflow = False
         .HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded
         .VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded
         .AllowDragDrop = True
         .AllowDragFill = True
         .AllowEditOverflow = True
         .AllowUserFormulas = False
         .AllowUserZoom = False
         .ClipboardPasteToFill = True
         .ClipboardOptions = ClipboardOptions.AllHeaders
         .EditModeReplace = True
         .ScrollBarShowMax = False
         .ScrollBarMaxAlign = True
         .ScrollTipPolicy = ScrollTipPolicy.Off
         .ScrollBarTrackPolicy = ScrollBarTrackPolicy.Both
         .BorderStyle = System.Windows.Forms.BorderStyle.None
         .ColumnSplitBoxPolicy = SplitBoxPolicy.Never
         .RowSplitBoxPolicy = SplitBoxPolicy.Never
         .SuspendAnimations = True
         ' The skin comes from the default SpreadsheetFrm instance, so every configured grid looks
         ' like the main one; through My.Forms, reading it creates that instance if none exists
         ' yet.
         .Skin = My.Forms.SpreadsheetFrm.Spread.Skin
         .DragFillDataOnly = True
         .RangeDragFillMode = DragFillMode.None
         .EnableDragFillMenu = False
      End With

      ' Key maps are installed after the property block so that every configured spread gets the
      ' same Delete-key handling.
      ConfigureKeyMaps(s)

   End Sub

   ''' <summary>
   ''' Sets defaults for a whole sheet; every column starts with the numeric cell type and editor
   ''' until SetColumnCellType replaces them column by column.
   ''' </summary>
   Friend Sub ConfigureSheetView(ByRef ssheet As SheetView)

      With ssheet
         ' The row height is given in points and converted to pixels, so rows keep the same visual
         ' size at different display scalings.
         .Rows.Default.Height = ActivityLog.PointsToPixels(22)
         .DefaultStyle.VerticalAlignment = CellVerticalAlignment.Center
         .SelectionPolicy = SelectionPolicy.MultiRange
         .DefaultStyle.ForeColor = Drawing.Color.Black
         .AutoCalculation = False
         .AutoUpdateNotes = False

         ' The format for the numeric cell type comes from a resource string, and
         ' SetColumnCellType uses the same resource id for numeric columns.
         .DefaultStyle.CellType = New ConfigValues.NumberCellType(StringTable.GetResourceString(48397))
         .DefaultStyle.Editor = New ConfigValues.NumberEditor


         .SheetCorner.Columns(0).Resizable = False


         .SheetCorner.Rows(0).Resizable = False
      End With

   End Sub

   ''' <summary>
   ''' Builds on the base input and action maps, then adds a delete action and binds the Delete key
   ''' to it.
   ''' </summary>
   Friend Sub ConfigureKeyMaps(ByVal spread As FarPoint.Win.Spread.FpSpread)
      Dim inputMap As InputMap = New InputMap()
      Dim actionMap As ActionMap = spread.GetActionMap()
      CellFormatParser.SetupBaseInputActionMap(spread, inputMap, actionMap)
      ' The action map is fetched again after SetupBaseInputActionMap so that the new action goes
      ' into the map the spread now holds.
      actionMap = spread.GetActionMap()
      actionMap.Put(StringTable.GetResourceString(328744), New DeleteCellAction())
      inputMap = spread.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenFocused)
      ' The keystroke and the action are registered under the same resource-string name; if the
      ' two ids differ, Delete triggers nothing.
      inputMap.Put(New Keystroke(Keys.Delete, Keys.None), StringTable.GetResourceString(328744))
   End Sub

   ''' <summary>
   ''' Converts 1-based coordinates to the sheet's 0-based ones, so row 1, column 1 reads cell (0,
   ''' 0).
   ''' </summary>
   Public Function GetCellValue(ByVal sheet As SheetView, ByVal Row As Integer, ByVal Column As Integer) As Object

      Return sheet.GetValue(Row - 1, Column - 1)

   End Function

   ''' <summary>
   ''' Reads the cell at V.Row, V.VarNo and converts it by V.InternalType: type 0 gives numbers,
   ''' type 2 numbers or text, and any other type gives text. Out-of-range or unusable values become
   ''' the sentinel -1.7E+308 (or "" for text), and V.IsMissing is set as a side effect the caller
   ''' sees because V is ByRef.
   ''' </summary>
   Public Function ReadVariableValue(ByRef V As ConfigValues.ValueType, ByRef frm As SpreadsheetFrm) As Object

      Dim Val, VS As String
      Dim Vn As Double
      Dim Vt As Object
      Dim Vi As Integer
      Dim k As Integer
      Dim mi As Integer
      Dim ReturnVal As Object
      Dim ReturnType As Integer
      With frm.cPrg

         ' Only rows 1..RowCount and columns 1..LastColumn are read; anything else returns Nothing
         ' and is treated as missing.
         If (V.Row > 0 And V.Row <= .RowCount And V.VarNo > 0 And V.VarNo <= .LastColumn) Then

            Try
               Vt = GetCellValue(frm.SS, V.Row, V.VarNo)

               If Vt IsNot Nothing Then
                  ' ReturnType classifies the raw cell: 1 for any numeric variant, 2 for a string
                  ' that is non-empty after StripString, and 0 for everything else, including an
                  ' empty cell.
                  Select Case VarType(Vt)
                     Case VariantType.Short, VariantType.Integer, VariantType.Single, VariantType.Double, VariantType.Long
                        ReturnType = 1
                        VS = CStr(Vt)
                        ' The number is turned back into text and parsed by FastValue, and Vn is
                        ' read from it afterwards.
                        Call MathHelper.FastValue(VS, Vn, Vi)
                     Case VariantType.String
                        Val = SeriesSpecParser.StripString(CStr(Vt))
                        If Len(Val) = 0 Then
                           ReturnType = 0
                        Else
                           ReturnType = 2
                        End If
                     Case Else
                        ReturnType = 0

                  End Select
               Else
                  ReturnType = 0
               End If
               ' V is reused for each row by ReadVariableRow, so the flag must be reset here
               ' before the checks below set it again.
               V.IsMissing = False
               Select Case V.InternalType
                  ' Numeric variable: when the range checks are active, a cell of 150 with an
                  ' active maximum of 100 becomes -1.7E+308 and is flagged missing.
                  Case 0
                     Select Case ReturnType
                        Case 1
                           ReturnVal = Vn
                           If V.gvs.maxactive Then
                              If Vn > V.gvs.maximum Then ReturnVal = -1.7E+308
                           End If
                           If V.gvs.minactive Then
                              If Vn < V.gvs.minimum Then ReturnVal = -1.7E+308
                           End If
                           If ReturnVal = -1.7E+308 Then V.IsMissing = True
                        Case 2
                           ' Text that looks like a number keeps its string value but is still
                           ' checked against the active minimum and maximum; any other text counts
                           ' as missing.
                           If IsNumeric(Val) Then
                              ReturnVal = Val
                              If V.gvs.maxactive Then
                                 If ReturnVal > V.gvs.maximum Then ReturnVal = -1.7E+308
                              End If
                              If V.gvs.minactive Then
                                 If ReturnVal < V.gvs.minimum Then ReturnVal = -1.7E+308
                              End If
                           Else
                              ReturnVal = -1.7E+308
                           End If
                           If ReturnVal = -1.7E+308 Then V.IsMissing = True
                        Case Else
                           ReturnVal = -1.7E+308
                           V.IsMissing = True
                     End Select
                     If Not V.IsMissing Then
                        ' The constant is added only to values that are not missing, and only when
                        ' it is neither 0 nor the sentinel; for example, 5 with addconstant 10
                        ' gives 15.
                        If V.addconstant <> 0 And V.addconstant <> -1.7E+308 Then
                           ReturnVal = ReturnVal + V.addconstant
                        End If
                     End If
                  ' Type 2 takes numbers through the same range checks as type 0, but keeps
                  ' non-empty text as it is instead of rejecting it.
                  Case 2
                     Select Case ReturnType
                        Case 1
                           ReturnVal = Vn
                           If V.gvs.maxactive Then
                              If Vn > V.gvs.maximum Then ReturnVal = -1.7E+308
                           End If
                           If V.gvs.minactive Then
                              If Vn < V.gvs.minimum Then ReturnVal = -1.7E+308
                           End If
                           If ReturnVal = -1.7E+308 Then V.IsMissing = True
                        Case 2
                           mi = Len(Val)
                           If mi > 0 Then
                              If Len(Val) = 0 Then
                                 ReturnVal = -1.7E+308
                                 V.IsMissing = True
                              Else
                                 ReturnVal = Val
                              End If
                           Else
                              V.IsMissing = True
                              ReturnVal = -1.7E+308
                           End If
                        Case Else
                           ReturnVal = -1.7E+308
                           V.IsMissing = True
                     End Select
                     If Not V.IsMissing Then
                        If V.addconstant <> 0 And V.addconstant <> -1.7E+308 Then
                           ReturnVal = ReturnVal + V.addconstant
                        End If
                     End If
                  ' Any other type yields text: numbers are formatted with Format_Str when
                  ' formatflag is set and with general formatting otherwise, and missing values
                  ' become "".
                  Case Else
                     Select Case ReturnType
                        Case 1
                           If Vn <> -1.7E+308 Then
                              If V.formatflag Then
                                 ReturnVal = Format(Vn, V.Format_Str)
                              Else
                                 ReturnVal = Format(Vn, "")
                              End If
                           Else
                              ReturnVal = ""
                              V.IsMissing = True
                           End If
                        Case 2
                           mi = Len(Val)
                           If mi > 0 Then
                              If Len(Val) = 0 Then
                                 ReturnVal = ""
                                 V.IsMissing = True
                              Else
                                 ReturnVal = Val
                              End If
                           Else
                              V.IsMissing = True
                              ReturnVal = ""
                           End If
                        Case Else
                           ReturnVal = ""
                           V.IsMissing = True
                     End Select
               End Select

               ' User missing codes 1..NumMissing are checked after conversion. Alphanumeric
               ' variables compare trimmed text, and other variables compare as Double when both
               ' sides are numeric; for example, code "99" matches a value of 99.0.
               For k = 1 To V.NumMissing
                  mi = 0
                  If (V.DataType = ConfigValues.CompareMode.Alphanumeric) Then
                     If Trim(V.Missing(k)) = Trim(ReturnVal) Then
                        mi = -1
                     End If
                  Else

                     If IsNumeric(ReturnVal) Then

                        If IsNumeric(V.Missing(k)) Then

                           If CDbl(V.Missing(k)) = CDbl(ReturnVal) Then
                              mi = -1
                           End If

                        ElseIf V.Missing(k) = ReturnVal Then
                           mi = -1
                        End If

                     ElseIf V.Missing(k) = ReturnVal Then
                        mi = -1
                     End If

                  End If

                  ' The first matching code ends the search and replaces the value with "", even
                  ' for a numeric variable whose other missing values use the sentinel.
                  If mi = -1 Then
                     ReturnVal = ""
                     V.IsMissing = True
                     Exit For
                  End If
               Next
               ReadVariableValue = ReturnVal

            Catch ex As Exception
               ReturnVal = ""
               V.IsMissing = True
            End Try

         Else
            V.IsMissing = True
            ReadVariableValue = Nothing
         End If

      End With


   End Function

   ''' <summary>
   ''' Reads one case (row) into RecDat. Each result is stored at the index given by the variable's
   ''' column number, not by its position in V, so V(1).VarNo = 3 fills RecDat(3), and RecDat must
   ''' reach the largest VarNo.
   ''' </summary>
   Sub ReadVariableRow(ByVal CaseNumber As Integer,
                           ByVal VarCount As Integer,
                              ByRef V() As ConfigValues.ValueType,
                                ByRef RecDat() As Object,
                                 ByRef MissCount As Integer,
                                  ByRef frm As SpreadsheetFrm)
      Dim ColNumber As Integer

      MissCount = 0
      For ColNumber = 1 To VarCount
         V(ColNumber).Row = CaseNumber
         ' An entry with no column (VarNo of 0 or less) writes "" into slot 0 instead of reading
         ' the sheet.
         If V(ColNumber).VarNo > 0 Then
            RecDat(V(ColNumber).VarNo) = ReadVariableValue(V(ColNumber), frm)

         Else
            RecDat(0) = ""
            V(0).IsMissing = True
         End If
         ' MissCount ends as the number of entries among 1..VarCount whose flag is set after the
         ' read.
         If V(ColNumber).IsMissing = True Then MissCount = MissCount + 1
      Next ColNumber
   End Sub

   Public Sub LoadFactors(ByRef S As Object, ByRef NFact As Integer, ByRef Fx() As PanelObjects.FactorType, ByVal frm As SpreadsheetFrm)

      'Converts a list of variable names in FACTOR or TREND list to factor 
      'array.  If NFact is nonzero on return, array Fx (1 to NFact) identifies
      'factor variables.

      Dim C, j, NFVar(0) As Integer
      Dim s9 As String

      C = 0
      s9 = CStr(S)
      ' The list text is copied to a String and passed on with a start position of 0; the possibly
      ' changed text is written back into S.
      Call PanelRangeParser.ExpandCellIndices(C, s9, NFact, NFVar, frm)
      S = s9
      If NFact > 0 Then
         ' Fx is reallocated only when at least one factor is found, and its slot 0 is not filled;
         ' with none found, Fx keeps whatever the caller passed.
         ReDim Fx(NFact)
         For j = 1 To NFact
            Fx(j).Var.VarNo = NFVar(j)
            Fx(j).VarName = GetVariableName(Fx(j).Var.VarNo, frm)
         Next j
      End If
   End Sub

   ''' <summary>
   ''' Column numbers above LastColumn give ""; any other number is looked up directly in
   ''' cPrg.ColumnNames.
   ''' </summary>
   Public Function GetVariableName(ByVal V As Integer, ByRef frm As SpreadsheetFrm) As String
      Dim retStr As String
      With frm.cPrg
         If V > .LastColumn Then
            retStr = ""
         Else
            retStr = .ColumnNames(V)
         End If
         GetVariableName = retStr

      End With
   End Function

   ''' <summary>
   ''' Returns "" whatever vi holds.
   ''' </summary>
   Public Function GetBlankLabel(ByRef vi As Integer) As String

      Return ""

   End Function

   ''' <summary>
   ''' Writes one cell using 1-based coordinates; Nothing clears that single cell's data instead of
   ''' storing a null.
   ''' </summary>
   Public Sub WriteCell(ByVal sheet As SheetView, ByVal Row As Integer, ByVal Column As Integer, ByVal CellValue As Object)


      Try
         If CellValue IsNot Nothing Then
            sheet.SetValue(Row - 1, Column - 1, CellValue)
         Else
            ' The final True limits ClearRange to data, so the cell keeps its formatting.
            sheet.ClearRange(Row - 1, Column - 1, 1, 1, True)
         End If

      Catch ex As Exception

         ' A failed write is retried only for text over the limit, cut to its first 32767
         ' characters, so a 40000-character string is stored shortened; other failures leave the
         ' cell unchanged.
         If Len(CellValue) > 32767 Then   ' excel cell character limit
            CellValue = Left(CellValue, 32767)
            sheet.SetValue(Row - 1, Column - 1, CellValue)
         End If

      End Try


   End Sub

   ''' <summary>
   ''' Convenience overload that writes to the default SpreadsheetFrm instance.
   ''' </summary>
   Friend Sub WriteValue(ByRef V2 As Object, ByVal R As Integer, ByVal C As Integer, Optional ByVal NoRedraw As Boolean = True)

      WriteValue(V2, R, C, My.Forms.SpreadsheetFrm, NoRedraw)

   End Sub

   ''' <summary>
   ''' Grows the grid by one fixed block at most, 100 rows or 10 columns. For example, with RowCount
   ''' 200, R = 250 inserts rows 201..300 before the write.
   ''' </summary>
   Friend Sub WriteValue(ByRef V2 As Object, ByVal R As Integer, ByVal C As Integer, ByVal frm As SpreadsheetFrm, Optional ByVal NoRedraw As Boolean = True)
      'this sub adds rows or columns to the grid as necessary, then writes the value to the cell.

      'If 0 column or row, get outta here
      If R = 0 Or C = 0 Then Exit Sub
      'Ensure that grid has adequate rows and columns
      If R > frm.cPrg.RowCount Then InsertRows(frm.cPrg.RowCount + 1, 100, frm)
      ' The new columns are appended after LastColumn, so InsertColumns names them VAR21..VAR30
      ' when LastColumn was 20.
      If C > frm.cPrg.LastColumn Then InsertColumns(frm.cPrg.LastColumn + 1, 10, frm)

      ' With NoRedraw True (the default) the value is first passed through FormatValue in numeric
      ' mode; with False it is written unchanged.
      If NoRedraw Then
         WriteCell(frm.SS, R, C, CellFormatParser.FormatValue(V2, ConfigValues.CompareMode.Numeric))
      Else
         WriteCell(frm.SS, R, C, V2)
      End If


   End Sub

   ''' <summary>
   ''' Sets a column's header text and both name arrays together: the header uses the 0-based index,
   ''' and the arrays use the 1-based column number.
   ''' </summary>
   Public Sub SetColumnLabel(ByRef C As Integer,
                               ByRef frm As SpreadsheetFrm,
                              ByRef VarLab As String,
                                Optional ByRef AlterName As Boolean = True)

      If C > frm.cPrg.LastColumn Then InsertColumns(frm.cPrg.LastColumn + 1, 10, frm)

      Dim VarLabel As String = Trim(VarLab)

      If AlterName Then
         ' Renaming checks against UpperColumnNames, so names that differ only in case count as
         ' duplicates.
         VarLabel = MakeUniqueLabel(VarLabel, C, frm.cPrg.UpperColumnNames, frm.cPrg.LastColumn)
      End If

      ' The upper-case copy must be updated along with ColumnNames, or later uniqueness checks
      ' would compare against a stale name.
      frm.SS.Columns(C - 1).Label = VarLabel
      frm.cPrg.ColumnNames(C) = VarLabel
      frm.cPrg.UpperColumnNames(C) = UCase(VarLabel)

   End Sub

   ''' <summary>
   ''' Makes a label into a legal, unique column name. It must start with a character FS_Alpha
   ''' accepts in mode 1, and later characters it rejects in mode 0 become "_". The upper-case form
   ''' is then compared with Vl(1..nVar), skipping the column's own slot Vi, and "_" is appended
   ''' until no clash is left.
   ''' </summary>
   Public Function MakeUniqueLabel(ByVal V1 As String,
                               ByVal Vi As Integer,
                                ByRef Vl() As String,
                                 ByRef nVar As Integer) As String

      Dim I As Integer, S9 As String

NewName:

      ' A label whose first character is rejected gets "V" put in front, and the loop tests it
      ' again.
      While Len(V1) > 0
         S9 = Left(V1, 1)
         If CellFormatParser.FS_Alpha(S9, 1) Then
            For I = 2 To Len(V1)
               If CellFormatParser.FS_Alpha(Mid(V1, I, 1), 0) = 0 Then
                  Mid$(V1, I, 1) = "_"
               End If
            Next
            GoTo CheckName
         Else
            V1 = "V" & V1
         End If
      End While

      ' Reached only for an empty label; Str puts a leading space before positive numbers, hence
      ' Trim, so column 4 gives "VAR4".
      V1 = "VAR" & Trim(Str(Vi))

CheckName:

      S9 = UCase(V1)
      For I = 1 To nVar

         ' Vl is expected to hold upper-case names; for example, "Age" in column 3 becomes "Age_"
         ' when Vl(1) is "AGE", and "Age__" when "AGE_" is also in use elsewhere.
         If S9 = Vl(I) And I <> Vi Then
            V1 = V1 & "_"
            GoTo NewName
         End If

      Next
      MakeUniqueLabel = V1

   End Function

   ''' <summary>
   ''' Asks only when the column of sheet (the data sheet when none is given) has data below row 1.
   ''' Otherwise it returns 0, which is neither Yes nor No.
   ''' </summary>
   Public Function ConfirmOverwrite(ByRef Var As Integer, ByRef Index As Integer, ByRef VarName As String, Optional ByVal sheet As SpreadsheetFrm = Nothing) As MsgBoxResult
      Dim retVal As MsgBoxResult

      If Var > 0 Then

         Dim R As Integer = FindLastNonEmptyRow(If(sheet, My.Forms.SpreadsheetFrm), Var)
         If R > 1 Then
            retVal = MsgBox("Do you really want to delete " & VarName & "?", vbYesNo, "Delete Variable?")
         End If
      End If
      ConfirmOverwrite = retVal
   End Function

   ''' <summary>
   ''' Scans column c upward from NonEmptyRowCount and returns the first row holding something other
   ''' than Nothing or "", or 0 if there is none; for example, values in rows 1..3 with blank
   ''' strings in rows 4..5 give 3.
   ''' </summary>
   Public Function FindLastNonEmptyRow(ByRef sp As SpreadsheetFrm, ByRef c As Integer) As Integer

      Dim v As VariantType = VariantType.Empty
      Dim r As Integer = 0
      ' The scan starts at the sheet's non-empty row count, so rows beyond it are never examined.
      For row As Integer = sp.SS.NonEmptyRowCount To 1 Step -1
         Dim cVal As Object = GetCellValue(sp.SS, row, c)
         If cVal IsNot Nothing Then
            v = VarType(cVal)
            If v = VariantType.String Then
               If cVal = "" Then
                  v = VariantType.Empty
               End If
            End If

         Else
            v = VariantType.Empty
         End If
         If v <> VariantType.Empty Then
            r = row
            Exit For
         End If

      Next

      Return r

   End Function


   ''' <summary>
   ''' Same upward scan as FindLastNonEmptyRow but across a row, where the second argument is used
   ''' as the 1-based row and the result is a 1-based column or 0.
   ''' </summary>
   Public Function FindLastNonEmptyColumn(ByRef sp As SpreadsheetFrm, ByRef c As Integer) As Integer

      Dim v As VariantType = VariantType.Empty
      Dim r As Integer = 0
      For col As Integer = sp.SS.NonEmptyColumnCount To 1 Step -1
         Dim cVal As Object = GetCellValue(sp.SS, c, col)
         If cVal IsNot Nothing Then
            v = VarType(cVal)
            If v = VariantType.String Then
               If cVal = "" Then
                  v = VariantType.Empty
               End If
            End If

         Else
            v = VariantType.Empty
         End If
         If v <> VariantType.Empty Then
            r = col
            Exit For
         End If

      Next

      Return r

   End Function


   Public Function GetNonEmptyRowCount(ByRef sp As SpreadsheetFrm) As Integer
      Return sp.SS.NonEmptyRowCount
   End Function

   Public Function GetNonEmptyColumnCount(ByRef sp As SpreadsheetFrm) As Integer
      Return sp.SS.NonEmptyColumnCount
   End Function

   ''' <summary>
   ''' Adds Cf columns starting at column C, extends LastColumn and both name arrays while keeping
   ''' their contents, and gives each new column a default name through SetColumnLabel.
   ''' </summary>
   Public Sub InsertColumns(ByVal C As Integer, ByVal Cf As Integer, ByRef frm As SpreadsheetFrm)
      '   C = Starting column to add after
      '   Cf = Number of columns to add

      Dim Cg As Integer = (C + Cf) - 1
      Dim J As Integer
      Dim I As Integer = C - 1
      Dim s9 As String

      With frm
         .SS.AddColumns(I, Cf)
         ' LastColumn is raised before the columns are labelled; otherwise SetColumnLabel would
         ' see J beyond LastColumn and insert columns again.
         .cPrg.LastColumn = .cPrg.LastColumn + Cf
         ReDim Preserve .cPrg.ColumnNames(.cPrg.LastColumn)
         ReDim Preserve .cPrg.UpperColumnNames(.cPrg.LastColumn)
         For J = C To Cg
            ' After the increase, this test is true only when the columns were appended at the
            ' end, which gives names like "VAR21"; inserting among existing columns gives
            ' "VAR0021", and both still go through the uniqueness check.
            If C > (.cPrg.LastColumn - Cf) Then
               s9 = "VAR" & CStr(J)
            Else
               s9 = "VAR00" & CStr(J)
            End If
            SetColumnLabel(J, frm, s9)
         Next
         ' Input fields of the sheet's panels are validated again because the set of columns has
         ' changed.
         PanelBuilder.ValidateInputFields(.SheetType, .SheetIndex)
      End With

   End Sub

   ''' <summary>
   ''' Adds Cf rows starting at row C and keeps cPrg.RowCount in step with the grid.
   ''' </summary>
   Public Sub InsertRows(ByVal C As Integer, ByVal Cf As Integer, ByRef sp As SpreadsheetFrm)

      '   C = Starting row to add after
      '   Cf = Number of rows to add
      Dim I As Integer = C - 1

      With sp
         .SS.AddRows(I, Cf)
         .cPrg.RowCount = .cPrg.RowCount + Cf
         ' The row-header width is measured again because the largest row number may have gained a
         ' digit, for example going from 999 to 1099.
         .SS.RowHeader.Columns(0).Width = MeasureRowHeaderWidth(sp)
      End With
   End Sub

   ''' <summary>
   ''' Returns a width wide enough for the text of the largest row number in the spread's font.
   ''' </summary>
   Friend Function MeasureRowHeaderWidth(ByRef sp As SpreadsheetFrm) As Single


      Dim s As String = CStr(sp.cPrg.RowCount)

      Try
         Dim g As Drawing.Graphics = sp.CreateGraphics()
         ' Measures the text and adds 4 pixels of padding, rounded to a whole number.
         Return CInt(g.MeasureString(s, sp.Spread.Font).Width + 4.0F)

      Catch ex As Exception
         ' If measuring fails, 25 plus 7 per digit is used, so "1000" gives FpPoints(53).
         Return ActivityLog.FpPoints(25 + 7 * Len(s))
      End Try

   End Function

   ''' <summary>
   ''' Passes the column's preferred width plus 10 points, together with the sheet's default column
   ''' width, to MinOfTwoVals and applies the result.
   ''' </summary>
   Public Sub AutoFitColumn(ByVal C As Integer, ByRef sp As SpreadsheetFrm)
      Dim eWidth, aWidth As Single

      With sp.SS.Columns(C - 1)
         eWidth = .GetPreferredWidth + ActivityLog.FpPoints(10)
         aWidth = MathHelper.MinOfTwoVals(eWidth, sp.SS.Columns.Default.Width)
         .Width = aWidth
      End With
   End Sub

   ''' <summary>
   ''' Gives a column the numeric or the text cell type with its matching editor; any other
   ''' VariableDataType leaves the column as it is.
   ''' </summary>
   Public Sub SetColumnCellType(ByVal C As Integer, ByVal T As PlotDrawing.VariableDataType, ByRef Frm As SpreadsheetFrm)
      Dim NumCell As ConfigValues.NumberCellType, TextCell As ConfigValues.TextCellType

      Select Case T

         Case PlotDrawing.VariableDataType.Numeric
            NumCell = New ConfigValues.NumberCellType(StringTable.GetResourceString(48397))
            Frm.SS.Columns(C - 1).CellType = NumCell
            Frm.SS.Columns(C - 1).Editor = New ConfigValues.NumberEditor
         Case PlotDrawing.VariableDataType.Alphanumeric
            TextCell = New ConfigValues.TextCellType(C)
            Frm.SS.Columns(C - 1).CellType = TextCell
            Frm.SS.Columns(C - 1).Editor = New ConfigValues.TextEditor
      End Select

   End Sub

   ''' <summary>
   ''' Brings the default spreadsheet form forward and lets pending window messages run.
   ''' </summary>
   Public Sub RefreshSpreadsheet()

      DataFileUtils.ActivateForm(My.Forms.SpreadsheetFrm)

      Application.DoEvents()   ' lets all the redraws etc to work on the spreadsheet happen

   End Sub


   ''' <summary>
   ''' On the first call for a panel's spreadsheet form, sizes it to 704 by 462, shows it, and puts
   ''' the top-left cell active, in view and focused; every call then activates the form.
   ''' </summary>
   Public Sub ShowPanel(ByRef panel As PanelFrm, Optional ByVal Message As String = "")

      ' The Initialized flag is set right after setup, so later calls skip the setup and keep the
      ' user's scroll position and active cell.
      If Not panel.SpreadsheetForm.Initialized Then
         ActivityLog.SetupForm(panel.SpreadsheetForm, 704, 462, 0, 0, "")
         panel.SpreadsheetForm.Initialized = True
         panel.SpreadsheetForm.Visible = True
         panel.SpreadsheetForm.SS.SetActiveCell(0, 0, True)
         panel.SpreadsheetForm.Spread.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left)
         panel.SpreadsheetForm.Spread.Focus()
      End If

      ' The form is activated on every call, whether or not it needed setup.
      DataFileUtils.ActivateForm(panel.SpreadsheetForm)

      Application.DoEvents()   ' lets all the redraws etc to work on the spreadsheet happen

   End Sub

   ''' <summary>
   ''' Writes the sheet data as seven sections joined by Q. In order these are Capacity, FirstRow,
   ''' the column names, the cells, CurrentRow, the width and scale pairs, and a FACTOR or COVARIATE
   ''' word. Within a section, items are separated by C.
   ''' </summary>
   Friend Function SerializeData(ByRef PR As SheetData) As String

      Dim Q As String = StringTable.GetResourceString(279602), C As String = StringTable.GetResourceString(279364), S9 As String
      Dim I, J, K As Integer

      With PR

         ' Capacity serves as the number of data rows, and FirstRow below as the number of
         ' columns.
         S9 = .Capacity & Q

         S9 = S9 & .FirstRow & Q

         ' Column names
         For I = 1 To .FirstRow
            ' No C follows the last name, so a sheet with names A and B writes them as A, C, B.
            S9 = S9 & .ColumnNames(I) & If(I >= .FirstRow, "", C)
         Next

         S9 = S9 & Q

         ' Cell data
         For I = 1 To .Capacity

            For J = 1 To .FirstRow
               ' Cells go out row by row; C follows every cell except the last cell of the last
               ' row, so a 2 by 2 grid yields four values with three separators.
               S9 = S9 & (.Cells(I, J) & If(I < .Capacity Or J < .FirstRow, C, ""))
            Next

         Next

         S9 = S9 & Q

         ' Column widths and scales
         S9 = S9 & .CurrentRow & Q

         ' Each of the CurrentRow entries contributes a width and a scale, so ParseData reads this
         ' section in pairs.
         For K = 1 To .CurrentRow
            S9 = S9 & .ColumnWidths(K) & C
            S9 = S9 & .ColumnScales(K) & If(K < .CurrentRow, C, "")
         Next

         S9 = S9 & Q

         ' IsDirty is stored as the word FACTOR when set and COVARIATE otherwise, and ParseData
         ' reads only FACTOR back as True.
         If .IsDirty Then
            S9 = S9 & "FACTOR"
         Else
            S9 = S9 & "COVARIATE"
         End If

      End With

      SerializeData = S9

   End Function

   ''' <summary>
   ''' Rebuilds SheetData from a string made by SerializeData, reading sections 1..7 of the Q split
   ''' in the same order they were written.
   ''' </summary>
   Friend Function ParseData(ByVal S As String) As SheetData

      Dim ListVal(0) As String, VarLabelString(0) As String
      Dim K As Integer

      Dim Q As String = StringTable.GetResourceString(279602)
      Dim C As String = StringTable.GetResourceString(279364)

      ' Starts from a default-sized object, so empty input returns that object unchanged.
      ParseData = New SheetData(DefaultRowCount, DefaultColumnCount)

      Try

         If Len(S) > 0 Then

            Call SeriesSpecParser.Parse(S, Q, ListVal)

            Dim N, R, I As Integer

            With ParseData

               .Capacity = CInt(ListVal(1))
               .FirstRow = CInt(ListVal(2))
               ' Cells is reallocated to Capacity by FirstRow, which drops whatever the
               ' constructor had put there.
               ReDim .Cells(.Capacity, .FirstRow)

               If .FirstRow > 0 Then

                  ' Column names
                  N = SeriesSpecParser.Parse(ListVal(3), C, VarLabelString)
                  For I = 1 To N
                     .ColumnNames(I) = VarLabelString(I)
                     .UpperColumnNames(I) = UCase(.ColumnNames(I))
                  Next

                  ' Cell data
                  If .Capacity > 0 Then
                     R = 1
                     K = 0
                     ' Cells are filled in the same row-major order they were written; with
                     ' FirstRow 3, seven values fill row 1 and row 2 completely and then row 3,
                     ' column 1.
                     N = SeriesSpecParser.Parse(ListVal(4), C, VarLabelString)
                     For I = 1 To N
                        K = K + 1
                        If K > .FirstRow Then
                           R = R + 1
                           K = 1
                        End If
                        ' Numeric-looking text is stored back as Double, so a cell that held the
                        ' text "12" returns as a number.
                        If IsNumeric(VarLabelString(I)) Then
                           .Cells(R, K) = CDbl(VarLabelString(I))
                        Else
                           .Cells(R, K) = VarLabelString(I)
                        End If
                     Next
                  End If
               End If

               ' Column widths and scales
               .CurrentRow = CInt(ListVal(5))
               If .CurrentRow > 0 Then
                  ReDim .ColumnWidths(.CurrentRow)
                  ReDim .ColumnScales(.CurrentRow)
                  N = SeriesSpecParser.Parse(ListVal(6), C, VarLabelString)
                  K = 0
                  ' Values are read two at a time as a width (Integer) and a scale (Single),
                  ' matching the pairs SerializeData writes.
                  For I = 1 To N Step 2
                     K = K + 1
                     .ColumnWidths(K) = CInt(VarLabelString(I))
                     .ColumnScales(K) = CSng(VarLabelString(I + 1))
                  Next
               End If

               If ListVal(7) = "FACTOR" Then
                  .IsDirty = True
               Else
                  .IsDirty = False
               End If

            End With

         End If

      Catch e As Exception

         ' Any parse failure discards the partly filled object and returns a new default-sized
         ' SheetData instead.
         ParseData = New SheetData(DefaultRowCount, DefaultColumnCount)

      End Try

   End Function

End Module
