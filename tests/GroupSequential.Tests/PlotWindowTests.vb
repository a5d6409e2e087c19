Imports GroupSequential

''' <summary>
''' The plot window as a group-sequential run opens it: the run's plot step
''' (DesignModel.BuildPanelOutput) with its edit box on hands the window the boundaries of three
''' looks. No run reaches that step from a procedure window yet (README), so the tests start there.
''' </summary>
<Collection("Program")>
Public Class PlotWindowTests
    Private ReadOnly Program As ProgramFixture
    Private ReadOnly Steps As New Queue(Of Action(Of Form))
    Private ReadOnly Bounds() As Double = {3.7103, 2.5114, 1.993}

    Public Sub New(program As ProgramFixture)
        Me.Program = program
    End Sub

    ''' <summary>Runs the plot step with the steps answering the windows it opens, in turn; returns
    ''' the settings string the window hands back.</summary>
    Private Function RunPlotStep(ByVal ParamArray answers() As Action(Of Form)) As String
        Dim spl As PlotDrawing.SpInParmsType2, rows(3) As PlotDrawing.PlotArrayType2
        spl.NumRows = 3 : spl.EditInteractive = 1 : spl.GroupName = {"", "z"}
        spl.GSParms.ActiveLabel = {"", "", "upper", "lower", "", ""}
        For k = 1 To 3
            rows(k).X = k : rows(k).Y = -1.7E+308
            rows(k).GS = {New PlotDrawing.GrpSeqDataType With {.Eff1 = Bounds(k - 1), .Eff2 = -Bounds(k - 1), .Fut1 = -1.7E+308, .Fut2 = -1.7E+308}}
        Next
        For Each a In answers : Steps.Enqueue(a) : Next
        Program.Answer = Function(f)
                             If Not TypeOf f Is Pass2023.PlotDialog Then Return False
                             If Steps.Count > 0 AndAlso f Is Application.OpenForms.OfType(Of Pass2023.PlotDialog)().Last(Function(d) d.Visible) Then Steps.Dequeue()(f)
                             Return True
                         End Function
        Dim settings As Object = "", count As Integer, files() As String = Nothing
        Try
            DesignModel.BuildPanelOutput(1, spl, rows, count, files, settings, Nothing)
        Finally
            Program.Answer = Nothing
        End Try
        Assert.Empty(Steps)
        Return CStr(settings)
    End Function

    Private Shared Sub Click(ByVal f As Control, ByVal caption As String)
        AllControls(f).OfType(Of Button)().First(Function(b) b.Text = caption).PerformClick()
    End Sub

    ''' <summary>The field after the label caption.</summary>
    Private Shared Function Field(Of T As Control)(ByVal f As Control, ByVal caption As String) As T
        Dim label = AllControls(f).OfType(Of Label)().First(Function(l) l.Text = caption)
        Return CType(label.Parent.Controls(label.Parent.Controls.GetChildIndex(label) + 1), T)
    End Function

    Private Shared Iterator Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each d In AllControls(k) : Yield d : Next
        Next
    End Function

    Private Shared Function Drawn(ByVal f As Form) As Byte()
        Return IO.File.ReadAllBytes(CType(f, Pass2023.ScatterPlotFrm1).PlotInput.SPL.MetaFileName)
    End Function

    ''' <summary>
    ''' The window shows the upper and lower boundaries as groups 2 and 3, drawn in the data folder
    ''' made at start in their groups' colours (green above blue); OK leaves the report's plot file
    ''' there.
    ''' </summary>
    <Fact>
    Public Sub BoundaryPlotIsDrawnFromTheLooksBoundaries()
        Dim window As Pass2023.ScatterPlotFrm1 = Nothing, green, blue As Integer
        RunPlotStep(Sub(f)
                        window = CType(f, Pass2023.ScatterPlotFrm1)
                        Using plot As New Bitmap(New IO.MemoryStream(Drawn(f)))
                            For y = 0 To plot.Height - 1
                                For x = 0 To plot.Width - 1
                                    Dim c = plot.GetPixel(x, y).ToArgb()
                                    If c = Color.LimeGreen.ToArgb() AndAlso green = 0 Then green = y
                                    If c = Color.Blue.ToArgb() Then blue = y
                                Next
                            Next
                        End Using
                        Click(f, "OK")
                    End Sub)
        Dim points = window.PlotInput.XYData.Skip(1).Select(Function(p) (p.X, Math.Round(p.Y, 4), p.Group))
        Assert.Equal({(1.0, 3.7103, 2), (1.0, -3.7103, 3), (2.0, 2.5114, 2), (2.0, -2.5114, 3), (3.0, 1.993, 2), (3.0, -1.993, 3)}, points)
        Assert.InRange(green, 1, blue - 1)
        Dim file = window.PlotInput.SPL.MetaFileName
        Assert.StartsWith(Globals.DataFolder, file)
        Using Image.FromFile(file)
        End Using
    End Sub

    ''' <summary>
    ''' From the plot window, the tick, line and text dialogs each change the drawn plot on OK
    ''' (tick length 20, the upper boundary's line width 6, the title's text); a dialog closed with
    ''' Cancel changes nothing, and OK in the window hands back the settings the report's plot is
    ''' drawn with.
    ''' </summary>
    <Fact>
    Public Sub FormatDialogsChangeThePlotOnOK()
        Dim window As Pass2023.ScatterPlotFrm1 = Nothing, drawings As New List(Of Byte())
        Dim settings = RunPlotStep(
            Sub(f)
                window = CType(f, Pass2023.ScatterPlotFrm1)
                drawings.Add(Drawn(f))
                Click(f, "X ticks")
            End Sub,
            Sub(f)
                Field(Of NumericUpDown)(f, "Length").Value = 20
                Click(f, "OK")
            End Sub,
            Sub(f)
                drawings.Add(Drawn(f))
                Click(f, "Lines")
            End Sub,
            Sub(f)
                Field(Of NumericUpDown)(f, "Width").Value = 6
                Click(f, "OK")
            End Sub,
            Sub(f)
                drawings.Add(Drawn(f))
                Click(f, "Title")
            End Sub,
            Sub(f)
                AllControls(f).OfType(Of TextBox)().First().Text = "boundaries"
                Click(f, "OK")
            End Sub,
            Sub(f)
                drawings.Add(Drawn(f))
                Click(f, "Y ticks")
            End Sub,
            Sub(f)
                Field(Of NumericUpDown)(f, "Length").Value = 30
                Click(f, "Cancel")
            End Sub,
            Sub(f)
                drawings.Add(Drawn(f))
                Click(f, "OK")
            End Sub)
        For k = 1 To 3
            Assert.NotEqual(drawings(k - 1), drawings(k))
        Next
        Assert.Equal(drawings(3), drawings(4))
        Dim kept As PlotStructures.ScatterPlotType
        PlotSerializer.DeserializeScatterPlot(settings, kept)
        Assert.Equal(20, kept.AxisBottom.TickMajor.Length)
        Assert.Equal(6, kept.ConnLine.Line.Group(2).Style.Width)
        Assert.Equal("boundaries", kept.Labs.TitleTop1.Text)
        Assert.Equal(6, kept.AxisLeft.TickMajor.Length)
    End Sub
End Class
