Imports System.IO
Imports ExprLn

''' <summary>
''' The jobs of the main window, each through its button, against the host stand-in.
''' </summary>
Public Class JobTests
    ' One selected figure of each type the Actor handles, and one figure not selected.
    Private Shared ReadOnly Shapes As String() = {
        "point sel 0.5 1 2 3",
        "line sel 0.5 0 0 0 1 1 1",
        "triangle sel 0 0 0 1 0 0 0 1 0",
        "trimesh sel 3 0 0 0 1 0 0 0 1 0 1 0 1 2",
        "polyline sel open 0 0 0 1 0 0 1 1 0",
        "sdiv sel 4 0 0 0 1 0 0 1 1 0 0 1 0 1 4 0 1 2 3",
        "point - 0.5 5 5 5"}
    ' The same figures after x+a, y*b, z+c+d+e+f with a=1, b=2, c to f 0.25.
    Private Shared ReadOnly Moved As String() = {
        "point sel 0.5 2 4 4",
        "line sel 0.5 1 0 1 2 2 2",
        "triangle sel 1 0 1 2 0 1 1 2 1",
        "trimesh sel 3 1 0 1 2 0 1 1 2 1 1 0 1 2",
        "polyline sel open 1 0 1 2 0 1 2 2 1",
        "sdiv sel 4 1 0 1 2 0 1 2 2 1 1 2 1 1 4 0 1 2 3"}

    ''' <summary>
    ''' With a=1, b=2 and c to f 0.25, every point (x,y,z) goes to (x+1, 2y, z+1); the point (1,2,3)
    ''' in Shapes becomes (2,4,4) in Moved. The window is returned open, and each test closes it.
    ''' </summary>
    Private Shared Function WithFormulas() As MainWindow
        Dim w = Window.Open()
        w.TextBox_x.Text = "x+a"
        w.TextBox_y.Text = "y*b"
        w.TextBox_z.Text = "z+c+d+e+f"
        w.TextBox_a.Text = "1"
        w.TextBox_b.Text = "2"
        For Each t In {w.TextBox_c, w.TextBox_d, w.TextBox_e, w.TextBox_f}
            t.Text = "0.25"
        Next
        Return w
    End Function

    <Fact>
    Public Sub DeformMovesEverySelectedFigure()
        ' Only coordinates change: the leading counts, the open flag and the trailing index
        ' numbers of trimesh and sdiv stay as they were. The unselected point stays last and
        ' unmoved.
        ModelFile.Use(Shapes)
        Dim w = WithFormulas()
        Assert.Empty(Dialogs.Answering(Sub() w.ButtonExec.PerformClick()))
        Assert.Equal(Moved.Concat({Shapes(6)}), Window.Figures())
        w.Close()
    End Sub

    <Fact>
    Public Sub DeformMovesEachVertexOfSelectedPartsOnce()
        ' Triangles 0 and 1 and faces 0 and 1 share vertices; vertex 4 and vertices 6, 7 belong
        ' only to parts not selected.
        ModelFile.Use("trimesh parts=0:1 5 0 0 0 1 0 0 0 1 0 1 1 0 2 1 0 3 0 1 2 1 3 2 3 4 2",
                      "sdiv parts=0:1 8 0 0 0 1 0 0 2 0 0 0 1 0 1 1 0 2 1 0 3 0 0 3 1 0 3 4 0 1 4 3 4 1 2 5 4 4 2 6 7 5")
        ' Only the x formula is set, so each moved vertex gains 1 in x. Trimesh vertex 1, shared
        ' by triangles 0 and 1, goes from (1,0,0) to (2,0,0), not (3,0,0); vertex 4 at (2,1,0) is
        ' used only by triangle 2 and stays. In the sdiv, vertices 0 to 5 move, and vertices 6 and
        ' 7 at (3,0,0) and (3,1,0) stay.
        Dim w = Window.Open()
        w.TextBox_x.Text = "x+1"
        w.ButtonExec.PerformClick()
        Assert.Equal({"trimesh parts=0:1 5 1 0 0 2 0 0 1 1 0 2 1 0 2 1 0 3 0 1 2 1 3 2 3 4 2",
                      "sdiv parts=0:1 8 1 0 0 2 0 0 3 0 0 1 1 0 2 1 0 3 1 0 3 0 0 3 1 0 3 4 0 1 4 3 4 1 2 5 4 4 2 6 7 5"}, Window.Figures())
        w.Close()
    End Sub

    <Fact>
    Public Sub DeformAppliesCoordinateModeWithItsConstant()
        ModelFile.Use("point sel 0.5 2 1 5")
        Dim w = Window.Open()
        w.ComboBoxCoMode.SelectedIndex = 4      ' 放物柱座標: x = c/2 (u²-v²), y = c u v
        w.TextBoxModConst.Text = "2"
        w.ButtonExec.PerformClick()
        ' With c=2, u=2, v=1: x = 1·(4-1) = 3 and y = 2·2·1 = 4, while z stays 5.
        Assert.Equal({"point sel 0.5 3 4 5"}, Window.Figures())
        w.Close()
    End Sub

    <Fact>
    Public Sub CopyAddsDeformedCopies()
        ModelFile.Use(Shapes)
        Dim w = WithFormulas()
        Assert.Empty(Dialogs.Answering(Sub() w.ButtonCopy.PerformClick()))
        ' Copy leaves the originals as they were, still selected, and appends the deformed copies
        ' unselected in the same order; the unselected point gets no copy.
        Assert.Equal(Shapes.Concat(Moved.Select(Function(l) l.Replace(" sel ", " - "))), Window.Figures())
        w.Close()
    End Sub

    <Fact>
    Public Sub GenerateAddsNewFiguresFromTheDeformedCoordinates()
        ModelFile.Use(Shapes)
        Dim w = WithFormulas()
        Assert.Empty(Dialogs.Answering(Sub() w.ButtonGen.PerformClick()))
        ' For these figures Generate leaves the same model as Copy: the originals untouched, plus
        ' new unselected figures built from the deformed coordinates.
        Assert.Equal(Shapes.Concat(Moved.Select(Function(l) l.Replace(" sel ", " - "))), Window.Figures())
        w.Close()
    End Sub

    <Fact>
    Public Sub RememberedFramesAreUsedAfterTheCursorMoves()
        Dim w = Window.Open()
        ' Frames are captured from two cursor positions, then the model is replaced by one with no
        ' cursor, so the job can only use the remembered frames. Mode 2 for In and Out takes
        ' (12,0,0), subtracts (10,0,0) to get (2,0,0), and adds (0,5,0), giving (2,5,0).
        ModelFile.Use("cursor 10 0 0 20 20 20 0 0 0")
        w.ButtonInCapture.PerformClick()
        ModelFile.Use("cursor 0 5 0 20 20 20 0 0 0")
        w.ButtonOutCapture.PerformClick()
        ModelFile.Use("point sel 0.5 12 0 0")
        w.ComboBoxInMode.SelectedIndex = 2
        w.ComboBoxOutMode.SelectedIndex = 2
        w.ButtonExec.PerformClick()
        Assert.Equal({"point sel 0.5 2 5 0"}, Window.Figures())
        w.Close()
    End Sub

    <Fact>
    Public Sub SaveWritesTheSettingsAndLoadSetsThemBack()
        ' A fresh file name in the temp folder; FileAnswer answers the save dialog with it.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "deform-" & Guid.NewGuid().ToString("N") & ".txt")
        Dim w = Window.Open()
        w.ComboBoxCoMode.SelectedIndex = 4
        w.TextBoxModConst.Text = "2.5"
        w.TextBox_x.Text = "x+a"
        w.TextBox_f.Text = "6"
        w.ComboBoxInMode.SelectedIndex = 2
        w.ComboBoxOutMode.SelectedIndex = 1
        w.NumericUpDownRS.Value = 7
        Assert.Empty(Dialogs.Answering(Sub() w.ButtonSave.PerformClick(), Dialogs.FileAnswer(path)))
        ' The file is read as code page 932 (Shift JIS), and its keys come in a fixed order.
        ' Values typed in the window come back as typed ("2.5", "6"); the others show the window's
        ' starting values, such as "ExprY=y" and "VarA=0.0". The closing "##" line carries the
        ' empty comment.
        Dim lines = File.ReadAllLines(path, Text.Encoding.GetEncoding(932))
        Assert.Equal({"SoftWare=ExprDeform", "CoMode=4", "ModConst=2.5", "ExprX=x+a", "ExprY=y", "ExprZ=z",
                      "VarA=0.0", "VarB=0.0", "VarC=0.0", "VarD=0.0", "VarE=0.0", "VarF=6",
                      "InMode=2", "OutMode=1", "RandSeed=7", "SelMode=1", "GroupFlag=0", "##"}, lines)
        w.Close()

        ' A second window proves the values come from the file: the combo indices, texts and seed
        ' are set back, and the x label changes to suit the loaded coordinate mode.
        w = Window.Open()
        Assert.Empty(Dialogs.Answering(Sub() w.ButtonLoad.PerformClick(), Dialogs.FileAnswer(path)))
        Assert.Equal({4, 2, 1}, {w.ComboBoxCoMode.SelectedIndex, w.ComboBoxInMode.SelectedIndex, w.ComboBoxOutMode.SelectedIndex})
        Assert.Equal({"2.5", "x+a", "6", "ξ="}, {w.TextBoxModConst.Text, w.TextBox_x.Text, w.TextBox_f.Text, w.Label_x.Text})
        Assert.Equal(7D, w.NumericUpDownRS.Value)
        w.Close()
    End Sub

    <Fact>
    Public Sub UtilityFillsPointListsFromThePolylineAndACsvFile()
        ModelFile.Use("polyline sel open 1 2 3 4 5 6")
        Dim csv = IO.Path.Combine(IO.Path.GetTempPath(), "points-" & Guid.NewGuid().ToString("N") & ".csv")
        File.WriteAllLines(csv, {"7,8,9", "10,11,12"})
        Dim w = Window.Open()
        ' started limits the utility-window branch to one run, since the answering callback can be
        ' handed the same window again. Any other form is the CSV dialog and gets the file answer.
        Dim started = False, fileAnswer = Dialogs.FileAnswer(csv)
        Dim answer = Sub(f As Form)
                         If TypeOf f Is UtilWin Then
                             If started Then Return
                             started = True
                             Dim uw = CType(f, UtilWin)
                             ' BeginInvoke runs the clicks after this callback returns, so
                             ' Answering can in turn answer the file dialog that ButtonPar2Read
                             ' opens.
                             f.BeginInvoke(Sub()
                                               uw.ButtonPar1Get.PerformClick()
                                               uw.ButtonPar2Read.PerformClick()
                                               uw.ButtonClose.PerformClick()
                                           End Sub)
                         Else
                             fileAnswer(f)
                         End If
                     End Sub
        Assert.Empty(Dialogs.Answering(Sub() w.ButtonUtil.PerformClick(), answer))
        Dim xyz = Function(ps As p3d()) ps.SelectMany(Function(p) {p.x, p.y, p.z}).ToArray()
        ' ButtonPar1Get fills point list 0 from the selected polyline, and ButtonPar2Read fills
        ' list 1 from the CSV rows; Expr still holds both after the windows close.
        Assert.Equal({1.0, 2, 3, 4, 5, 6}, xyz(Expr.GetPointArray(0)))
        Assert.Equal({7.0, 8, 9, 10, 11, 12}, xyz(Expr.GetPointArray(1)))
        w.Close()
    End Sub

    <Fact>
    Public Sub HintShowsTheLoadedCommentReadOnly()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "deform-" & Guid.NewGuid().ToString("N") & ".txt")
        ' The file holds only the software line and two comment lines. "##" is stripped from each
        ' comment line, and the lines are joined with CRLF.
        File.WriteAllLines(path, {"SoftWare=ExprDeform", "##一行目", "##二行目"}, Text.Encoding.GetEncoding(932))
        Dim w = Window.Open()
        Dialogs.Answering(Sub() w.ButtonLoad.PerformClick(), Dialogs.FileAnswer(path))
        Dim shown As String = Nothing, readOnlyBox As Boolean
        ' The hint window is read while it is shown, then cancelled; without Shift held, its box
        ' is read-only.
        Dialogs.Answering(Sub() w.ButtonHint.PerformClick(),
                          Sub(f)
                              Dim hw = CType(f, HintWin)
                              shown = hw.TextBoxComment.Text
                              readOnlyBox = hw.TextBoxComment.ReadOnly
                              hw.ButtonCancel.PerformClick()
                          End Sub)
        Assert.Equal("一行目" & vbCrLf & "二行目", shown)
        Assert.True(readOnlyBox)
        w.Close()
    End Sub

    <Fact>
    Public Sub InvalidFormulaAndOverflowShowMessagesAndLeaveTheModel()
        ModelFile.Use("point sel 0.5 1 2 3")
        Dim w = Window.Open()
        ' "y+" lacks an operand, so the job stops with one message naming formula y.
        w.TextBox_y.Text = "y+"
        Dim messages = Dialogs.Answering(Sub() w.ButtonExec.PerformClick())
        Assert.StartsWith("式 y:", Assert.Single(messages))
        w.TextBox_y.Text = "y"
        ' exp(1000) exceeds the largest Double, so the job stops with the overflow message;
        ' neither failure changes the point.
        w.TextBox_x.Text = "exp(x*1000)"
        messages = Dialogs.Answering(Sub() w.ButtonExec.PerformClick())
        Assert.Equal("変形：オーバーフロー", Assert.Single(messages))
        Assert.Equal({"point sel 0.5 1 2 3"}, Window.Figures())
        ' The failed job closed its undo command, so the next one runs.
        w.TextBox_x.Text = "x+1"
        Assert.Empty(Dialogs.Answering(Sub() w.ButtonExec.PerformClick()))
        Assert.Equal({"point sel 0.5 2 2 3"}, Window.Figures())
        w.Close()
    End Sub
End Class
