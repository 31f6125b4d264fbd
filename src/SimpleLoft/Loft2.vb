''' <summary>
''' Builds a lofted mesh between two selected polylines in a host application reached through COM.
''' Exec has Get2Polyline collect exactly two selected polylines with their vertex arrays and closed
''' flags. FillOpenX then trims both to a common vertex count and inserts RankCount-1 interpolated
''' rows between them. It adds either a quad subdivision surface or a triangle mesh inside one undo
''' command. Vertices are stored row by row, count per row, so every face index is row*count+column,
''' and p3d, IdTri and IdQuad are plain holders for points and index tuples.
''' </summary>
Public Class Loft2
    Private Const Type_Polyline As Integer = 4
    ''' <summary>
    ''' changeFlag swaps which polyline is the first row, RankCount is the number of bands between
    ''' the two rows, and quadflag picks quads over triangles.
    ''' </summary>
    Public Sub Exec(ByVal changeFlag As Boolean, ByVal RankCount As Integer, ByVal quadflag As Boolean)
        Dim _closeflag As Boolean
        Dim line(1) As Object
        Dim rail(1) As Object

        Dim flags(1) As Boolean
        Dim sys As Object
        Dim model As Object
        Dim vm As Object
        Try
            ' GetObject with no path attaches to an already running instance and raises an error
            ' if there is none, which the Catch absorbs.
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then Exit Sub
            model = sys.Model

            ' line, rail and flags are arrays, so Get2Polyline fills their elements in place
            ' rather than returning them.
            If Not Get2Polyline(model, line, rail, flags, changeFlag) Then Exit Sub

            '始点と終点は両方ともクローズか
            _closeflag = flags(0) And flags(1) And (rail(0).Length = rail(1).Length)

            ' Wrap-around faces are made only when both polylines are closed and have equal vertex
            ' counts, so closed polylines with 8 and 10 vertices still give an open strip.
            FillOpenX(model, rail(0), rail(1), RankCount, _closeflag, quadflag)
            vm = sys.ViewManager
            vm.Redraw()
        Catch ex As Exception
        Finally
            ' References are dropped and a collection is forced whether or not an error occurred,
            ' so the host objects held here are not kept alive by this method.
            sys = Nothing
            model = Nothing
            vm = Nothing
            line = Nothing
            rail = Nothing
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Shows a message and returns False unless exactly two selected figures have Type_Polyline and
    ''' each has a single loop; points receives each vertex array and flags each closed state.
    ''' </summary>
    Private Function Get2Polyline(ByVal model As Object, ByVal line As Object, ByVal points As Object, ByVal flags As Boolean(), ByVal changeFlag As Boolean) As Boolean
        Dim figure As Object
        Dim cnt As Object = 0
        '選択パスの取得
        For i As Integer = 0 To model.FigureCount - 1
            figure = model.Figures(i)
            If figure.Type = Type_Polyline AndAlso figure.Select Then
                ' A third selected polyline aborts at once, so line never receives more than two
                ' entries.
                If cnt >= 2 Then
                    MessageBox.Show("二つ以上のポリラインが選ばれています。")
                    Return False
                End If
                line(cnt) = figure
                cnt += 1
            End If
            figure = Nothing
        Next
        If cnt < 2 Then
            MessageBox.Show("実行には二本のポリラインが必要です。")
            Return False
        End If

        '線の向きを変えたい場合
        If changeFlag Then
            ' The swap decides which polyline becomes points0, the first row, and which becomes
            ' the last row.
            Dim tmp As Object = line(0)
            line(0) = line(1)
            line(1) = tmp
            tmp = Nothing
        End If

        '断面取得
        Dim f0 As Boolean = GetFirstBlock(line(0), points(0), flags(0))
        Dim f1 As Boolean = GetFirstBlock(line(1), points(1), flags(1))

        If Not f0 Or Not f1 Then
            MessageBox.Show("ポリラインが複数のブロックで構成されています。")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' GetLoopData fills point with the vertices and returns one closed flag per loop; only a
    ''' single loop is accepted, and flag is set only in that case.
    ''' </summary>
    Private Function GetFirstBlock(ByVal line As Object, ByRef point As Object, ByRef flag As Boolean) As Boolean
        Dim _idloops As Object() = Nothing
        Dim _closeflags As Object() = Nothing
        line.GetLoopData(point, _idloops, _closeflags)

        'ブロックが複数の場合はエラー
        If _closeflags.Count <> 1 Then Return False
        flag = CBool(_closeflags(0))


        _idloops = Nothing
        _closeflags = Nothing
        Return True
    End Function

    Private Function FillOpenX(ByVal model As Object, ByVal point0 As Object, ByVal point1 As Object, ByVal RankCount As Integer, ByVal closeflag As Boolean, ByVal quadflag As Boolean) As Boolean
        '各線上の点が少ない方に合わせる
        Dim count As Object = Math.Min(point0.Length, point1.Length)
        ' Both rows are cut to the shorter vertex count, which drops the trailing vertices of the
        ' longer polyline; 10 and 7 vertices give 7 columns.
        Dim points0() As p3d = Verts2Pnt(point0, count)
        Dim points1() As p3d = Verts2Pnt(point1, count)

        Dim alls As New List(Of p3d)
        alls.AddRange(points0)

        Dim t As Double
        Dim i As Integer
        ' With RankCount 3 this adds rows at t = 1/3 and 2/3, so alls ends up with RankCount+1
        ' rows of count points; a RankCount below 1 adds no rows and the face loops then produce
        ' no faces.
        For rnk As Integer = 1 To RankCount - 1
            t = CDbl(rnk) / CDbl(RankCount)
            For i = 0 To points0.Length - 1
                alls.Add(p3d.Interpolate(points0(i), points1(i), t))
            Next
        Next
        alls.AddRange(points1)


        Dim ii As Integer
        Dim ix0 As Integer
        Dim ix1 As Integer

        If quadflag Then
            Dim idquad As New List(Of IdQuad)
            For rnk As Integer = 0 To RankCount - 1
                ' Row rnk starts at rnk*count, and ix1 keeps that start for the closing face while
                ' ix0 walks the columns; with count 4 and rnk 1 this gives (4,5,9,8), (5,6,10,9),
                ' (6,7,11,10) and, if closed, (7,4,8,11).
                ix1 = rnk * count
                ix0 = ix1
                For i = 0 To count - 2
                    idquad.Add(New IdQuad(ix0, ix0 + 1, ix0 + count + 1, ix0 + count))
                    ix0 += 1
                Next
                If closeflag Then
                    ' The closing face joins the last column back to column 0 across the same pair
                    ' of rows.
                    idquad.Add(New IdQuad(ix0, ix1, ix1 + count, ix0 + count))
                End If
            Next


            ' Coordinates are split into three parallel arrays indexed by vertex number, which is
            ' the numbering the face indices use.
            Dim allx(alls.Count - 1) As Object
            Dim ally(alls.Count - 1) As Object
            Dim allz(alls.Count - 1) As Object
            Dim idquads(idquad.Count - 1) As Object

            ii = 0
            For Each p In alls
                allx(ii) = p.x
                ally(ii) = p.y
                allz(ii) = p.z
                ii += 1
            Next

            ii = 0
            Dim arry() As Object
            For Each quad In idquad
                ' Each element of idquads holds its own four-index array for one face.
                arry = New Object() {quad.ix0, quad.ix1, quad.ix2, quad.ix3}
                idquads(ii) = arry.Clone
                ii += 1
            Next

            ' The mesh is created and added between BeginUndoCommand and EndUndoCommand so that it
            ' forms one undoable step.
            model.BeginUndoCommand("単純ロフト")
            Dim stMesh As Object = model.CreateSDivSurface
            stMesh.Init(allx, ally, allz, idquads)
            model.Add(stMesh)
            model.EndUndoCommand()

            stMesh = Nothing
        Else
            Dim idtri As New List(Of IdTri)
            For rnk As Integer = 0 To RankCount - 1
                ix1 = rnk * count
                ix0 = ix1
                For i = 0 To count - 2
                    ' Each grid cell is split along its diagonal from ix0 to ix0+count+1 into two
                    ' triangles, keeping the corner order of the quad path.
                    idtri.Add(New IdTri(ix0, ix0 + 1, ix0 + count + 1))
                    idtri.Add(New IdTri(ix0, ix0 + count + 1, ix0 + count))
                    ix0 += 1
                Next
                If closeflag Then
                    idtri.Add(New IdTri(ix0, ix1, ix1 + count))
                    idtri.Add(New IdTri(ix0, ix1 + count, ix0 + count))
                End If
            Next


            Dim allx(alls.Count - 1) As Object
            Dim ally(alls.Count - 1) As Object
            Dim allz(alls.Count - 1) As Object
            ' Triangle indices are passed as three parallel arrays holding the first, second and
            ' third corner of each triangle.
            Dim idtrix(idtri.Count - 1) As Object
            Dim idtriy(idtri.Count - 1) As Object
            Dim idtriz(idtri.Count - 1) As Object

            ii = 0
            For Each p In alls
                allx(ii) = p.x
                ally(ii) = p.y
                allz(ii) = p.z
                ii += 1
            Next

            ii = 0
            For Each tri In idtri
                idtrix(ii) = tri.ix0
                idtriy(ii) = tri.ix1
                idtriz(ii) = tri.ix2
                ii += 1
            Next

            model.BeginUndoCommand("単純ロフト")
            Dim stMesh As Object = model.CreateTriangleMesh
            stMesh.Init(allx, ally, allz, idtrix, idtriy, idtriz)
            model.Add(stMesh)
            model.EndUndoCommand()

            stMesh = Nothing
        End If

        Return True
    End Function

    Private Function Verts2Pnt(ByVal points As Object, ByVal count As Integer) As p3d()
        ' count is also clamped to this polyline's own length, so a larger request cannot index
        ' past its vertices.
        count = CInt(Math.Min(points.Length, count))
        Dim alls As New List(Of p3d)
        For i As Integer = 0 To count - 1
            alls.Add(Vertex2Pnt(points(i)))
        Next
        Return alls.ToArray
    End Function

    Private Function Vertex2Pnt(ByVal point As Object) As p3d
        Dim x As Object = Nothing
        Dim y As Object = Nothing
        Dim z As Object = Nothing
        ' GetPosition returns the coordinates through its arguments, and each one is converted
        ' with CDbl.
        point.GetPosition(x, y, z)
        Return New p3d(CDbl(x), CDbl(y), CDbl(z))
    End Function

End Class

Public Class p3d
    Public x As Double
    Public y As Double
    Public z As Double
    Public Sub New()
        x = 0
        y = 0
        z = 0
    End Sub
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Me.x = x
        Me.y = y
        Me.z = z
    End Sub

    ''' <summary>
    ''' Linear interpolation on each axis: t 0 gives p0 and t 1 gives p1; for example, x from 2 to 8
    ''' at t 0.25 gives 3.5.
    ''' </summary>
    Public Shared Function Interpolate(ByVal p0 As p3d, ByVal p1 As p3d, ByVal t As Double) As p3d
        Return New p3d(Interpolate(p0.x, p1.x, t), Interpolate(p0.y, p1.y, t), Interpolate(p0.z, p1.z, t))
    End Function
    Public Shared Function Interpolate(ByVal p0 As Double, ByVal p1 As Double, ByVal t As Double) As Double
        Return p0 * (1 - t) + p1 * t
    End Function
End Class

''' <summary>
''' Holds three vertex indices into the row-major vertex list, one triangle of the mesh.
''' </summary>
Public Class IdTri
    Public ix0 As Integer
    Public ix1 As Integer
    Public ix2 As Integer
    Public Sub New()
        ix0 = 0
        ix1 = 0
        ix2 = 0
    End Sub
    Public Sub New(ByVal ix0 As Integer, ByVal ix1 As Integer, ByVal ix2 As Integer)
        Me.ix0 = ix0
        Me.ix1 = ix1
        Me.ix2 = ix2
    End Sub
End Class

''' <summary>
''' Holds four vertex indices in order around one quad face.
''' </summary>
Public Class IdQuad
    Public ix0 As Integer
    Public ix1 As Integer
    Public ix2 As Integer
    Public ix3 As Integer
    Public Sub New()
        ix0 = 0
        ix1 = 0
        ix2 = 0
        ix3 = 0
    End Sub
    Public Sub New(ByVal ix0 As Integer, ByVal ix1 As Integer, ByVal ix2 As Integer, ByVal ix3 As Integer)
        Me.ix0 = ix0
        Me.ix1 = ix1
        Me.ix2 = ix2
        Me.ix3 = ix3
    End Sub
End Class
