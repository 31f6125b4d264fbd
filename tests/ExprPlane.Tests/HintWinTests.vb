Imports System.IO
Imports System.Text

''' <summary>The ? button (job 15): the comment read-only, and with Shift held, edited.</summary>
Public Class HintWinTests
    ''' <summary>Presses ?, hands the hint window to answer, and returns whether it opened read-only.</summary>
    Private Shared Function Hint(w As MainWindow, answer As Action(Of HintWin)) As Boolean
        ' This is set inside the answer, which Answering's timer runs while the hint window is
        ' shown, so it is filled before Answering returns.
        Dim ro As Boolean
        Dialogs.Answering(Sub() w.ButtonHint.PerformClick(),
            Sub(f)
                Dim hw = CType(f, HintWin)
                ro = hw.TextBoxComment.ReadOnly
                answer(hw)
            End Sub)
        Return ro
    End Function

    <Fact>
    Public Sub ShowsTheLoadedCommentReadOnly()
        ModelFile.NotRunning()
        Dim src = Path.Combine(Path.GetTempPath(), "ExprPlane-" & Guid.NewGuid().ToString("N") & ".txt")
        ' Code page 932, as the parameter file uses. The "##" lines are the comment, shown without
        ' their marks and joined by vbCrLf.
        File.WriteAllLines(src, {"ExprX=u", "##球面の網", "##二行目"}, Encoding.GetEncoding(932))
        Dim w = Panel.Open()
        Dialogs.Answering(Sub() w.ButtonLoad.PerformClick(), Dialogs.FileAnswer(src))
        Dim shown As String = Nothing
        ' Without Shift the hint opens read-only.
        Assert.True(Hint(w, Sub(hw)
                                shown = hw.TextBoxComment.Text
                                hw.ButtonOK.PerformClick()
                            End Sub))
        Assert.Equal("球面の網" & vbCrLf & "二行目", shown)
        w.Close()
    End Sub

    <Fact>
    Public Sub WithShiftOkKeepsTheEditAndCancelDropsIt()
        ModelFile.NotRunning()
        Dim w = Panel.Open()
        Dim shown As String = Nothing
        ' Shift is let go in Finally so that a failing assert cannot leave it held for later
        ' tests.
        Dialogs.HoldShift(True)
        Try
            ' With Shift the box is editable: OK keeps the edit, and the next hint's Cancel drops
            ' its text.
            Assert.False(Hint(w, Sub(hw)
                                     hw.TextBoxComment.Text = "新しい" & vbLf & "メモ"   ' as Mono's box holds a typed line break
                                     hw.ButtonOK.PerformClick()
                                 End Sub))
            Hint(w, Sub(hw)
                        hw.TextBoxComment.Text = "捨てる"
                        hw.ButtonCancel.PerformClick()
                    End Sub)
        Finally
            Dialogs.HoldShift(False)
        End Try
        ' Opened without Shift, the box shows the kept edit, with its vbLf stored back as vbCrLf.
        Hint(w, Sub(hw)
                    shown = hw.TextBoxComment.Text
                    hw.ButtonCancel.PerformClick()
                End Sub)
        Assert.Equal("新しい" & vbCrLf & "メモ", shown)
        w.Close()
    End Sub
End Class
