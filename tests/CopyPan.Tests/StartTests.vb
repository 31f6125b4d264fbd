''' <summary>
''' Runs CopyPan, ends it through ButtonExit, and expects its main form to be a hidden MainWindow.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub ProgramStartsWithItsMainWindowAndEndsOnExit()
        Dim main = StartJob.RunAndExit(New Global.CopyPan.My.MyApplication(), "ButtonExit")
        Assert.IsType(Of MainWindow)(main)
        Assert.False(main.Visible)
    End Sub
End Class
