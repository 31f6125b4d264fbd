Imports System.Globalization
Imports System.IO

Public Class JobTests
    Const Stored As String = "cursor 1 2 3 4 5 6 10 20 30"
    Const Changed As String = "cursor -1 -2 -3 7 8 9 40 50 60"

    ' The numbers of the model file's cursor item.
    Private Shared Function Cursor() As Double()
        ' Takes the first cursor line, drops the word "cursor" and parses the nine numbers with
        ' the invariant culture. The tests read them as position (0-2), size (3-5) and angle
        ' (6-8).
        Return ModelFile.Items().First(Function(l) l.StartsWith("cursor ")).
            Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(1).
            Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
    End Function

    ' Stores the Stored cursor in slot 4, changes the file's cursor, then sets slot 4 back as ticked.
    Private Shared Function StoreChangeAndSet(pos As Boolean, size As Boolean, angle As Boolean) As Double()
        ' Use returns the model file's path, which is rewritten below without going through the
        ' window; ButtonMem3 and ButtonPut3 are the pair for slot 4.
        Dim path As String = ModelFile.Use(Stored)
        Using w As New MainWindow()
            w.Show()
            w.ButtonMem3.PerformClick()
            ' Replacing the file's cursor directly shows that Put takes the ticked parts from the
            ' stored slot, not from the file's current cursor.
            File.WriteAllLines(path, {Changed})
            w.CheckBoxPos.Checked = pos
            w.CheckBoxSize.Checked = size
            w.CheckBoxAngle.Checked = angle
            ' Put writes only the ticked parts; with just position ticked the result is 1 2 3, 7 8
            ' 9, 40 50 60.
            w.ButtonPut3.PerformClick()
        End Using
        Return Cursor()
    End Function

    <Fact>
    Public Sub MemStoresTheCursorAndPutSetsItBack()
        Assert.Equal({1.0, 2, 3, 4, 5, 6, 10, 20, 30}, StoreChangeAndSet(True, True, True))
    End Sub

    <Theory>
    <InlineData(True, False, False)>
    <InlineData(False, True, False)>
    <InlineData(False, False, True)>
    Public Sub PutLeavesTheUntickedPartsAlone(pos As Boolean, size As Boolean, angle As Boolean)
        Dim got As Double() = StoreChangeAndSet(pos, size, angle)
        Assert.Equal(If(pos, {1.0, 2, 3}, {-1.0, -2, -3}), got.Take(3).ToArray())
        Assert.Equal(If(size, {4.0, 5, 6}, {7.0, 8, 9}), got.Skip(3).Take(3).ToArray())
        Assert.Equal(If(angle, {10.0, 20, 30}, {40.0, 50, 60}), got.Skip(6).ToArray())
    End Sub

    <Fact>
    Public Sub PutOfASlotNeverStoredSetsTheNewCursor()
        ModelFile.Use(Changed)
        Using w As New MainWindow()
            w.Show()
            ' Slot 10 was never stored, so Put sets a new cursor at (0,0,0), size 20 and no turn,
            ' in place of the file's Changed cursor. The check boxes are left as the window opens.
            w.ButtonPut9.PerformClick()
        End Using
        Assert.Equal({0.0, 0, 0, 20, 20, 20, 0, 0, 0}, Cursor())
    End Sub

    <Fact>
    Public Sub HostNotRunningShowsNoMessage()
        ' Unlike CopyPan's buttons, memory and put stay silent when the host is not running.
        ModelFile.NotRunning()
        Using w As New MainWindow()
            w.Show()
            Assert.Empty(Dialogs.Answering(Sub()
                                               w.ButtonMem0.PerformClick()
                                               w.ButtonPut0.PerformClick()
                                           End Sub))
        End Using
    End Sub
End Class
