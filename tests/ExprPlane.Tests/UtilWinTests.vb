Imports System.IO
Imports ExprLn

''' <summary>ユーティリティ (job 14): point lists from a CSV file or the selected polyline, for PL_X and the like.</summary>
Public Class UtilWinTests
    ''' <summary>Opens the utility window from the main window and presses one of its buttons, answering a file dialog with file.</summary>
    Private Shared Function UseUtil(w As MainWindow, press As Func(Of UtilWin, Button), Optional file As String = Nothing) As String
        Dim count As String = Nothing
        Dim msgs = Dialogs.Answering(Sub() w.ButtonUtil.PerformClick(),
            Sub(f)
                Dim uw = CType(f, UtilWin)
                Dialogs.Answering(Sub() press(uw).PerformClick(), Dialogs.FileAnswer(file))
                count = If(press(uw).Tag.ToString() = "0", uw.TextBoxPar1Cnt.Text, uw.TextBoxPar2Cnt.Text)
                uw.ButtonClose.PerformClick()
            End Sub)
        Assert.Empty(msgs)
        Return count
    End Function

    <Fact>
    Public Sub ReadFillsPointList1FromCsv()
        ModelFile.NotRunning()
        Dim csv = Path.Combine(Path.GetTempPath(), "points-" & Guid.NewGuid().ToString("N") & ".csv")
        File.WriteAllLines(csv, {"1,2,3", "4,5,6,extra", "-1.5,0,2.25"})
        Dim w = Panel.Open()
        Assert.Equal("3", UseUtil(w, Function(uw) uw.ButtonPar1Read, csv))
        Dim pts = Expr.GetPointArray(0)
        Assert.Equal({1.0, 2, 3, 4, 5, 6, -1.5, 0, 2.25}, pts.SelectMany(Function(p) {p.x, p.y, p.z}))
        w.Close()
    End Sub

    <Fact>
    Public Sub GetTakesTheSelectedPolylineForPlX()
        ModelFile.Use("polyline - open 9 9 9  8 8 8", "polyline sel open 0 0 0  1 2 0  3 1 1")
        Dim w = Panel.Open()
        Assert.Equal("3", UseUtil(w, Function(uw) uw.ButtonPar2Get))
        ' U lines through point list 1: x, y, z = PL_X(1, i), PL_Y(1, i), PL_Z(1, i) + v, i = 0 to 2.
        w.TextBox_x.Text = "PL_X(1,i)" : w.TextBox_y.Text = "PL_Y(1,i)" : w.TextBox_z.Text = "PL_Z(1,i)+v"
        Panel.Grid(w, "2", 2, "1", 1)
        w.ComboBoxType.SelectedIndex = 3
        w.ButtonExec.PerformClick()
        Assert.Equal({"polyline - open 0 0 0 1 2 0 3 1 1", "polyline - open 0 0 1 1 2 1 3 1 2"}, Panel.Figures().Skip(2))
        w.Close()
    End Sub
End Class
