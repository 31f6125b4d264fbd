Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensAndClosesOnExit()
        Dim w As New MainWindow()
        w.Show()
        Application.DoEvents()
        Assert.True(w.Visible)
        w.ButtonExit.PerformClick()
        Application.DoEvents()
        Assert.False(w.Visible)
    End Sub
End Class
