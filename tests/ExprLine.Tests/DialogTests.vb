Imports System.IO
Imports ExprLn

Public Class DialogTests
    <Fact>
    Public Sub UtilFillsPointListsFromTheSelectedPolylineAndACsvFile()
        ' Only the selected polyline, with its three points, is to be taken; the unselected one
        ' must be ignored, as the counts "3,2" below show.
        ModelFile.Use("polyline - open 0 0 0 5 5 5", "polyline sel open 1 2 3 4 5 6 7 8 9")
        Dim csv = ParamTests.NewPath(".csv")
        File.WriteAllLines(csv, {"10,11,12", "13,14,15"})
        Dim w = ParamTests.Shown()
        Dim counts As String = Nothing, stage = 0, csvAnswer = Dialogs.FileAnswer(csv)
        ' The CSV dialog is opened after this tick returns, so that the answering timer can answer it.
        Dim messages = Dialogs.Answering(Sub() w.ButtonUtil.PerformClick(),
            Sub(f)
                ' The stage tracks the utility window. At 0 the polyline is taken and the CSV read
                ' is deferred; at 1 the read is pending and further calls pass; at 2 the counts
                ' are read and the window is closed. Any other form is the CSV dialog.
                Dim u = TryCast(f, UtilWin)
                If u Is Nothing Then
                    csvAnswer(f)
                ElseIf stage = 0 Then
                    stage = 1
                    ' The CSV dialog opens in the tests' own folder, for the reason given at
                    ' ParamTests.Dir.
                    u.OpenFileDialogPoints.InitialDirectory = ParamTests.Dir
                    u.ButtonPar1Get.PerformClick()
                    u.BeginInvoke(Sub()
                                      u.ButtonPar2Read.PerformClick()
                                      ' Set only after the read and its dialog have returned, so
                                      ' the next call finds both counts filled.
                                      stage = 2
                                  End Sub)
                ElseIf stage = 2 Then
                    counts = u.TextBoxPar1Cnt.Text & "," & u.TextBoxPar2Cnt.Text
                    u.ButtonClose.PerformClick()
                End If
            End Sub)
        Assert.Empty(messages)
        Assert.Equal("3,2", counts)
        ' Point list 0 holds the polyline's three points and list 1 the two CSV rows.
        Assert.Equal({1.0, 2, 3, 4, 5, 6, 7, 8, 9}, Expr.GetPointArray(0).SelectMany(Function(p) {p.x, p.y, p.z}))
        Assert.Equal({10.0, 11, 12, 13, 14, 15}, Expr.GetPointArray(1).SelectMany(Function(p) {p.x, p.y, p.z}))
        w.Close()
    End Sub

    <Fact>
    Public Sub HintShowsTheCommentAndWithShiftEditsIt()
        Dim fn = ParamTests.NewPath()
        File.WriteAllLines(fn, {"##first", "##second"}, Text.Encoding.GetEncoding(932))
        Dim w = ParamTests.Shown()
        ' A file of only comment lines is loaded. The first Hint, without Shift, shows the comment
        ' read-only, and OK leaves it unchanged.
        Dialogs.Answering(Sub() w.ButtonLoad.PerformClick(), Dialogs.FileAnswer(fn))
        Dim seen As String = Nothing
        Dialogs.Answering(Sub() w.ButtonHint.PerformClick(),
            Sub(f)
                Dim h = CType(f, HintWin)
                seen = h.TextBoxComment.Text & "|" & h.TextBoxComment.ReadOnly
                h.ButtonOK.PerformClick()
            End Sub)
        Assert.Equal("first" & vbCrLf & "second|True", seen)
        ' With Shift held the box is editable and OK stores the new text. Finally releases Shift
        ' so a failure here cannot leave it held for other tests.
        Dialogs.HoldShift(True)
        Try
            Dialogs.Answering(Sub() w.ButtonHint.PerformClick(),
                Sub(f)
                    Dim h = CType(f, HintWin)
                    seen = h.TextBoxComment.Text & "|" & h.TextBoxComment.ReadOnly
                    h.TextBoxComment.Text = "edited"
                    h.ButtonOK.PerformClick()
                End Sub)
        Finally
            Dialogs.HoldShift(False)
        End Try
        Assert.Equal("first" & vbCrLf & "second|False", seen)
        File.Delete(fn)
        ' The save writes the edited comment as the file's last "##" line.
        Dialogs.Answering(Sub() w.ButtonSave.PerformClick(), Dialogs.FileAnswer(fn))
        Assert.Equal("##edited", File.ReadAllLines(fn).Last())
        w.Close()
    End Sub
End Class
