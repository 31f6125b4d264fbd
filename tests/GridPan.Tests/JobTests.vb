Imports System.Globalization
Imports System.IO

Public Class JobTests
    ' The numbers of the model file's plane item.
    Private Shared Function Plane() As Double()
        ' Splitting with empty entries removed copes with runs of blanks, and Skip(1) drops the
        ' word plane.
        Return ModelFile.Items().First(Function(l) l.StartsWith("plane ")).
            Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(1).
            Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
    End Function

    <Fact>
    Public Sub MemStoresThePlaneAndPutSetsItBack()
        Dim path As String = ModelFile.Use("plane 2.5 4 1 2 3 0 0 1 1 0 0")
        Using w As New MainWindow()
            w.Show()
            w.ButtonMem4.PerformClick()
            ' The plane changes in the file between Mem4 and Put4, so the final plane can only
            ' come from slot 4.
            File.WriteAllLines(path, {"plane 7 20 -5 -6 -7 0 1 0 0 0 1"})
            w.ButtonPut4.PerformClick()
        End Using
        Assert.Equal({2.5, 4, 1, 2, 3, 0, 0, 1, 1, 0, 0}, Plane())
    End Sub

    <Fact>
    Public Sub PutOfASlotNeverStoredSetsTheNewPlane()
        ModelFile.Use("plane 7 20 -5 -6 -7 0 1 0 0 0 1")
        Using w As New MainWindow()
            w.Show()
            w.ButtonPut9.PerformClick()
        End Using
        ' Put9 with nothing stored in slot 9 sets this plane.
        Assert.Equal({10.0, 10, 0, 0, 0, 1, 0, 0, 0, 1, 0}, Plane())
    End Sub

    <Fact>
    Public Sub HostNotRunningShowsNoMessage()
        ModelFile.NotRunning()
        Using w As New MainWindow()
            w.Show()
            ' With STONEY_MODEL cleared, Mem0 and Put0 show no message box.
            Assert.Empty(Dialogs.Answering(Sub()
                                               w.ButtonMem0.PerformClick()
                                               w.ButtonPut0.PerformClick()
                                           End Sub))
        End Using
    End Sub
End Class
