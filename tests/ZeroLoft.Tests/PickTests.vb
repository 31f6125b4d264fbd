''' <summary>
''' Presses ButtonPick against a model holding a plane and a click. It checks that the boxes fill
''' with the picked point and that the button stays enabled, also when the host is not running.
''' </summary>
Public Class PickTests
    <Fact>
    Public Sub PickFillsTheBoxesWithThePointOnTheDrawingPlane()
        ModelFile.Use("plane 10 10  1 2 3  0 1 0  0 0 1", "click 4 5")
        Dim w As New Main()
        w.Show()
        Try
            w.ButtonPick.PerformClick()
            ' The host delivers the click from its own thread; the handler Invokes onto the form.
            Dim limit As Date = Date.Now.AddSeconds(10)
            ' Pumps messages for up to 10 seconds until TextBoxX leaves "0".
            While w.TextBoxX.Text = "0" AndAlso Date.Now < limit
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            End While
            ' The plane's 1 2 3, moved 4 along (0,1,0) and 5 along (0,0,1) by the click 4 5, gives
            ' 1 6 8.
            Assert.Equal({"1", "6", "8"}, {w.TextBoxX.Text, w.TextBoxY.Text, w.TextBoxZ.Text})
            Assert.True(w.ButtonPick.Enabled)
        Finally
            w.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PickStaysAvailableWhenTheHostIsNotRunning()
        ModelFile.NotRunning()
        Dim w As New Main()
        w.Show()
        Try
            w.ButtonPick.PerformClick()
            Assert.True(w.ButtonPick.Enabled)
        Finally
            w.Close()
        End Try
    End Sub
End Class
