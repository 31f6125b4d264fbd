''' <summary>
''' Drives ZeroLoft's Main window. Shown opens it, chooses quads (sdiv) or triangles (trimesh) with
''' the radio buttons and sets the rank. A button then lofts the selected polyline to a point:
''' ButtonNormal uses the selected point, and ButtonReverse uses the typed point and reverses the
''' polyline's order. Each refusal shows one message and leaves the model's item count as it was.
''' </summary>
Public Class LoftTests
    Private Shared Function Shown(quad As Boolean, rank As Integer) As Main
        Dim w As New Main()
        w.Show()
        Application.DoEvents()
        w.RadioButtonQuad.Checked = quad
        w.RadioButtonTri.Checked = Not quad
        w.NumericUpRank.Value = rank
        Return w
    End Function

    <Fact>
    Public Sub LoftJoinsTheClosedPolylineToTheSelectedPointAsASubdivisionSurface()
        ModelFile.Use("polyline sel closed 0 0 0 4 0 0 4 4 0 0 4 0", "point sel 1 2 2 4")
        Dim w = Shown(True, 2)
        Try
            ' With rank 2 the middle ring lies halfway to the top: (0,0,0) and (2,2,4) give 1 1 2.
            Assert.Empty(Dialogs.Answering(Sub() w.ButtonNormal.PerformClick()))
        Finally
            w.Close()
        End Try
        ' Ring 0, ring 1 halfway, the top; four quads around the band and four triangles to the top.
        Assert.Equal("sdiv -  9  0 0 0  4 0 0  4 4 0  0 4 0  1 1 2  3 1 2  3 3 2  1 3 2  2 2 4  " &
                     "8  4 0 1 5 4  4 1 2 6 5  4 2 3 7 6  4 3 0 4 7  3 4 5 8  3 5 6 8  3 6 7 8  3 7 4 8",
                     ModelFile.Items().Last())
    End Sub

    <Fact>
    Public Sub ReverseLoftJoinsTheOpenPolylineToTheTypedPointAsATriangleMesh()
        ModelFile.Use("polyline sel open 0 0 0 4 0 0 4 4 0")
        Dim w = Shown(False, 2)
        Try
            ' The value is typed with TextBoxZ focused, and focus then moves on, as a user's
            ' would, before ButtonReverse is pressed.
            w.ActiveControl = w.TextBoxZ
            w.TextBoxZ.Text = "8"
            w.ActiveControl = w.ButtonEnd
            ' The reversed first point (4,4,0) and the top (0,0,8) give the halfway vertex 2 2 4.
            Assert.Empty(Dialogs.Answering(Sub() w.ButtonReverse.PerformClick()))
        Finally
            w.Close()
        End Try
        ' The polyline's order is reversed, so every triangle runs the other way round.
        Assert.Equal("trimesh -  7  4 4 0  4 0 0  0 0 0  2 2 4  2 0 4  0 0 4  0 0 8  " &
                     "6  0 1 4  0 4 3  1 2 5  1 5 4  3 4 6  4 5 6",
                     ModelFile.Items().Last())
    End Sub

    <Theory>
    <InlineData("ポリラインが選択されていません", "point sel 1 0 0 0", "polyline - open 0 0 0 1 0 0")>
    <InlineData("ポリラインが二つ以上選ばれています", "polyline sel open 0 0 0 1 0 0", "polyline sel open 0 1 0 1 1 0")>
    <InlineData("頂点が二つ以上選ばれています", "polyline sel open 0 0 0 1 0 0", "point sel 1 0 0 1", "point sel 1 1 0 1")>
    <InlineData("ポリライン、または、頂点以外の図形が選ばれています", "polyline sel open 0 0 0 1 0 0", "line sel 1 0 0 1 1 0 1")>
    <InlineData("ポリラインが複数のブロックで構成されています。", "polyline sel open 0 0 0 1 0 0 | open 0 1 0 1 1 0")>
    <InlineData("正常に働きませんでした")>
    Public Sub LoftRefusesWhatItCannotLoftWithItsMessage(message As String, ParamArray model As String())
        ' An empty model means the host is not running, so the count is checked only when a file
        ' exists.
        If model.Length = 0 Then ModelFile.NotRunning() Else ModelFile.Use(model)
        Dim w = Shown(False, 1)
        Try
            Assert.Equal({message}, Dialogs.Answering(Sub() w.ButtonNormal.PerformClick()))
        Finally
            w.Close()
        End Try
        If model.Length > 0 Then Assert.Equal(model.Length, ModelFile.Items().Length)
    End Sub
End Class
