''' <summary>
''' Starts ZeroLoft as its Main does, presses ButtonEnd, and expects a hidden Main back.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub ProgramStartsWithItsMainWindowAndEndsOnExit()
        Dim main = StartJob.RunAndExit(New Global.ZeroLoft.My.MyApplication(), "ButtonEnd")
        Assert.IsType(Of Main)(main)
        Assert.False(main.Visible)
    End Sub
End Class
