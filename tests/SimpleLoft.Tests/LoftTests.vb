''' <summary>
''' Calls Loft2.Exec directly against a model file of polylines and reads the figure it appends as
''' the file's last item. As these cases use the arguments, they choose whether to start from the
''' second selected polyline, how many sections lie between the two, and whether the result is an
''' sdiv of quads (True) or a trimesh. Polylines marked "-" are passed over. The ends are joined
''' only when both polylines are closed with the same point count. Each refusal shows one message
''' and leaves the item count unchanged.
''' </summary>
Public Class LoftTests
    Private Const A As String = "polyline sel open 0 0 0 2 0 0 4 0 0"
    Private Const B As String = "polyline sel open 0 4 4 2 4 4 4 4 4"

    <Fact>
    Public Sub ExecLoftsTheTwoSelectedPolylinesAsASubdivisionSurface()
        ' The unselected polyline between A and B plays no part.
        ModelFile.Use(A, "polyline - open 9 9 9 8 8 8", B)
        Assert.Empty(Dialogs.Answering(Sub() Call New Loft2().Exec(False, 2, True)))
        ' Row 0 is the first polyline, row 1 halfway, row 2 the second; two quads a band.
        Assert.Equal("sdiv -  9  0 0 0  2 0 0  4 0 0  0 2 2  2 2 2  4 2 2  0 4 4  2 4 4  4 4 4  " &
                     "4  4 0 1 4 3  4 1 2 5 4  4 3 4 7 6  4 4 5 8 7", ModelFile.Items().Last())
    End Sub

    <Fact>
    Public Sub ExecWithSwapStartsFromTheSecondPolylineAndMakesATriangleMesh()
        ModelFile.Use(A, B)
        Assert.Empty(Dialogs.Answering(Sub() Call New Loft2().Exec(True, 1, False)))
        ' Vertices start from B, and each quad of the band splits into triangles 0 1 4 and 0 4 3.
        Assert.Equal("trimesh -  6  0 4 4  2 4 4  4 4 4  0 0 0  2 0 0  4 0 0  4  0 1 4  0 4 3  1 2 5  1 5 4",
                     ModelFile.Items().Last())
    End Sub

    <Theory>
    <InlineData("polyline sel closed 0 4 4 2 4 4 4 4 4 0 4 5", 8, 8)>
    <InlineData("polyline sel open 0 4 4 2 4 4 4 4 4 0 4 5", 8, 6)>
    <InlineData("polyline sel closed 0 4 4 2 4 4 4 4 4", 6, 4)>
    Public Sub ExecJoinsTheEndsOnlyWhenBothAreClosedWithTheSameCount(second As String, vertices As Integer, triangles As Integer)
        ModelFile.Use("polyline sel closed 0 0 0 2 0 0 4 0 0 0 0 1", second)
        Call New Loft2().Exec(False, 1, False)
        Dim mesh = ModelFile.Items().Last().Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        ' The vertex count sits at index 2, and the triangle count follows 3 coordinates for each
        ' vertex.
        Assert.Equal({"trimesh", CStr(vertices), CStr(triangles)}, {mesh(0), mesh(2), mesh(3 + 3 * vertices)})
    End Sub

    <Theory>
    <InlineData("実行には二本のポリラインが必要です。", A, "polyline - open 0 1 0 1 1 0")>
    <InlineData("二つ以上のポリラインが選ばれています。", A, B, "polyline sel open 0 1 0 1 1 0")>
    <InlineData("ポリラインが複数のブロックで構成されています。", A, "polyline sel open 0 1 0 1 1 0 | open 0 2 0 1 2 0")>
    Public Sub ExecRefusesAnythingButTwoSingleLoopPolylinesWithItsMessage(message As String, ParamArray model As String())
        ModelFile.Use(model)
        ' Exactly one message, and the count check shows that nothing was added.
        Assert.Equal({message}, Dialogs.Answering(Sub() Call New Loft2().Exec(False, 1, False)))
        Assert.Equal(model.Length, ModelFile.Items().Length)
    End Sub
End Class
