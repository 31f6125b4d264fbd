Imports System.Globalization

Public Class GenerateTests
    ''' <summary>A shown main window with the formulas, range and sections filled in.</summary>
    Shared Function Window(x As String, y As String, z As String, stt As String, endVal As String, n As Integer) As MainWindow
        Dim w As New MainWindow()
        w.Show()
        w.TextBox_x.Text = x : w.TextBox_y.Text = y : w.TextBox_z.Text = z
        w.TextBoxStart.Text = stt : w.TextBoxEnd.Text = endVal : w.NumericUpDownCount.Value = n
        Return w
    End Function

    ''' <summary>Clicks 生成 and returns the messages it showed.</summary>
    Shared Function Exec(w As MainWindow) As List(Of String)
        Return Dialogs.Answering(Sub() w.ButtonExec.PerformClick())
    End Function

    ''' <summary>The model file's polyline items.</summary>
    Shared Function Polylines() As String()
        Return ModelFile.Items().Where(Function(l) l.StartsWith("polyline")).ToArray()
    End Function

    ''' <summary>A model file's polyline item as open/closed and its coordinates.</summary>
    Shared Function Polyline(item As String) As Tuple(Of String, Double())
        ' Splitting on an empty separator array splits on any white space. f(1) is the flag word
        ' and f(2) is open or closed. The coordinates are rounded to 9 places so that
        ' trigonometric residue compares equal.
        Dim f = item.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("polyline", f(0))
        Return Tuple.Create(f(2), f.Skip(3).Select(Function(s) Math.Round(Double.Parse(s, CultureInfo.InvariantCulture), 9)).ToArray())
    End Function

    <Fact>
    Public Sub ExecAddsOnePolylineThroughTheSampledPoints()
        ModelFile.Use("# empty")
        ' t runs from 0 to 3 in 3 sections, giving 4 points t = 0, 1, 2, 3, each at (t, 2t, 0).
        Dim w = Window("t", "2*t", "0.0", "0.0", "3.0", 3)
        Assert.Empty(Exec(w))
        Dim line = Polyline(Polylines().Single())
        Assert.Equal("open", line.Item1)
        Assert.Equal({0.0, 0, 0, 1, 2, 0, 2, 4, 0, 3, 6, 0}, line.Item2)
        w.Close()
    End Sub

    <Fact>
    Public Sub ClosedWithEndOmittedJoinsTheLastPointToTheFirst()
        ModelFile.Use("# empty")
        ' With the end omitted, 4 sections from 0 to 4 give only t = 0 to 3. The closed flag joins
        ' (3,9,0) back to (0,0,0) without repeating it.
        Dim w = Window("t", "t*t", "0.0", "0.0", "4.0", 4)
        w.CheckBoxClose.Checked = True
        w.CheckBoxDec.Checked = True
        Assert.Empty(Exec(w))
        Dim line = Polyline(Polylines().Single())
        Assert.Equal("closed", line.Item1)
        Assert.Equal({0.0, 0, 0, 1, 1, 0, 2, 4, 0, 3, 9, 0}, line.Item2)
        w.Close()
    End Sub

    <Fact>
    Public Sub CoordinateModeThenCursorPlaceTheLine()
        ModelFile.Use("cursor 10 0 5  20 20 20  0 0 90")
        ' Pi in round-trip form with 2 sections gives t = 0, π/2, π. Mode 1 takes x as a radius
        ' and y as an angle, giving (2,0,0), (0,2,0), (-2,0,0). The cursor's 90° turn makes these
        ' (0,2,0), (-2,0,0), (0,-2,0), and its position (10,0,5) gives the expected values.
        Dim w = Window("2", "t", "0.0", "0.0", Math.PI.ToString("R"), 2)
        w.ComboBoxCoMode.SelectedIndex = 1
        w.CheckBoxU3D.Checked = True
        Assert.Empty(Exec(w))
        Assert.Equal({10.0, 2, 5, 8, 0, 5, 10, -2, 5}, Polyline(Polylines().Single()).Item2)
        w.Close()
    End Sub

    <Fact>
    Public Sub RandomSeedGivesTheSameDraws()
        ModelFile.Use("# empty")
        ' 3 sections give 4 points, and each z is a fresh RAND() draw matching Random(5)'s first
        ' four values in order. The index filter picks every third number, starting at z.
        Dim w = Window("t", "0.0", "RAND()", "0.0", "1.0", 3)
        w.NumericUpDownRS.Value = 5
        Assert.Empty(Exec(w))
        Dim r As New Random(5)
        Dim z = Polyline(Polylines().Single()).Item2.Where(Function(v, i) i Mod 3 = 2)
        Assert.Equal(Enumerable.Range(0, 4).Select(Function(i) Math.Round(r.NextDouble(), 9)), z)
        w.Close()
    End Sub

    <Fact>
    Public Sub ChecksShowTheirMessagesAndAddNothing()
        ModelFile.Use("point - 1 0 0 0")
        ' Each check stops the job with one message: a formula with a missing operand, a
        ' coordinate from dividing by zero, an omitted end with only 1 section, and finally a host
        ' that is not running.
        Dim w = Window("t+", "0.0", "0.0", "0.0", "1.0", 1)
        Assert.StartsWith("式 x:", Exec(w).Single())
        w.TextBox_x.Text = "1/(t-t)"
        Assert.StartsWith("座標生成：", Exec(w).Single())
        w.TextBox_x.Text = "t"
        w.CheckBoxDec.Checked = True
        Assert.Equal("分割数を2以上にしてください。", Exec(w).Single())
        ' None of the failed runs added a polyline.
        Assert.Empty(Polylines())
        w.CheckBoxDec.Checked = False
        ModelFile.NotRunning()
        Assert.StartsWith("ポリライン生成：", Exec(w).Single())
        w.Close()
    End Sub
End Class
