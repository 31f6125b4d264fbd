''' <summary>The plug-in's jobs, called on CirLine.Actor as the host calls them, against the stand-in.</summary>
Public Class ActorTests
    ' Two selected polylines (open, closed), one not selected, and a selected point.
    Private Shared ReadOnly Lines As String() = {
        "polyline sel open 0 0 0 1 0 0 2 0 0 3 0 0",
        "polyline sel closed 0 5 0 1 5 0 1 6 0 0 6 0",
        "polyline - open 9 9 9 8 8 8",
        "point sel 1 7 7 7"}

    ' The model's items with single spaces.
    Private Shared Function Items() As String()
        Return ModelFile.Items().Skip(2).Select(Function(l) String.Join(" ", l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))).ToArray()
    End Function

    <Fact>
    Public Sub DotStartAddsPointAtFirstVertexOfEachSelectedPolyline()
        ModelFile.Use(Lines)
        Call New Actor().ExecDotStart()
        ' Each new point carries no flags and radius 1. Only the two selected polylines add one,
        ' at (0,0,0) and (0,5,0); the unselected polyline and the selected point add nothing.
        Assert.Equal(Lines.Concat({"point - 1 0 0 0", "point - 1 0 5 0"}), Items())
    End Sub

    <Fact>
    Public Sub DotEndAddsPointAtLastVertexOfEachSelectedPolyline()
        ModelFile.Use(Lines)
        Call New Actor().ExecDotEnd()
        ' For the closed loop the point lands on its last listed vertex (0,6,0), not back on its
        ' first.
        Assert.Equal(Lines.Concat({"point - 1 3 0 0", "point - 1 0 6 0"}), Items())
    End Sub

    <Fact>
    Public Sub ForwardShiftsVertexOrderOfEachSelectedPolyline()
        ModelFile.Use(Lines)
        Call New Actor().ExecForward(1)
        ' One step moves each selected loop's first vertex to its end. Open and closed loops turn
        ' alike.
        Assert.Equal({"polyline sel open 1 0 0 2 0 0 3 0 0 0 0 0",
                      "polyline sel closed 1 5 0 1 6 0 0 6 0 0 5 0",
                      Lines(2), Lines(3)}, Items())
    End Sub

    ' Negative steps go backwards and wrap around the vertex count; 0 leaves the order.
    <Theory>
    <InlineData(-5, "3 0 0 0 0 0 1 0 0 2 0 0")>
    <InlineData(0, "0 0 0 1 0 0 2 0 0 3 0 0")>
    Public Sub NegativeOrZeroStepGoesBackwards(n As Integer, order As String)
        ModelFile.Use(Lines(0))
        Call New Actor().ExecForward(n)
        ' With 4 vertices, -5 acts as -1: the last vertex (3,0,0) comes to the front.
        Assert.Equal({"polyline sel open " & order}, Items())
    End Sub

    <Fact>
    Public Sub NoSelectedPolylineLeavesModelAlone()
        Dim path = ModelFile.Use(Lines(2), Lines(3))
        Dim actor As New Actor()
        actor.ExecDotStart()
        actor.ExecDotEnd()
        actor.ExecForward(1)
        ' Raw file lines are compared here. A Redraw would have rewritten the file with header,
        ' cursor and plane lines, so an identical file shows that nothing was saved.
        Assert.Equal({Lines(2), Lines(3)}, System.IO.File.ReadAllLines(path))
    End Sub

    <Fact>
    Public Sub HostNotRunningIsNoError()
        ModelFile.NotRunning()
        Dim actor As New Actor()
        ' With no model file, GetObject falls through to the run-time's own GetObject, which
        ' fails. Each call must absorb that failure.
        Assert.Null(Record.Exception(Sub() actor.ExecDotStart()))
        Assert.Null(Record.Exception(Sub() actor.ExecDotEnd()))
        Assert.Null(Record.Exception(Sub() actor.ExecForward(-1)))
    End Sub
End Class
