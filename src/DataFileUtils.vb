' Gathers shared helpers for a Windows Forms charting program in one module: placing, restoring
' and styling forms and controls, filling list controls from delimited item lists, and an
' owner-drawn font picker. The data helpers turn one column of plot records into sorted distinct
' values, and can write a category number back in place of each value. Other helpers collapse
' numeric arrays to unique values with summed weights, or group records by key values and then
' number each key's distinct values. Text in many date layouts becomes a day number through
' DateToJulianDay, and JulianDayToDate reverses it by search. State is shared through Globals: the
' cancel flag, scale settings, item lists and the two-digit year cutoff.
Option Strict Off
Option Explicit On
Imports SplitButtonControls
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices

Module DataFileUtils

    ''' <summary>
    ''' Chooses how ApplyTextBoxStyle styles a text box; the numbers match the values tested there.
    ''' </summary>
    Friend Enum TextBoxMode
        Editable = 0
        [ReadOnly] = 1
    End Enum

    ''' <summary>
    ''' Chooses how PositionForm places a form; the numbers are what callers store and pass.
    ''' </summary>
    Friend Enum FormPlacement
        OwnerTopLeft = 0
        OwnerCentered = 1
        ScreenCentered = 2
        OffsetFromOwner = 3
    End Enum

    ''' <summary>
    ''' Win32 ShowWindow from user32, declared with 32-bit handle and command arguments; RestoreForm
    ''' is its only caller here.
    ''' </summary>
    Public Declare Function ShowWindow Lib "user32" (ByVal hwnd As Integer, ByVal nCmdShow As Integer) As Integer

    ''' <summary>
    ''' Makes a form visible and puts it in front. Show runs first so the window exists before its
    ''' state is read. A minimized form is restored before BringToFront, so the call raises a
    ''' visible window and not a taskbar entry.
    ''' </summary>
    Public Sub ActivateForm(ByRef myForm As Form)

        myForm.Show()

        If myForm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Call RestoreForm(myForm)
        End If

        myForm.BringToFront()

    End Sub

    ''' <summary>
    ''' Restores a minimized or maximized window through the Win32 API. Command 9 is the standard
    ''' restore command. The handle is narrowed to 32 bits to fit the declared parameter, and the
    ''' API's return value is not used.
    ''' </summary>
    Public Sub RestoreForm(ByVal myForm As Form)
        Dim X As Integer
        X = ShowWindow(myForm.Handle.ToInt32, 9)
    End Sub

    ''' <summary>
    ''' Copies an object graph by binary serializing it into memory and reading it back, so the
    ''' result shares no references with X. Every object in the graph must be serializable, or
    ''' Serialize throws and no copy is made.
    ''' </summary>
    Function DeepClone(ByRef X As Object) As Object

        ' The 5000-byte capacity is only a starting size; a MemoryStream grows as the serialized
        ' data needs.
        Dim Flow As New IO.MemoryStream(5000)
        Dim Script As New Runtime.Serialization.StreamingContext(Runtime.Serialization.StreamingContextStates.Clone)
        ' The Clone streaming context tells any custom serialization code that the data is being
        ' copied in-process and not persisted.
        Dim Formatter As New BinaryFormatter(Nothing, Script)
        Dim SavePos As Long
        Dim Newobject As Object
        Formatter.Serialize(Flow, X)
        ' Rewinding is required: after Serialize the position is at the end of the stream, and
        ' Deserialize would find nothing to read.
        SavePos = Flow.Seek(0, SeekOrigin.Begin)
        Newobject = Formatter.Deserialize(Flow)
        Flow.Close()
        DeepClone = Newobject

    End Function

    ''' <summary>
    ''' Moves a form relative to parentForm or to the primary screen, according to
    ''' enumStartPosition. Only a form in Normal state is moved. A minimized form is restored
    ''' instead and keeps its position, and a maximized form is left alone.
    ''' </summary>
    Public Sub PositionForm(ByRef enumStartPosition As FormPlacement, ByRef parentForm As Form, ByRef Modeless_Form As Form)

        Dim myModelessForm As Form

        myModelessForm = Modeless_Form
        With myModelessForm
            If .WindowState = Windows.Forms.FormWindowState.Normal Then
                If enumStartPosition = FormPlacement.OwnerTopLeft Then
                    .Left = parentForm.Left
                    .Top = parentForm.Top
                ElseIf enumStartPosition = FormPlacement.OwnerCentered Then
                    ' Centres the child within the owner. Example: an owner 800 high at Top 100
                    ' with a child 300 high gives (800-300)/2+100 = 350. The Double result is
                    ' rounded back into the Integer property.
                    .Top = (parentForm.Height - .Height) / 2 + parentForm.Top
                    .Left = (parentForm.Width - .Width) / 2 + parentForm.Left
                    ' A child larger than its owner would centre above or left of it. Example: a
                    ' child 900 high in the owner above gives 50, which is clamped to 100 so the
                    ' child's title bar stays on the owner.
                    If .Top < parentForm.Top Then .Top = parentForm.Top
                    If .Left < parentForm.Left Then .Left = parentForm.Left
                ElseIf enumStartPosition = FormPlacement.ScreenCentered Then
                    ' Centres on the primary screen only, whatever monitor the owner is on. No
                    ' clamp is applied, so a form larger than the screen gets a negative offset.
                    .Top = (Screen.PrimaryScreen.Bounds.Height - .Height) / 2
                    .Left = (Screen.PrimaryScreen.Bounds.Width - .Width) / 2
                ElseIf enumStartPosition = FormPlacement.OffsetFromOwner Then
                    ' Cascades the form 40 scaled pixels down and right of the owner; both offsets
                    ' use the width scaling.
                    .Top = parentForm.Top + ActivityLog.ScalePixelsWidth(40)
                    .Left = parentForm.Left + ActivityLog.ScalePixelsWidth(40)
                End If
            ElseIf .WindowState = FormWindowState.Minimized Then
                Call RestoreForm(Modeless_Form)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Setting StartPosition has effect only when the form is next shown; it does not move a form
    ''' already on screen.
    ''' </summary>
    Sub CenterFormOnScreen(ByRef myForm As Form)

        myForm.StartPosition = FormStartPosition.CenterScreen

    End Sub

    Sub EmptyFormAdjust(ByRef MyForm As Form, ByRef Screen_Height As Double)

    End Sub

    ''' <summary>
    ''' Collapses Panel2 when the proposed form width is below the given minimum. Example: a new
    ''' width of 500 with a minimum of 600 collapses it. Panel1 is unfixed while collapsed so it can
    ''' fill the container.
    ''' </summary>
    Friend Sub UpdateSplitPanelCollapse(ByVal NewForm_Width As Integer, ByVal MinimumForm_Width As Integer, ByRef mySplitContainer As SplitContainer)

        If NewForm_Width < MinimumForm_Width Then
            mySplitContainer.FixedPanel = FixedPanel.None
            mySplitContainer.Panel2Collapsed = True

        Else
            ' With Panel1 fixed, later resizing changes only Panel2's width and keeps Panel1's
            ' splitter distance.
            mySplitContainer.FixedPanel = FixedPanel.Panel1
            mySplitContainer.Panel2Collapsed = False
        End If

    End Sub

    ''' <summary>
    ''' Same collapse rule as the other overload, but the test is the container's own width against
    ''' the supplied threshold.
    ''' </summary>
    Friend Sub UpdateSplitPanelCollapse(ByVal NewForm_Width As Integer, ByRef mySplitContainer As SplitContainer)

        If mySplitContainer.Width < NewForm_Width Then
            mySplitContainer.FixedPanel = FixedPanel.None
            mySplitContainer.Panel2Collapsed = True

        Else
            mySplitContainer.FixedPanel = FixedPanel.Panel1
            mySplitContainer.Panel2Collapsed = False
        End If

    End Sub

    ''' <summary>
    ''' Styles a text box as editable or read-only by setting its colour, cursor and tab stop
    ''' together. Controls of any other type are ignored.
    ''' </summary>
    Friend Sub ApplyTextBoxStyle(ByRef aControl As Control, ByVal readWrite As TextBoxMode)
        If TypeOf aControl Is System.Windows.Forms.TextBox Then
            With CType(aControl, System.Windows.Forms.TextBox)
                If readWrite = TextBoxMode.Editable Then
                    .BackColor = System.Drawing.SystemColors.Window
                    .ReadOnly = False
                    .Cursor = System.Windows.Forms.Cursors.IBeam
                    ' Editable boxes rejoin the tab order so keyboard users can reach them.
                    .TabStop = True
                ElseIf readWrite = TextBoxMode.ReadOnly Then
                    'is gray
                    .BackColor = System.Drawing.Color.FromArgb(CType(238, Byte), CType(242, Byte), CType(248, Byte))
                    ' ReadOnly still allows selection and copying. The default cursor and TabStop
                    ' False keep keyboard focus from landing in the box.
                    .ReadOnly = True
                    .Cursor = System.Windows.Forms.Cursors.Default
                    .TabStop = False
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Polled during long loops, for example every 40 records in ExtractDistinctValues. It shows
    ''' the wait cursor and lets queued window messages run. If Globals.cancelKeyPress is 2, it
    ''' writes a red message to the secondary output form and raises error 32000, which unwinds out
    ''' of the caller's loop.
    ''' </summary>
    Public Sub HandleExpiredTrial()
        FormLauncher.ShowWaitCursor()
        ' DoEvents processes pending input before the flag is read, so anything that changes the
        ' flag from the message queue takes effect at this check.
        Application.DoEvents()
        If Globals.cancelKeyPress = 2 Then
            Globals.SecondaryOutputForm.textControl1.Selection.ForeColor = Color.Red
            Globals.gColorProbability = Color.Red
            Globals.SecondaryOutputForm.textControl1.Selection.Text = StringTable.GetResourceString(303976)
            ' The legacy Error statement raises a run-time error with this number. Callers need On
            ' Error or Try handling to recover.
            Error 32000
        End If
    End Sub

    ' The same step under the name some report loops call it by.
    Public Sub ReleaseCalcBuffers()
        ' Same effect as calling HandleExpiredTrial directly, including the possible error 32000.
        HandleExpiredTrial()
    End Sub

    ''' <summary>
    ''' Returns in x_unique(1..count) the distinct values of X(1..N), in the order given by the sort
    ''' index. Entries equal to -1.7E+308 are left out. Arrays are 1-based. With N below 1, or with
    ''' every entry excluded, count is 0 and x_unique is not touched.
    ''' </summary>
    Public Sub ComputeUniqueRanks(ByRef N As Integer, ByRef X() As Double, ByRef count As Integer, ByRef x_unique() As Double)

        Dim Index() As Integer
        Dim I As Integer
        Dim j As Integer
        Dim value As Double
        Dim xj As Double
        Dim valid_count As Integer

        If N < 1 Then
            count = 0
            Exit Sub
        End If

        ' Sized N so the kept values can be packed at 1..valid_count without gaps.
        Dim validValues(N) As Double

        valid_count = 0
        For I = 1 To N
            ' Exact comparison with -1.7E+308; any other value, however close, is kept.
            If X(I) <> -1.7E+308 Then
                valid_count = valid_count + 1
                validValues(valid_count) = X(I)
            End If
        Next I
        If valid_count = 0 Then
            count = 0
            Exit Sub
        End If

        ' Index receives positions in validValues. The loop below assumes equal values are
        ' adjacent in that order, because it keeps a value only when it differs from the one just
        ' seen.
        Call ArrayHelpers.SubSortIt(valid_count, validValues, Index)

        'Copy Unique Values
        ReDim x_unique(valid_count)
        ' The first value in sort order is always kept, which seeds the comparison. Example: if
        ' the walk visits 1, 3, 3, then x_unique becomes 1, 3 and count is 2.
        j = Index(1)
        value = validValues(j)
        count = 1
        x_unique(count) = validValues(j)
        For I = 2 To valid_count
            j = Index(I)
            xj = validValues(j)
            If xj <> value Then
                count = count + 1
                value = xj
                x_unique(count) = xj
            End If
        Next I
        ' Trims the spare slots so UBound(x_unique) equals count.
        If count > 0 Then ReDim Preserve x_unique(count)

        Erase validValues

    End Sub

    ''' <summary>
    ''' Reads every record of an open random-access file, sorts one column (X, Y or Z) by the rule
    ''' for data_type, and walks the sorted order. Each change of value is appended to height. When
    ''' x_data is -1, each record's column is replaced with its category number and the record is
    ''' written back. A data_type outside 0 to 4 returns with count and height untouched.
    ''' </summary>
    Public Sub ExtractDistinctValues(ByRef column_number As Integer, ByRef x_data As Integer, ByRef data_type As Integer,
                                     ByRef num As Integer, ByRef file_number As Integer, ByRef count As Integer, ByRef height() As Object)

        'This sub finds the distinct values of one column of the records
        'in a data file in preparation for making a bar chart.

        'column_number is the column to be plotted,
        '    column_number=1 is x, =2 is y, =3 is z
        'x_data = -1 to replace each value with its category number
        'num is the number of records in the file
        'count returns the number of distinct values
        'height() returns the distinct values

        If num < 1 Then
            count = 0
            Exit Sub
        End If

        Dim columnValue As Object
        Dim i As Integer
        ' idx holds the record numbers in sorted order, 1-based, filled by the sort helpers below.
        Dim idx(num) As Integer
        Dim capacity As Integer
        Dim obj_values() As Object
        Dim num_values() As Double
        Dim value As String
        Dim rec As PlotStructures.PlotArrayType
        Dim sortMode As Integer

        ' Types 0 and 4 sort the raw values; type 1 sorts a form of each value given by a
        ' late-bound Strings member; types 2 and 3 sort numbers, type 3 after date conversion.
        Select Case data_type
            Case 0, 4
                ReDim obj_values(num)
                Select Case column_number
                    Case 1
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            obj_values(i) = rec.X
                        Next i
                    Case 2
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            obj_values(i) = rec.Y
                        Next i
                    Case Else
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            obj_values(i) = rec.Z
                        Next i
                End Select
                sortMode = 0
                ' sortMode 0 and 1 select the comparison that SortValues uses for the two Object
                ' cases; the value is passed straight through.
                ArrayHelpers.SortValues(sortMode, num, obj_values, idx)
            Case 1
                ReDim obj_values(num)
                Select Case column_number
                    Case 1
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            ' Calls, by late binding, the member of Microsoft.VisualBasic.Strings
                            ' whose name comes from the resource string. The value returned is
                            ' what gets sorted, not the raw field.
                            obj_values(i) = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {rec.X}, Nothing, Nothing, Nothing)
                        Next i
                    Case 2
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            obj_values(i) = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {rec.Y}, Nothing, Nothing, Nothing)
                        Next i
                    Case Else
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            obj_values(i) = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {rec.Z}, Nothing, Nothing, Nothing)
                        Next i
                End Select
                sortMode = 1
                ArrayHelpers.SortValues(sortMode, num, obj_values, idx)
            Case 2
                ReDim num_values(num)
                Select Case column_number
                    Case 1
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            ' CDbl throws on text that is not numeric, so type 2 requires every
                            ' record in the column to hold a number.
                            num_values(i) = CDbl(rec.X)
                        Next i
                    Case 2
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            num_values(i) = CDbl(rec.Y)
                        Next i
                    Case Else
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            num_values(i) = CDbl(rec.Z)
                        Next i
                End Select
                ArrayHelpers.SubSortIt(num, num_values, idx)
            Case 3
                ReDim num_values(num)
                Select Case column_number
                    Case 1
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            ' Dates are sorted by the numbers RankSearch.DateToNumber gives, while
                            ' height still receives the raw field values later.
                            num_values(i) = RankSearch.DateToNumber(rec.X)
                        Next i
                    Case 2
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            num_values(i) = RankSearch.DateToNumber(rec.Y)
                        Next i
                    Case Else
                        For i = 1 To num
                            FileNameHelper.ReadRecord(file_number, i, rec)
                            num_values(i) = RankSearch.DateToNumber(rec.Z)
                        Next i
                End Select
                ArrayHelpers.SubSortIt(num, num_values, idx)
            Case Else
                Exit Sub
        End Select

        ' The comparison starts from an empty string, so the first record differs from it and
        ' count becomes 1 unless that value compares equal to "".
        value = ""
        count = 0
        capacity = 0

        For i = 1 To num

            ' The cancel check runs on records 40, 80, 120 and so on. It can raise error 32000
            ' partway through the file, with earlier category numbers already written.
            If i Mod 40 = 0 Then
                Call HandleExpiredTrial()
            End If

            ' Records are read again in sorted order, by record number from idx, so the walk sees
            ' equal values together.
            FileNameHelper.ReadRecord(file_number, idx(i), rec)

            'Get the data value
            Select Case column_number
                Case 1
                    columnValue = rec.X
                Case 2
                    columnValue = rec.Y
                Case Else
                    columnValue = rec.Z
            End Select

            ' With Option Strict Off this compares Objects by late binding. Numbers and text are
            ' compared with the language's conversion rules, not RankSearch.ValuesEqual as in the
            ' array version.
            If columnValue <> value Then
                count = count + 1

                'See if the array is large enough
                If count > capacity Then
                    ' height grows ten slots at a time. Example: 23 distinct values grow it to 10,
                    ' 20 and then 30, and the trim below cuts it to 23.
                    capacity = capacity + 10
                    ReDim Preserve height(capacity)
                End If

                'Save it
                value = columnValue
                ' height is 1-based; slot 0 is unused.
                height(count) = value
            End If

            'Place the category number in the data file
            If x_data = -1 Then
                Select Case column_number
                    Case 1
                        rec.X = count
                    Case 2
                        rec.Y = count
                    Case Else
                        rec.Z = count
                End Select

                ' Writes the changed record back at its own record number, so the file's record
                ' order is unchanged and only the column's contents change.
                FilePut(file_number, rec, idx(i))
            End If

        Next i

        ' Trims the spare growth slots. When count is 0, height keeps whatever size the caller
        ' gave it.
        If count > 0 Then
            ReDim Preserve height(count)
        End If

    End Sub

    ''' <summary>
    ''' The in-memory form of ExtractDistinctValues. It reads from PlotXData(1..num) instead of a
    ''' file and writes category numbers back into the array. Distinct values are detected with
    ''' RankSearch.ValuesEqual in Exact mode, and there is no cancel polling.
    ''' </summary>
    Public Sub ExtractDistinctFromRecords(ByRef column_number As Integer, ByRef x_data As Integer, ByRef data_type As Integer,
                                          ByRef num As Integer, ByRef PlotXData() As PlotStructures.PlotArrayType, ByRef count As Integer, ByRef height() As Object)

        'This sub finds the distinct values of one column of the data
        'in preparation for making a bar chart.

        'column_number is the column to be plotted,
        '    column_number=1 is x, =2 is y, =3 is z
        'x_data = -1 to replace each value with its category number
        'PlotXData() is the data array
        'num is the number of rows in PlotXData
        'count returns the number of distinct values
        'height() returns the distinct values

        If num < 1 Then
            count = 0
            Exit Sub
        End If

        Dim columnValue As Object
        Dim i As Integer
        ' idx gets sorted positions into PlotXData, used for both the walk and the write-back.
        Dim idx(num) As Integer
        Dim capacity As Integer
        Dim obj_values() As Object
        Dim num_values() As Double
        Dim value As Object
        Dim sortMode As Integer

        Select Case data_type
            Case 0, 4
                ReDim obj_values(num)
                Select Case column_number
                    Case 1
                        For i = 1 To num
                            obj_values(i) = PlotXData(i).X
                        Next i
                    Case 2
                        For i = 1 To num
                            obj_values(i) = PlotXData(i).Y
                        Next i
                    Case Else
                        For i = 1 To num
                            obj_values(i) = PlotXData(i).Z
                        Next i
                End Select
                sortMode = 0
                ArrayHelpers.SortValues(sortMode, num, obj_values, idx)
            Case 1
                ReDim obj_values(num)
                Select Case column_number
                    Case 1
                        For i = 1 To num
                            obj_values(i) = PlotXData(i).X
                            ' The raw value goes into the slot first and is then replaced by the
                            ' late-bound Strings result, so only the transformed value is sorted.
                            obj_values(i) = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {obj_values(i)}, Nothing, Nothing, Nothing)
                        Next i
                    Case 2
                        For i = 1 To num
                            obj_values(i) = PlotXData(i).Y
                            obj_values(i) = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {obj_values(i)}, Nothing, Nothing, Nothing)
                        Next i
                    Case Else
                        For i = 1 To num
                            obj_values(i) = PlotXData(i).Z
                            obj_values(i) = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {obj_values(i)}, Nothing, Nothing, Nothing)
                        Next i
                End Select
                sortMode = 1
                ArrayHelpers.SortValues(sortMode, num, obj_values, idx)
            Case 2
                ReDim num_values(num)
                Select Case column_number
                    Case 1
                        For i = 1 To num
                            num_values(i) = CDbl(PlotXData(i).X)
                        Next i
                    Case 2
                        For i = 1 To num
                            num_values(i) = CDbl(PlotXData(i).Y)
                        Next i
                    Case Else
                        For i = 1 To num
                            num_values(i) = CDbl(PlotXData(i).Z)
                        Next i
                End Select
                ArrayHelpers.SubSortIt(num, num_values, idx)
            Case 3
                ReDim num_values(num)
                Select Case column_number
                    Case 1
                        For i = 1 To num
                            num_values(i) = RankSearch.DateToNumber(PlotXData(i).X)
                        Next i
                    Case 2
                        For i = 1 To num
                            num_values(i) = RankSearch.DateToNumber(PlotXData(i).Y)
                        Next i
                    Case Else
                        For i = 1 To num
                            num_values(i) = RankSearch.DateToNumber(PlotXData(i).Z)
                        Next i
                End Select
                ArrayHelpers.SubSortIt(num, num_values, idx)
            Case Else
                Exit Sub
        End Select

        value = ""
        count = 0
        capacity = 0

        For i = 1 To num

            'Get the data value
            Select Case column_number
                Case 1
                    columnValue = PlotXData(idx(i)).X
                Case 2
                    columnValue = PlotXData(idx(i)).Y
                Case Else
                    columnValue = PlotXData(idx(i)).Z
            End Select

            ' Unlike the file version, equality is decided by RankSearch.ValuesEqual in Exact
            ' mode, so the rule for mixed types comes from that helper.
            If Not RankSearch.ValuesEqual(ConfigValues.CompareMode.Exact, columnValue, value) Then
                count = count + 1

                'See if the array is large enough
                If count > capacity Then
                    capacity = capacity + 10
                    ReDim Preserve height(capacity)
                End If

                'Save it
                value = columnValue
                height(count) = value
            End If

            'Place the category number in the data array
            If x_data = -1 Then
                ' The category number replaces the original value in the caller's array. A later
                ' call on the same column sees numbers, not the original data.
                Select Case column_number
                    Case 1
                        PlotXData(idx(i)).X = count
                    Case 2
                        PlotXData(idx(i)).Y = count
                    Case Else
                        PlotXData(idx(i)).Z = count
                End Select
            End If

        Next i

        If count > 0 Then
            ReDim Preserve height(count)
        End If

    End Sub

    ''' <summary>
    ''' Like ComputeUniqueRanks, but also sums W for each distinct value of X. total_weight is the
    ''' sum of the weights of every kept entry. Example: X = 2, 5, 2 with W = 1, 4, 3 gives unique 2
    ''' with weight 4, unique 5 with weight 4, and total_weight 8.
    ''' </summary>
    Public Sub ComputeWeightedUniques(ByRef N As Integer, ByRef X() As Double, ByRef W() As Double, ByRef count As Integer,
                                      ByRef x_unique() As Double, ByRef w_unique() As Double, ByRef total_weight As Double)

        'This subroutine finds the unique values in X and sums the
        ' weights of each unique value.

        If N < 1 Then
            count = 0
            Exit Sub
        End If

        Dim weight_temp() As Double
        Dim I As Integer
        Dim j As Integer
        Dim value As Double
        Dim valid_count As Integer
        Dim Index() As Integer
        Dim validValues(N) As Double
        Dim xj As Double

        ' weight_temp is packed in step with validValues, so the sort index picks the matching
        ' weight.
        ReDim weight_temp(N)
        valid_count = 0
        total_weight = 0
        For I = 1 To N
            ' An entry whose X is -1.7E+308 adds nothing to total_weight, whatever its weight.
            If X(I) <> -1.7E+308 Then
                valid_count = valid_count + 1
                validValues(valid_count) = X(I)
                weight_temp(valid_count) = W(I)
                total_weight = total_weight + W(I)
            End If
        Next I
        If valid_count = 0 Then
            count = 0
            Exit Sub
        End If

        ' Only values are sorted; Index is then used on both packed arrays to keep each weight
        ' with its value.
        Call ArrayHelpers.SubSortIt(valid_count, validValues, Index)

        'Copy Unique Values
        ReDim x_unique(valid_count)
        ReDim w_unique(valid_count)
        ' The first entry in sort order starts both x_unique and w_unique at slot 1.
        j = Index(1)
        value = validValues(j)
        count = 1
        x_unique(count) = validValues(j)
        w_unique(count) = weight_temp(j)
        For I = 2 To valid_count
            j = Index(I)
            xj = validValues(j)
            If xj <> value Then
                count = count + 1
                value = xj
                x_unique(count) = xj
                w_unique(count) = weight_temp(j)
            Else
                ' An equal value adds its weight to the current slot instead of starting a new
                ' one, which is why equal values must be adjacent in Index order.
                w_unique(count) = w_unique(count) + weight_temp(j)
            End If
        Next I
        If count > 0 Then
            ReDim Preserve x_unique(count)
            ReDim Preserve w_unique(count)
        End If

        Erase validValues, weight_temp

    End Sub

    ''' <summary>
    ''' Fills idx(1..n) with random integers from 1 to n, drawn independently, so repeats are
    ''' possible, and then passes them to ArrayHelpers.SortIt. When n is 1 or less, idx is left as
    ''' the caller gave it.
    ''' </summary>
    Public Sub GenerateRandomSample(ByRef n As Integer, ByRef idx() As Integer)

        Dim I As Integer
        Dim R As Double
        Dim j As Integer
        Dim sorted() As Integer

        If n > 1 Then
            ReDim idx(n)

            'Start by making a random sorting order
            For I = 1 To n
                R = RandomSource.NextValue()
                ' Maps R into 1..n. Example: with n = 5, R = 0.99 gives Int(5.95) = 5 and R = 0
                ' gives 1.
                idx(I) = Int(n * R + 1)
                ' Keeps the result at n even when R is exactly 1, which would give n+1.
                If idx(I) > n Then idx(I) = n
            Next I

            'Next sort the order so that selected values are always selected
            j = 0
            ' j = 0 is passed as SortIt's first argument, and the sorted order comes back in the
            ' local array sorted.
            Call ArrayHelpers.SortIt(j, n, idx, sorted)

        End If

    End Sub

    ''' <summary>
    ''' Moves the item at index one place in a ListBox and selects it at its new place. down = True
    ''' moves it toward index 0. A move past either end does nothing, as does an index of -1. The
    ''' function sets no return value.
    ''' </summary>
    Public Function MoveListItem(ByVal ctl As ListBox, ByVal index As Integer, ByVal down As Boolean) As Object

        Dim newindex As Integer
        Dim movedItem As String

        'ascending changes the direction of the move.

        If index <> -1 Then
            ' down = True lowers the index, so the item moves up the visible list. Example: index
            ' 3 becomes 2.
            If down = True Then
                newindex = index - 1      'sense reversed
            Else : newindex = index + 1
            End If

            ' Stops when the target index is past the last item or below 0.
            If ctl.Items.Count = newindex Or newindex < 0 Then
                Exit Function
            End If

            'Move the observation up
            movedItem = ctl.Items.Item(index)
            ctl.Items.RemoveAt(index)
            ctl.Items.Insert(newindex, movedItem)
            ctl.SelectedIndex = newindex
        End If

    End Function

    ''' <summary>
    ''' Converts a cell measure to device units with the X factor. The Double product is rounded
    ''' into Integer with banker's rounding, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public Function ScaleXToDevice(ByVal CellVal As Double) As Integer
        ScaleXToDevice = (CellVal * Globals.ScaleSettings.DotPerCell2)
    End Function

    Public Function ScaleYToDevice(ByVal CellVal As Double) As Integer
        ScaleYToDevice = CellVal * Globals.ScaleSettings.DotPerCell4
    End Function

    ''' <summary>
    ''' The inverse of ScaleXToDevice. It returns Double, so no rounding happens here.
    ''' </summary>
    Public Function UnscaleXFromDevice(ByVal DotVal As Integer) As Double
        UnscaleXFromDevice = DotVal / Globals.ScaleSettings.DotPerCell2
    End Function

    Public Function UnscaleYFromDevice(ByVal DotVal As Integer) As Double
        UnscaleYFromDevice = DotVal / Globals.ScaleSettings.DotPerCell4
    End Function

    ''' <summary>
    ''' Scales CellVal by DotPerCell4 and divides by 1440. The division uses / and gives a Double,
    ''' rounded once into the Integer result.
    ''' </summary>
    Public Function ScaleMinutesToY(ByVal CellVal As Integer) As Integer
        ScaleMinutesToY = CellVal * Globals.ScaleSettings.DotPerCell4 / 1440
    End Function

    Public Function ScaleMinutesToX(ByVal CellVal As Integer) As Integer
        ScaleMinutesToX = CellVal * Globals.ScaleSettings.DotPerCell2 / 1440
    End Function

    ''' <summary>
    ''' The inverse of ScaleMinutesToY: multiplies by 1440 before dividing by the Y factor. A zero
    ''' factor gives a division by zero here.
    ''' </summary>
    Public Function ScaleYToMinutes(ByVal TwipVal As Integer) As Integer
        ScaleYToMinutes = TwipVal * 1440 / Globals.ScaleSettings.DotPerCell4
    End Function

    Public Function ScaleXToMinutes(ByVal TwipVal As Integer) As Integer
        ScaleXToMinutes = TwipVal * 1440 / Globals.ScaleSettings.DotPerCell2
    End Function

    ''' <summary>
    ''' Converts date text to a day number according to format, which selects the layout. Every case
    ''' except 0, 10 and 11 goes through DateToJulianDay, so an impossible month or day gives 0.
    ''' Two-digit years are placed in the 1900s when they are at or above Globals.Int_YearCutoff and
    ''' in the 2000s otherwise. Example: with a cutoff of 30, "96" gives 1996 and "05" gives 2005.
    ''' temp is ByRef, and format 0 can rewrite it.
    ''' </summary>
    Function ParseDateByFormat(ByRef temp As String, ByRef format As Integer) As Double

        'This function converts a variety of date styles into
        'a Julian date.

        Dim m As Double
        Dim d As Double
        Dim y As Double
        Dim yi As Integer

        Dim day_number As Double
        ' Each case reads fixed character positions, so text of a different length is read wrongly
        ' or gives 0 as described per case.
        Select Case format
            Case 0          'Excel
                ' Text the runtime accepts as a date is converted to its OLE Automation day count,
                ' and 2415020 is added to give the day number.
                If IsDate(temp) Then
                    Dim d4 As Date
                    d4 = temp
                    ' Int drops the time-of-day fraction before the value is stored in an
                    ' Integer, so only the day number remains.
                    yi = Int(d4.ToOADate)
                    ' The offset 2415020 is added to both date branches of format 0, so they agree
                    ' with each other.
                    day_number = yi + 2415020
                ElseIf IsNumeric(temp) Then
                    Dim value As Object = temp
                    Dim numericValue As Double
                    Dim errnum As Integer

                    ' make_number may rewrite value, and the rewritten text is copied back into
                    ' the caller's temp before it is converted to a Date below.
                    Call MathHelper.make_number(value, numericValue, errnum)
                    temp = value

                    'See if the result is a valid date
                    If numericValue < 1234325 And numericValue > 0 Then
                        ' Only numbers between 0 and 1234325 are treated as dates; anything else
                        ' gives day number 0.
                        Dim d4 As Date
                        d4 = temp
                        ' Assigning the Double to Integer rounds the day count instead of
                        ' truncating it as the IsDate branch does.
                        yi = d4.ToOADate
                        day_number = yi + 2415020
                    Else
                        day_number = 0
                    End If
                Else
                    day_number = 0
                End If
            ' The whole text is read as one number and used as a two-digit year, and the result is
            ' January 1 of that year.
            Case 1          'm/d/y (5/1/96)
                y = MathHelper.StringToNumber(temp)
                If y >= Globals.Int_YearCutoff Then
                    m = 1
                    d = 1
                    y = y + 1900
                    day_number = DateToJulianDay(m, d, y)
                Else
                    m = 1
                    d = 1
                    y = y + 2000
                    day_number = DateToJulianDay(m, d, y)
                End If
            ' The whole text is read as a full year, and the result is January 1 of that year.
            Case 2          'm/d (5/1)
                y = MathHelper.StringToNumber(temp)
                d = 1
                m = 1
                day_number = DateToJulianDay(m, d, y)
            ' Reads month-day-year digits. Five characters mean a one-digit month: "50196" gives
            ' month 5, day 1, year 96. Six characters, as in "050196", give the same date. Any
            ' other length gives month 0, so the result is 0.
            Case 3          'mmddyy (050196)
                Select Case Len(temp)
                    Case 5
                        y = MathHelper.StringToNumber(Mid(temp, 4, 2))
                        m = MathHelper.StringToNumber(Mid(temp, 1, 1))
                        d = MathHelper.StringToNumber(Mid(temp, 2, 2))
                    Case 6
                        y = MathHelper.StringToNumber(Mid(temp, 5, 2))
                        m = MathHelper.StringToNumber(Mid(temp, 1, 2))
                        d = MathHelper.StringToNumber(Mid(temp, 3, 2))
                    Case Else
                        y = 0
                        d = 0
                        m = 0
                End Select

                If y >= Globals.Int_YearCutoff Then
                    y = 1900 + y
                    day_number = DateToJulianDay(m, d, y)
                Else
                    y = 2000 + y
                    day_number = DateToJulianDay(m, d, y)
                End If
            ' The names are crossed twice: d takes the first digits and m the next two, and then d
            ' is passed as the month. Example: "05011996" gives month 5, day 1, year 1996. A
            ' length other than 7 or 8 leaves y at 0, which gives 0.
            Case 4          'mmddyyyy (05011996)
                Select Case Len(temp)
                    Case 7
                        y = MathHelper.StringToNumber(Mid(temp, 4, 4))
                        d = MathHelper.StringToNumber(Mid(temp, 1, 1))
                        m = MathHelper.StringToNumber(Mid(temp, 2, 2))
                    Case 8
                        y = MathHelper.StringToNumber(Mid(temp, 5, 4))
                        d = MathHelper.StringToNumber(Mid(temp, 1, 2))
                        m = MathHelper.StringToNumber(Mid(temp, 3, 2))
                    Case Else
                        y = 0
                End Select
                day_number = DateToJulianDay(d, m, y)
            ' Day first: "050196" gives day 5, month 1, year 96, and five characters mean a
            ' one-digit day, as in "50196". Any other length gives month 0 and a result of 0.
            Case 5          'ddmmyy (050196)
                Select Case Len(temp)
                    Case 5
                        y = MathHelper.StringToNumber(Mid(temp, 4, 2))
                        m = MathHelper.StringToNumber(Mid(temp, 2, 2))
                        d = MathHelper.StringToNumber(Mid(temp, 1, 1))
                    Case 6
                        y = MathHelper.StringToNumber(Mid(temp, 5, 2))
                        m = MathHelper.StringToNumber(Mid(temp, 3, 2))
                        d = MathHelper.StringToNumber(Mid(temp, 1, 2))
                    Case Else
                        y = 0
                        d = 0
                        m = 0
                End Select

                If y >= Globals.Int_YearCutoff Then
                    y = 1900 + y
                    day_number = DateToJulianDay(m, d, y)
                Else
                    y = 2000 + y
                    day_number = DateToJulianDay(m, d, y)
                End If
            ' m takes the first digits and is passed in the day position, so "05011996" gives day
            ' 5, month 1, year 1996. Seven characters mean a one-digit day.
            Case 6          'ddmmyyyy (05011996)
                Select Case Len(temp)
                    Case 7
                        y = MathHelper.StringToNumber(Mid(temp, 4, 4))
                        d = MathHelper.StringToNumber(Mid(temp, 2, 2))
                        m = MathHelper.StringToNumber(Mid(temp, 1, 1))
                    Case 8
                        y = MathHelper.StringToNumber(Mid(temp, 5, 4))
                        d = MathHelper.StringToNumber(Mid(temp, 3, 2))
                        m = MathHelper.StringToNumber(Mid(temp, 1, 2))
                    Case Else
                        y = 0
                        m = 0
                        d = 0
                End Select
                day_number = DateToJulianDay(d, m, y)
            ' Two-digit year then month, always the first of the month. Example: "9601" gives
            ' January 1, 1996 with a cutoff at or below 96.
            Case 7          'yymm (9601)
                y = MathHelper.StringToNumber(Left(temp, 2))
                m = MathHelper.StringToNumber(Right(temp, 2))
                If y >= Globals.Int_YearCutoff Then
                    d = 1
                    y = 1900 + y
                    day_number = DateToJulianDay(m, d, y)
                Else
                    d = 1
                    y = 2000 + y
                    day_number = DateToJulianDay(m, d, y)
                End If
            ' Six digits read as year, month and day, for example "960501", with the same
            ' two-digit year rule.
            Case 8
                y = MathHelper.StringToNumber(Mid(temp, 1, 2))
                m = MathHelper.StringToNumber(Mid(temp, 3, 2))
                d = MathHelper.StringToNumber(Mid(temp, 5, 2))
                If y >= Globals.Int_YearCutoff Then
                    y = 1900 + y
                    day_number = DateToJulianDay(m, d, y)
                Else
                    y = 2000 + y
                    day_number = DateToJulianDay(m, d, y)
                End If
            ' Example: "19960501" gives year 1996, month 5, day 1.
            Case 9          'yyyymmdd (19960501)
                y = MathHelper.StringToNumber(Mid(temp, 1, 4))
                m = MathHelper.StringToNumber(Mid(temp, 5, 2))
                d = MathHelper.StringToNumber(Mid(temp, 7, 2))
                day_number = DateToJulianDay(m, d, y)
            ' Formats 10 and 11 take the number in the text as the day number itself, with no
            ' check.
            Case 10
                day_number = MathHelper.StringToNumber(temp)
            Case 11
                day_number = MathHelper.StringToNumber(temp)

            ' Example: "199605" gives May 1, 1996; Right takes the last two characters as the
            ' month whatever the length.
            Case 12 'yyyymm
                y = MathHelper.StringToNumber(Left(temp, 4))
                m = MathHelper.StringToNumber(Right(temp, 2))
                d = 1
                day_number = DateToJulianDay(m, d, y)
            ' Any unlisted format is read as yyyymm, the same as 12.
            Case Else    'yyyymm
                y = MathHelper.StringToNumber(Left(temp, 4))
                m = MathHelper.StringToNumber(Right(temp, 2))
                d = 1
                day_number = DateToJulianDay(m, d, y)
        End Select

        Return day_number

    End Function

    ''' <summary>
    ''' Returns the day number for month m, day d, year y, or 0 when y is below 1, m is outside 1 to
    ''' 12, or d is outside 1 to 31. Day 31 passes the check for every month. The result combines an
    ''' approximate day count from the average year and month length with a weekday-based
    ''' correction. The arguments are ByRef but are not changed.
    ''' </summary>
    Public Function DateToJulianDay(ByRef m As Double, ByRef d As Double, ByRef y As Double) As Double

        '
        '  PURPOSE: FIND THE JULIAN DAY NUMBER OF A DATE
        '  ERRORS AT THE BOUNDARY CONDITIONS
        '
        Dim lTempY As Double
        Dim lTempM As Double
        Dim lTempC As Double
        Dim lTempD As Double
        Dim leap As Double
        Dim dow As Double

        If y >= 1 And m >= 1 And m <= 12 And d <= 31 And d >= 1 Then
            '
            '  STEP 1: COMPUTE THE APPROXIMATE DAY OFFSET
            '
            lTempY = Int(365.2422 * y + 30.44 * (m - 1) + d + 1)

            '
            '  STEP 2: COMPUTE THE JULIAN CALENDAR CONSTANT (JCC)
            '          JCC IS THE NUMBER OF EXTRA DAYS FROM DAY ZERO TO PRESENT
            '

            '
            '  STEP 2a: ADJUST YEAR AND MONTH
            '           CHANGE MONTH FROM FEBRUARY YEAR TO NORMAL YEAR FOR FEBRUARY
            '
            '           TRICKY AREA
            '           IF INTERPRETED AS (MONTH<3)=TRUE=-1
            '           THEREBY IF MONTH<3 REMOVE ONE YEAR FROM THE CALCULATION
            lTempM = m - 2 - 12 * (m < 3)
            ' A VB comparison gives True as -1. For m = 2 the month becomes 2-2+12 = 12 and the
            ' year becomes y-1; for m = 5 the month is 3 and the year is unchanged. January and
            ' February are treated as months 11 and 12 of the previous year.
            lTempC = y + (m < 3)

            '
            '  STEP 2b: CALCULATE CENTURY VALUES
            '
            lTempD = Int(lTempC / 100)
            ' Splits the adjusted year into century (lTempD) and year within the century (lTempC).
            ' Example: 1996 gives 19 and 96.
            lTempC = lTempC - 100 * lTempD


            '
            '  STEP 2c: RUN THE MAIN JULIAN CALENDAR EQUATION
            '

            leap = Int(2.61 * lTempM - 0.2) + d + lTempC + Int(lTempC / 4)
            ' Adds the century terms to the weekday sum before the Mod 7 below.
            leap = leap + Int(lTempD / 4) - lTempD - lTempD + 77
            ' dow is a weekday in 1 to 7, derived from the date; it is compared with the
            ' approximate count next.
            dow = (leap Mod 7) + 1

            '
            '  STEP 3: CORRECT DAYS OFFSET BASED ON JULIAN WEEK DAY OFFSET
            '
            lTempD = lTempY - 7 * Int(lTempY / 7)
            ' Moves the approximate count to the nearest day whose weekday agrees with dow, adding
            ' 7 when the remainder falls below it. The True = -1 rule again drives the adjustment.
            dow = lTempY - lTempD + dow + 7 * (lTempD < (dow - 1))
            ' The fixed offset puts the result on the same scale that JulianDayToDate subtracts.
            DateToJulianDay = dow + 1721060     'DateToJulianDay is a function

        Else
            DateToJulianDay = 0       'DateToJulianDay is a function
        End If

    End Function

    ''' <summary>
    ''' Turns a day number back into year, month and day by search through DateToJulianDay. It
    ''' starts from an estimated year and steps back while January 1 is after the target, then does
    ''' the same for the month. JulianDate is ByRef and is overwritten: on return it holds the day
    ''' number of the first of the found month.
    ''' </summary>
    Public Sub JulianDayToDate(ByRef JulianDate As Double,
                               ByRef theMonth As Double,
                               ByRef theDay As Double,
                               ByRef theYear As Double)

        'This subroutine calculates the year, month, day given the
        'Julian day.

        Dim lJulian As Double

        ' The target is kept because JulianDate is reused for the trial values.
        lJulian = JulianDate

        ' Estimates the year from an average 365.25-day year; the loop below corrects an estimate
        ' that is too high.
        theYear = Int((JulianDate - 1721061) / 365.25 + 1)
        theMonth = 1
        theDay = 1
        JulianDate = DateToJulianDay(theMonth, theDay, theYear)

        While JulianDate > lJulian
            theYear = theYear - 1
            JulianDate = DateToJulianDay(theMonth, theDay, theYear)
        End While

        ' Estimates the month from a 29-day minimum month length, so the estimate is never too low
        ' and only needs stepping back. Example: 45 days after January 1 gives Int(45/29+1) = 2.
        theMonth = Int((lJulian - JulianDate) / 29 + 1)
        ' Caps an estimate of 13 that can arise late in December.
        If theMonth > 12 Then theMonth = 12
        JulianDate = DateToJulianDay(theMonth, theDay, theYear)
        While JulianDate > lJulian
            theMonth = theMonth - 1
            JulianDate = DateToJulianDay(theMonth, theDay, theYear)
        End While

        ' The day is the offset from the first of the found month plus one. Example: a target 4
        ' days after the 1st gives day 5.
        theDay = lJulian - JulianDate + 1

    End Sub

    ''' <summary>
    ''' Converts a value to a whole number within LowerLimit to UpperLimit, or returns bad_value.
    ''' Strings are floored with Int, so "3.7" gives 3 and "-2.5" gives -3. Other values are
    ''' range-checked as they are and then converted with CShort, which rounds half to even, so 3.7
    ''' gives 4. CShort overflows if the limits allow values outside the Short range.
    ''' </summary>
    Function ConvertToShortInRange(ByRef temp_variant As Object,
                                   ByRef LowerLimit As Integer,
                                   ByRef UpperLimit As Integer,
                                   ByRef bad_value As Integer) As Integer
        'This Function checks a variant variable for data
        'integrity.  It uses int to convert the number to
        'an integer.  Then, it checks that the integer
        'is between LowerLimit and UpperLimit.  If it is
        'not, bad_value is returned.

        Dim temp_integer As Double
        Dim save_result As Integer

        'save return parameter
        Select Case VarType(temp_variant)
            ' Empty, Null and object values always give bad_value, with no range check.
            Case VariantType.Empty, VariantType.Null, VariantType.Object  'switch to a bad value
                save_result = bad_value
            ' A string that IsNumeric rejects gives bad_value.
            Case VariantType.String

                'See if it is even a number
                If IsNumeric(temp_variant) Then

                    'Next make sure it is an integer.
                    temp_integer = Int(MathHelper.ReadDouble(temp_variant))

                    'Now make sure it is in range
                    If temp_integer < LowerLimit Then
                        ' Values below LowerLimit, after flooring, give bad_value.
                        save_result = bad_value
                    ElseIf temp_integer > UpperLimit Then
                        save_result = bad_value
                    Else : save_result = CShort(temp_integer)
                    End If
                Else
                    save_result = bad_value
                End If
            Case Else
                'make sure it is in range
                If (LowerLimit <= temp_variant) And (temp_variant <= UpperLimit) Then
                    ' Non-string values such as numbers, booleans and dates are compared with the
                    ' limits by late binding before conversion.
                    save_result = CShort(temp_variant)
                Else
                    save_result = bad_value
                End If
        End Select
        Return save_result
    End Function

    ''' <summary>
    ''' Converts fixed-position mmddyy text to a day number, with its own fixed pivot: years 30 to
    ''' 99 go to the 1900s and 00 to 29 to the 2000s, whatever Globals.Int_YearCutoff holds.
    ''' Example: "120596" gives December 5, 1996, and "010205" gives January 2, 2005.
    ''' </summary>
    Public Function ParseJulianString(ByRef date_text As String) As Double

        'This function converts a mmddyy string into a Julian date.

        Dim theDay As Double
        Dim theMonth As Double
        Dim theYear As Double

        theMonth = MathHelper.StringToNumber(Mid(date_text, 1, 2))
        ' Day and year use CDbl, which throws on non-numeric text, while the month goes through
        ' MathHelper.StringToNumber.
        theDay = CDbl(Mid(date_text, 3, 2))
        theYear = CDbl(Mid(date_text, 5, 2))
        If theYear >= 30 Then
            theYear = theYear + 1900
        Else
            theYear = theYear + 2000
        End If
        Return DateToJulianDay(theMonth, theDay, theYear)

    End Function

    ''' <summary>
    ''' Gives a record its key arrays with slots 0 to 5. Key positions 1 to 5 are usable, so n_keys
    ''' must not exceed 5 for the grouping helpers.
    ''' </summary>
    Public Sub InitializeRecordBuffers(ByRef buffer As PanelObjects.ArraySet)
        ReDim buffer.Codes(5)
        ReDim buffer.Values(5)
    End Sub

    ''' <summary>
    ''' Finds the group in groups(1..n_groups) whose used keys match the record, appends a new group
    ''' when none does, and returns its index. It returns 0, without changing groups, when a used
    ''' string key does not compare greater than the resource string, or when a used numeric key
    ''' equals -1.7E+308. Call it for every record before AssignGroupCodes.
    ''' </summary>
    Public Function GroupRecordsByKey(ByRef n_groups As Integer, ByRef n_keys As Integer, ByRef key_used() As Integer, ByRef n_matches As Integer,
                                      ByRef groups() As PanelObjects.ArraySet, ByRef record As PanelObjects.ArraySet) As Integer

        'This function finds the group whose key values match those of
        ' the record, adding a new group when none matches.

        Dim current As PanelObjects.ArraySet
        Dim h As Integer
        Dim j As Integer
        Dim group_index As Integer = 0
        Dim matched As Integer
        Dim key_a As Object
        Dim key_b As Object

        ' The working copy gets its own arrays, so blanking or copying keys never changes the
        ' caller's record.
        InitializeRecordBuffers(current)

        For h = 1 To n_keys
            If key_used(h) > 0 Then
                Select Case VarType(record.Values(h))
                    ' Empty, Null and object keys are stored as an empty string; they still take
                    ' part in matching.
                    Case VariantType.Empty, VariantType.Null, VariantType.Object
                        current.Values(h) = ""
                    Case VariantType.String
                        ' String comparison under the module's Option Compare; a key that is not
                        ' above the resource string causes the record to be skipped.
                        If record.Values(h) > StringTable.GetResourceString(71756) Then
                            current.Values(h) = record.Values(h)
                        Else
                            Return group_index
                        End If
                    Case Else
                        current.Values(h) = record.Values(h)
                        ' The numeric key has already been copied, but returning 0 here discards
                        ' the working copy.
                        If record.Values(h) = -1.7E+308 Then
                            Return group_index
                        End If
                End Select
            End If
        Next h

        ' The first accepted record creates group 1. groups(1) must already exist with its arrays
        ' sized, because this branch does not ReDim. Its codes are set to 1 here, and
        ' AssignGroupCodes recomputes them later.
        If n_groups = 0 Then
            n_groups = 1
            For h = 1 To n_keys
                If key_used(h) > 0 Then
                    groups(n_groups).Values(h) = current.Values(h)
                    groups(n_groups).Codes(h) = 1
                End If
            Next h
            group_index = 1
        Else
            ' group_index stays 0 until a group matches; a zero after the loop means a new group
            ' is needed.
            group_index = 0
            For j = 1 To n_groups
                matched = 0
                ' Counts matching used keys. The first mismatch ends the count early, so matched
                ' reaches n_matches only when the keys checked all agree.
                For h = 1 To n_keys
                    If key_used(h) > 0 Then
                        If VarType(record.Values(h)) = VariantType.String Then
                            ' String keys are compared after passing both sides through the same
                            ' late-bound Strings member, so values that map to the same result
                            ' match.
                            key_a = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {current.Values(h)}, Nothing, Nothing, Nothing)
                            key_b = NewLateBinding.LateGet(Nothing, GetType(Strings), StringTable.GetResourceString(172836), New Object() {groups(j).Values(h)}, Nothing, Nothing, Nothing)
                            If key_a = key_b Then
                                matched = matched + 1
                            Else
                                Exit For
                            End If
                        Else
                            ' Non-string keys match under RankSearch.ValuesEqual in Exact mode.
                            If RankSearch.ValuesEqual(ConfigValues.CompareMode.Exact, current.Values(h), groups(j).Values(h)) Then
                                matched = matched + 1
                            Else
                                Exit For
                            End If
                        End If
                    End If
                Next h
                ' n_matches is the required count of agreeing keys, normally the number of keys
                ' with key_used above 0.
                If matched = n_matches Then
                    group_index = j
                    Exit For
                End If
            Next j

            If group_index = 0 Then
                n_groups = n_groups + 1
                group_index = n_groups
                ' The array grows by one per new group. A new slot has no key arrays, so they are
                ' created right after with slots 0 to 5.
                ReDim Preserve groups(n_groups)
                ' Codes are sized but left empty for the new group; AssignGroupCodes fills them.
                ReDim Preserve groups(n_groups).Codes(5)
                ReDim Preserve groups(n_groups).Values(5)
                For h = 1 To n_keys
                    If key_used(h) > 0 Then
                        groups(group_index).Values(h) = current.Values(h)
                    End If
                Next h
            End If
        End If

        Return group_index

    End Function

    ''' <summary>
    ''' For each used key, sorts the groups by that key's value and numbers the distinct values 1,
    ''' 2, 3 in sort order. The number goes into each group's Codes at that key's position. Example:
    ''' values "b", "a", "b" in groups 1 to 3 give codes 2, 1, 2. Run it after all records have been
    ''' grouped.
    ''' </summary>
    Public Sub AssignGroupCodes(ByRef n_groups As Integer, ByRef n_keys As Integer, ByRef key_used() As Integer, ByRef n_matches As Integer,
                                ByRef groups() As PanelObjects.ArraySet)

        'This subroutine numbers the distinct values of each key
        ' and stores the numbers in the groups.

        Dim g As Integer
        Dim h As Integer
        Dim code As Integer
        Dim last_value As String
        Dim idx() As Integer
        Dim key_values() As Object
        Dim sortMode As Integer

        For g = 1 To n_keys
            If key_used(g) > 0 Then
                ' Fresh arrays for each key; both are 1-based over n_groups.
                ReDim key_values(n_groups)
                ReDim idx(n_groups)
                For h = 1 To n_groups
                    key_values(h) = groups(h).Values(g)
                Next h
                sortMode = 0
                ' sortMode 0 selects the same comparison used for raw values in
                ' ExtractDistinctValues.
                ArrayHelpers.SortValues(sortMode, n_groups, key_values, idx)
                last_value = ""
                code = 0
                For h = 1 To n_groups
                    ' The first group in sort order always starts code 1, even when its value is
                    ' an empty string.
                    If h = 1 OrElse key_values(idx(h)) <> last_value Then
                        last_value = key_values(idx(h))
                        code = code + 1
                    End If
                    ' Every group gets a code, and groups with equal values share one because the
                    ' sort puts them next to each other.
                    groups(idx(h)).Codes(g) = code
                Next h
                ' Clearing resets the arrays before the ReDim for the next used key.
                Array.Clear(key_values, 0, key_values.Length)
                Array.Clear(idx, 0, idx.Length)
            End If
        Next g

    End Sub

    ''' <summary>
    ''' Appends items(first) through items(first+item_count-1) without clearing the combo. An
    ''' item_count of 0 or less adds nothing.
    ''' </summary>
    Public Sub AddComboItems(ByRef Combo As ComboBox, ByRef items() As String, ByRef first As Integer, ByRef item_count As Integer)
        Dim i As Integer
        With Combo
            For i = first To first + item_count - 1
                .Items.Add(items(i))
            Next i
        End With
    End Sub

    ''' <summary>
    ''' The ListBox twin of AddComboItems; existing entries are kept.
    ''' </summary>
    Public Sub AddListItems(ByRef List As ListBox, ByRef items() As String, ByRef first As Integer, ByRef item_count As Integer)
        Dim i As Integer
        With List
            For i = first To first + item_count - 1
                .Items.Add(items(i))
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Replaces the combo's items with the parts of item_text split by ParseList on the separator
    ''' held in the resource string. items is passed ByRef to ParseList, and entries 1 to the
    ''' returned count are added.
    ''' </summary>
    Public Sub LoadComboFromString(ByRef Combo As ComboBox, ByVal item_text As String)
        Dim i As Integer
        Dim item_count As Integer
        Dim items(1) As String
        ' The returned count, not the size of items, decides how many entries are added.
        item_count = SeriesSpecParser.ParseList(item_text, StringTable.GetResourceString(86663), items)
        Combo.Items.Clear()
        With Combo
            For i = 1 To item_count
                .Items.Add(items(i))
            Next i
        End With
    End Sub

    ''' <summary>
    ''' The same as LoadComboFromString, but the text comes from Globals.ItemLists at list_index.
    ''' </summary>
    Public Sub LoadComboByIndex(ByRef Combo As ComboBox, ByVal list_index As Integer)
        Dim i As Integer
        Dim item_count As Integer
        Dim items(1) As String
        item_count = SeriesSpecParser.ParseList(Globals.ItemLists(list_index), StringTable.GetResourceString(86663), items)
        Combo.Items.Clear()
        With Combo
            For i = 1 To item_count
                .Items.Add(items(i))
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Fills the combo from Globals.ItemLists and puts two fixed entries first. Their text depends
    ''' on the combo's width against 150 scaled pixels. Example: at or below the threshold the first
    ''' two entries are resources 304031 and 304097, and wider combos get 304046 and 304114. List
    ''' entries therefore start at index 2.
    ''' </summary>
    Public Sub LoadComboWithWidthItems(ByRef Combo As ComboBox, ByVal list_index As Integer)
        Dim i As Integer
        Dim item_count As Integer
        Dim items(1) As String
        item_count = SeriesSpecParser.ParseList(Globals.ItemLists(list_index), StringTable.GetResourceString(86663), items)
        Combo.Items.Clear()
        With Combo
            .Items.Add(If(Combo.Width <= ActivityLog.ScalePixelsWidth(150), StringTable.GetResourceString(304031), StringTable.GetResourceString(304046)))
            .Items.Add(If(Combo.Width > ActivityLog.ScalePixelsWidth(150), StringTable.GetResourceString(304114), StringTable.GetResourceString(304097)))
            For i = 1 To item_count
                .Items.Add(items(i))
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Fills a CheckedListBox from Globals.ItemLists. Clearing first also drops every check mark.
    ''' </summary>
    Public Sub LoadCheckedListItems(ByRef List As CheckedListBox, ByVal list_index As Integer)
        Dim i As Integer
        Dim item_count As Integer
        Dim items(1) As String
        item_count = SeriesSpecParser.ParseList(Globals.ItemLists(list_index), StringTable.GetResourceString(86663), items)
        List.Items.Clear()
        With List
            For i = 1 To item_count
                .Items.Add(items(i))
            Next i
        End With
    End Sub

    ''' <summary>
    ''' Fills a ListBox from Globals.ItemLists, replacing its contents.
    ''' </summary>
    Public Sub LoadListItems(ByRef List As ListBox, ByVal list_index As Integer)
        Dim i As Integer
        Dim item_count As Integer
        Dim items(1) As String
        item_count = SeriesSpecParser.ParseList(Globals.ItemLists(list_index), StringTable.GetResourceString(86663), items)
        List.Items.Clear()
        For i = 1 To item_count
            List.Items.Add(items(i))
        Next i
    End Sub

    ''' <summary>
    ''' Picks a factor's display text. Type 0 uses the name. Type 1 uses the label, falling back to
    ''' the name when the label is empty. Any other type shows the label with the name as the
    ''' sub-label, or the name alone when there is no label.
    ''' </summary>
    Public Sub SelectFactorLabel(ByRef label_type As Integer, ByRef factor As PanelObjects.FactorType, ByRef label As Object, ByRef sub_label As Object)
        Select Case label_type
            Case 0
                sub_label = ""
                label = factor.VarName
            Case 1
                sub_label = ""
                label = factor.VarLabel
                If label = "" Then
                    label = factor.VarName
                End If
            Case Else
                ' A string compares greater than "" only when it is non-empty, so this tests for a
                ' label.
                If factor.VarLabel > "" Then
                    sub_label = factor.VarName
                    label = factor.VarLabel
                Else
                    sub_label = ""
                    label = factor.VarName
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Maps 1 to 12 to month names from the string table. Any other number returns the fallback
    ''' resource string instead of failing.
    ''' </summary>
    Public Function GetMonthName(ByRef month_number As Integer) As String
        Dim month_name As String
        Select Case month_number
            Case 1
                month_name = StringTable.GetResourceString(304167)
            Case 2
                month_name = StringTable.GetResourceString(304182)
            Case 3
                month_name = StringTable.GetResourceString(304199)
            Case 4
                month_name = StringTable.GetResourceString(304210)
            Case 5
                month_name = StringTable.GetResourceString(304221)
            Case 6
                month_name = StringTable.GetResourceString(304228)
            Case 7
                month_name = StringTable.GetResourceString(304237)
            Case 8
                month_name = StringTable.GetResourceString(304246)
            Case 9
                month_name = StringTable.GetResourceString(304259)
            Case 10
                month_name = StringTable.GetResourceString(304278)
            Case 11
                month_name = StringTable.GetResourceString(304293)
            Case 12
                month_name = StringTable.GetResourceString(304310)
            Case Else
                month_name = StringTable.GetResourceString(273855)
        End Select
        Return month_name
    End Function

    ''' <summary>
    ''' Cuts text longer than max_length to its first max_length characters and appends the resource
    ''' suffix. The result is therefore longer than max_length by the suffix's length. Empty text,
    ''' and text within the limit, come back unchanged.
    ''' </summary>
    Public Function TruncateWithEllipsis(ByVal the_text As String, ByVal max_length As Integer) As String
        Dim result As String = the_text
        If result <> "" Then
            ' Example: "abcdefgh" with max_length 5 becomes "abcde" followed by the suffix.
            If result.Length > max_length Then
                result = Left(result, max_length) + StringTable.GetResourceString(172899)
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Fills the combo with the name of each installed font family that has a regular, bold or
    ''' italic style, switches it to owner draw, and attaches DrawFontItem. Each call appends the
    ''' names again and adds another handler, so it should run once per combo; SetComboText runs it
    ''' only when error_free is False.
    ''' </summary>
    Friend Sub InitFontComboBox(ByRef Combo As SplitButtonControls.ComboBoxNC)

        Dim collection As System.Drawing.Text.InstalledFontCollection
        Dim familie As System.Drawing.FontFamily
        Dim font As System.Drawing.Font

        ' Owner-Draw aktivieren
        CType(Combo, System.Windows.Forms.ComboBox).DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed

        ' Installierte Schriftarten
        collection = New System.Drawing.Text.InstalledFontCollection()

        ' Alle installierten Schriftarten behandeln
        For Each familie In collection.Families
            ' möglichst normalen Schriftschnitt verwenden, ansonsten bold, italic, usw.
            font = Nothing
            ' Families with none of the three styles are skipped, because creating a Font in a
            ' missing style throws.
            If familie.IsStyleAvailable(FontStyle.Regular) Then
                font = New Font(familie, Combo.Font.Size, FontStyle.Regular)
            ElseIf familie.IsStyleAvailable(FontStyle.Bold) Then
                font = New Font(familie, Combo.Font.Size, FontStyle.Bold)
            ElseIf familie.IsStyleAvailable(FontStyle.Italic) Then
                font = New Font(familie, Combo.Font.Size, FontStyle.Italic)
            End If
            ' Familie der Combo hinzufügen
            If font IsNot Nothing Then
                ' Only the family name is stored; DrawFontItem creates the font again from it for
                ' every draw.
                CType(Combo, System.Windows.Forms.ComboBox).Items.Add(font.FontFamily.Name)
                ' The probe font is disposed at once, so GDI handles are not held for every
                ' installed family.
                font.Dispose()
            End If
        Next

        ' DrawItem Ereignis abonnieren
        AddHandler CType(Combo, System.Windows.Forms.ComboBox).DrawItem, AddressOf DrawFontItem

    End Sub

    ''' <summary>
    ''' Draws one combo entry in its own typeface by creating a Font from the item's text as a
    ''' family name, at the combo's size. The background and the focus rectangle are drawn first, so
    ''' the hover and selection look stays standard.
    ''' </summary>
    Friend Sub DrawFontItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)

        ' Hintergrund des jeweiligen Elements zeichnen
        e.DrawBackground()

        ' Rahmen zeichnen, falls das Element den Focus hat
        If (e.State And System.Windows.Forms.DrawItemState.Focus) <> 0 Then
            e.DrawFocusRectangle()
        End If

        ' Index -1 is drawn for the empty edit area; only the background and focus were needed
        ' there.
        If e.Index < 0 Then Exit Sub

        Dim brush As System.Drawing.Brush = Nothing
        Try
            ' Forecolor von e verwenden
            brush = New System.Drawing.SolidBrush(e.ForeColor)
            ' The item text doubles as the family name, so entries must be font names such as
            ' those InitFontComboBox adds.
            Dim text As String = CType(sender, System.Windows.Forms.ComboBox).Items(e.Index).ToString()
            ' Using disposes the per-draw font, and the Finally below disposes the brush even if
            ' DrawString throws.
            Using itemFont As New System.Drawing.Font(text, CType(sender, System.Windows.Forms.ComboBox).Font.Size)
                e.Graphics.DrawString(text, _
                    itemFont, _
                brush, e.Bounds)
            End Using
        Finally
            If brush IsNot Nothing Then
                brush.Dispose()
            End If
            brush = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Puts the_text in the combo and returns it through Replace_this. When error_free is False,
    ''' the combo is first filled with fonts and its drop-down height is scaled.
    ''' </summary>
    Friend Sub SetComboText(ByRef ControlName As SplitButtonControls.ComboBoxNC, ByVal the_text As String, ByRef Replace_this As String, ByVal error_free As Boolean)

        If error_free = False Then
            InitFontComboBox(ControlName)
            ' Scales the current drop-down height, so running this branch twice on one combo would
            ' scale it twice.
            CType(ControlName, System.Windows.Forms.ComboBox).DropDownHeight = ActivityLog.ScalePixelsHeight(CType(ControlName, System.Windows.Forms.ComboBox).DropDownHeight)
        End If
        'Initially, put the Text in the box
        CType(ControlName, System.Windows.Forms.ComboBox).Text = the_text
        ' Replace_this receives the text exactly as passed, even if the combo shows something else
        ' after the assignment.
        Replace_this = the_text

    End Sub

    ''' <summary>
    ''' Writes the chosen font name and size into the text-line structure. FontName then receives
    ''' what PlotSerializer.define_font returns for the updated structure.
    ''' </summary>
    Friend Sub SetTextLineFont(ByVal F_Name As String, ByVal F_Size As Integer, ByRef FontName As String,
                               ByRef ts As PlotStructures.TextLineStructure)
        'This subroutine changes the font information when a new item is selected

        ts.Font.FontName = F_Name
        ts.Font.Size = F_Size
        ' define_font runs after both fields are set, so its result reflects the new name and
        ' size.
        FontName = PlotSerializer.define_font(ts)

    End Sub

End Module
