''' <summary>生成 (job 17) and マルチ生成 (job 18), through the main window's buttons.</summary>
Public Class GenerateTests
    ' A 1 x 1 grid of x = u, y = v, z = 0 has the vertices 0 (0,0), 1 (1,0), 2 (0,1), 3 (1,1).
    Private Const Verts As String = "4 0 0 0 1 0 0 0 1 0 1 1 0"

    ''' <summary>
    ''' Every type uses the same four vertices: 0 and 1 split the square into two triangles along
    ''' the diagonal 0–3 or 1–2, 2 keeps one four-sided sdiv face 0 1 3 2, 3 draws an open polyline
    ''' for each v, 4 one for each u, and 5 a point for each vertex.
    ''' </summary>
    <Theory>
    <InlineData(0, "trimesh - " & Verts & " 2 0 1 3 0 3 2")>
    <InlineData(1, "trimesh - " & Verts & " 2 0 1 2 1 3 2")>
    <InlineData(2, "sdiv - " & Verts & " 1 4 0 1 3 2")>
    <InlineData(3, "polyline - open 0 0 0 1 0 0|polyline - open 0 1 0 1 1 0")>
    <InlineData(4, "polyline - open 0 0 0 0 1 0|polyline - open 1 0 0 1 1 0")>
    <InlineData(5, "point - 1 0 0 0|point - 1 1 0 0|point - 1 0 1 0|point - 1 1 1 0")>
    Public Sub GenerateMakesEachType(type As Integer, expected As String)
        ' A model of one comment line gives ModelFile.Items nothing, so every figure read back was
        ' added by this 生成.
        ModelFile.Use("# empty")
        Dim w = Panel.Open()
        Panel.Grid(w, "1", 1, "1", 1)
        w.ComboBoxType.SelectedIndex = type
        w.ButtonExec.PerformClick()
        Assert.Equal(expected.Split("|"c), Panel.Figures())
        w.Close()
    End Sub

    <Fact>
    Public Sub ClosedBothWaysWithEndOmittedAndReversedWrapsTheFaces()
        ModelFile.Use("# empty")
        Dim w = Panel.Open()
        ' u = 0, 1, 2 (3 of 3 sections, end omitted), v = 0, 1 (2 of 2): vertices 0-2 and 3-5.
        Panel.Grid(w, "3", 3, "2", 2)
        w.CheckBox_U_Dec.Checked = True : w.CheckBox_V_Dec.Checked = True
        ' Closing both ways adds faces running from the last column and row back to the first, so
        ' the 3 x 2 vertices carry 6 faces where an open grid has 2.
        w.CheckBox_U_Close.Checked = True : w.CheckBox_V_Close.Checked = True
        w.CheckBoxRev.Checked = True
        w.ComboBoxType.SelectedIndex = 2
        w.ButtonExec.PerformClick()
        ' Rev turns each face the other way: 0 3 4 1 instead of the open grid's 0 1 4 3 order. 2 5
        ' 3 0 wraps u, the last three faces wrap v from row 1 back to row 0, and 5 2 0 3 wraps
        ' both.
        Assert.Equal({"sdiv - 6 0 0 0 1 0 0 2 0 0 0 1 0 1 1 0 2 1 0 6" &
                      " 4 0 3 4 1 4 1 4 5 2 4 2 5 3 0 4 3 0 1 4 4 4 1 2 5 4 5 2 0 3"}, Panel.Figures())
        w.Close()
    End Sub

    <Fact>
    Public Sub CoordinateModeMapsThePoints()
        ModelFile.Use("# empty")
        Dim w = Panel.Open()
        ' 円筒座標: r = 2, θ = u (0, π/2, π), z = v.
        w.ComboBoxCoMode.SelectedIndex = 1
        w.TextBox_x.Text = "2" : w.TextBox_y.Text = "u" : w.TextBox_z.Text = "v"
        ' The "R" format writes π so that it parses back to the same Double, and 2 sections give θ
        ' = 0, π/2, π.
        Panel.Grid(w, Math.PI.ToString("R"), 2, "1", 1)
        w.ComboBoxType.SelectedIndex = 5
        w.ButtonExec.PerformClick()
        ' Each point is (r cos θ, r sin θ, z): θ = π/2 gives 0 2 0 and θ = π gives -2 0 0, first
        ' for v = 0 and then for v = 1.
        Dim expected = {2, 0, 0, 0, 2, 0, -2, 0, 0, 2, 0, 1, 0, 2, 1, -2, 0, 1}
        ' Panel.Numbers drops the kind and flag, and Skip(1) drops each point figure's count of 1,
        ' leaving three coordinates.
        Dim got = Panel.Figures().SelectMany(Function(f) Panel.Numbers(f).Skip(1)).ToArray()
        Assert.Equal(expected.Length, got.Length)
        For k = 0 To expected.Length - 1
            ' Nine decimal places, because cos(π/2) and sin(π) come out as tiny nonzero numbers,
            ' not 0.
            Assert.Equal(expected(k), got(k), 9)
        Next
        w.Close()
    End Sub

    <Theory>
    <InlineData(2, "sdiv - 4 10 20 30 11 20 30 10 21 30 11 21 30 1 4 0 1 3 2")>
    <InlineData(3, "polyline - open 10 20 30 11 20 30|polyline - open 10 21 30 11 21 30")>
    <InlineData(5, "point - 1 10 20 30|point - 1 11 20 30|point - 1 10 21 30|point - 1 11 21 30")>
    Public Sub ThreeDCursorPlacesTheFigures(type As Integer, expected As String)
        ' Only the cursor's first three numbers show in these results: with CheckBoxU3D each grid
        ' point comes out shifted by 10 20 30, so (1,0,0) becomes 11 20 30.
        ModelFile.Use("cursor 10 20 30  20 20 20  0 0 0")
        Dim w = Panel.Open()
        Panel.Grid(w, "1", 1, "1", 1)
        w.ComboBoxType.SelectedIndex = type
        w.CheckBoxU3D.Checked = True
        w.ButtonExec.PerformClick()
        Assert.Equal(expected.Split("|"c), Panel.Figures())
        w.Close()
    End Sub

    <Fact>
    Public Sub CheckedInputShowsItsMessageAndAddsNothing()
        ModelFile.Use("# empty")
        Dim w = Panel.Open()
        Panel.Grid(w, "1", 1, "1", 1)
        ' The trailing operator fails y's check, and the message begins with that field's name.
        w.TextBox_y.Text = "v+"
        Dim msgs = Dialogs.Answering(Sub() w.ButtonExec.PerformClick())
        w.TextBox_y.Text = "v"
        ' Omitting the end is refused while that direction has 1 section, and each direction has
        ' its own message.
        w.CheckBox_U_Dec.Checked = True
        msgs.AddRange(Dialogs.Answering(Sub() w.ButtonExec.PerformClick()))
        w.CheckBox_U_Dec.Checked = False : w.CheckBox_V_Dec.Checked = True
        msgs.AddRange(Dialogs.Answering(Sub() w.ButtonExec.PerformClick()))
        Assert.Equal(3, msgs.Count)
        Assert.StartsWith("式 y:", msgs(0))
        Assert.Equal({"u方向の分割数を2以上にしてください。", "v方向の分割数を2以上にしてください。"}, msgs.Skip(1))
        Assert.Empty(Panel.Figures())
        w.Close()
    End Sub

    ' An overflow adds nothing and shows nothing; it closes its undo command, so the next 生成 runs.
    <Fact>
    Public Sub OverflowAddsNothingAndTheNextGenerateRuns()
        ModelFile.Use("# empty")
        Dim w = Panel.Open()
        Panel.Grid(w, "1", 1, "1", 1)
        w.ComboBoxType.SelectedIndex = 5
        ' exp(1000) is beyond Double's range, so the point at u = 1 overflows.
        w.TextBox_z.Text = "exp(u*1000)"
        Assert.Empty(Dialogs.Answering(Sub() w.ButtonExec.PerformClick()))
        Assert.Empty(Panel.Figures())
        w.TextBox_z.Text = "0"
        w.ButtonExec.PerformClick()
        Assert.Equal(4, Panel.Figures().Length)
        w.Close()
    End Sub

    <Fact>
    Public Sub MultiGenerateRepeatsOverT()
        ModelFile.Use("# empty")
        Dim w = Panel.Open()
        Panel.Grid(w, "1", 1, "1", 1)
        w.TextBox_z.Text = "t"
        w.ComboBoxType.SelectedIndex = 2
        Dialogs.Answering(Sub() w.ButtonMulti.PerformClick(),
            Sub(f)
                Dim m = CType(f, MultiWin)
                m.TextBox_T_Start.Text = "0" : m.TextBox_T_End.Text = "2"
                ' 2 sections from 0 to 2 with the end kept give t = 0, 1, 2, so three sdiv figures
                ' come out at z = 0, 1 and 2.
                m.NumericUpDown_T_Count.Value = 2 : m.CheckBox_T_Dec.Checked = False
                m.ButtonExec.PerformClick()
            End Sub)
        Assert.Equal({"sdiv - 4 0 0 0 1 0 0 0 1 0 1 1 0 1 4 0 1 3 2",
                      "sdiv - 4 0 0 1 1 0 1 0 1 1 1 1 1 1 4 0 1 3 2",
                      "sdiv - 4 0 0 2 1 0 2 0 1 2 1 1 2 1 4 0 1 3 2"}, Panel.Figures())
        w.Close()
    End Sub
End Class
