Public Class StartTests
    <Fact>
    Public Sub MainOpensAndClosesOnExit()
        Dim w As New Main()
        w.Show()
        Application.DoEvents()
        Assert.True(w.Visible)
        w.ButtonEnd.PerformClick()
        Application.DoEvents()
        Assert.False(w.Visible)
    End Sub
End Class
