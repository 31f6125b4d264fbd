' Builds a surface that fans from one selected polyline toward a single centre point, inside a
' running host application reached through GetObject and late-bound COM calls. LoftIt drives the
' steps in order: pickup checks the selection and reads the polyline points, its closed flag and
' an optional vertex, then Builder creates interpolated rings and adds either a subdivision
' surface or a triangle mesh. p3d, IdTri and IdQuad only carry coordinates and vertex indices
' between these steps.
Imports System.Windows.Forms

Public Class Loft0
    ''' <summary>
    ''' Figure type codes compared with figure.Type in pickup; a selected figure of any other type
    ''' rejects the selection.
    ''' </summary>
    Const Type_Polyline As Integer = 4
    Const Type_Point As Integer = 0

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The center argument is used only when no vertex figure is selected. kaisu becomes Builder's
    ''' rank, the number of ring steps. revf reverses the point order, which also reverses the
    ''' corner order of every face Builder makes.
    ''' </summary>
    Public Sub LoftIt(ByVal center As p3d, ByVal kaisu As Integer, ByVal revf As Boolean, ByVal quadf As Boolean)
        Dim closeflag As Boolean
        Dim polyline As List(Of p3d) = Nothing
        Dim model As Object
        Dim center0 As p3d = Nothing

        Dim stoneyDesigner As Object
        Dim viewmanager As Object
        ' Any exception, including when no host instance can be found, ends in one generic message
        ' box and is not rethrown.
        Try
            stoneyDesigner = GetObject(, "StoneyDesigner.System")
            model = stoneyDesigner.Model

            ' pickup shows its own message for each rejected selection, so nothing more is shown
            ' here.
            If pickup(model, polyline, center0, closeflag) = False Then
                Return
            End If

            If center0 Is Nothing Then
                center0 = center
            End If

            If revf Then
                polyline.Reverse()
            End If

            Builder(model, polyline, center0, kaisu, closeflag, quadf)

            viewmanager = stoneyDesigner.ViewManager
            viewmanager.Redraw()
        Catch ex As Exception
            MessageBox.Show("正常に働きませんでした")
        Finally
            stoneyDesigner = Nothing
            model = Nothing
            viewmanager = Nothing
            GC.Collect()
        End Try

    End Sub
    ''' <summary>
    ''' Scans every figure and accepts at most one selected point and exactly one selected polyline.
    ''' On an early return the ByRef outputs are left as they were. On success, point is Nothing
    ''' when no vertex was selected.
    ''' </summary>
    Private Function pickup(ByVal model As Object, ByRef line As List(Of p3d), ByRef point As p3d, ByRef closeflag As Boolean) As Boolean

        Dim polylineFigure As Object = Nothing
        Dim vertexFigure As Object = Nothing

        Dim npoly As Integer = 0
        Dim nv As Integer = 0
        For i As Integer = 0 To model.FigureCount - 1
            Dim figure As Object = model.Figures(i)
            If figure.Select Then
                Select Case figure.Type
                    Case Type_Point
                        If nv >= 1 Then
                            MessageBox.Show("頂点が二つ以上選ばれています")
                            Return False
                        End If
                        vertexFigure = figure
                        nv += 1
                    Case Type_Polyline
                        If npoly >= 1 Then
                            MessageBox.Show("ポリラインが二つ以上選ばれています")
                            Return False
                        End If
                        polylineFigure = figure
                        npoly += 1
                    Case Else
                        MessageBox.Show("ポリライン、または、頂点以外の図形が選ばれています")
                        Return False
                End Select
            End If
        Next
        If npoly < 1 Then
            MessageBox.Show("ポリラインが選択されていません")
            Return False
        End If

        ' The polyline must consist of exactly one loop; its closed flag decides whether Builder
        ' joins the last point back to the first.
        If GetFirstBlock(polylineFigure, line, closeflag) = False Then
            MessageBox.Show("ポリラインが複数のブロックで構成されています。")
            Return False
        End If

        If nv < 1 Then
            point = Nothing
        Else
            point = Vertex2Pnt(vertexFigure)
        End If

        Return True
    End Function
    ''' <summary>
    ''' GetLoopData fills one closed flag per loop, so a count other than 1 (zero loops included) is
    ''' rejected. All returned points are then converted.
    ''' </summary>
    Private Function GetFirstBlock(ByRef line As Object, ByRef pointlist As List(Of p3d), ByRef flag As Boolean) As Boolean

        Dim point() As Object = Nothing
        Dim knotV() As Object = Nothing
        Dim clsflag() As Object = Nothing

        line.GetLoopData(point, knotV, clsflag)

        If clsflag.Count <> 1 Then
            Return False
        End If

        flag = clsflag(0)

        pointlist = New List(Of p3d)
        For i As Integer = 0 To point.Length - 1
            pointlist.Add(LineVertex2Pnt(point(i)))
        Next
        Return True
    End Function

    ''' <summary>
    ''' Polyline points are read with GetPosition, while a standalone point figure uses GetVertex in
    ''' Vertex2Pnt. The Object results are converted to Double when passed to the p3d constructor.
    ''' </summary>
    Private Function LineVertex2Pnt(ByVal point As Object) As p3d
        Dim x As Object = Nothing
        Dim y As Object = Nothing
        Dim z As Object = Nothing
        point.GetPosition(x, y, z)
        Return New p3d(x, y, z)
    End Function

    Private Function Vertex2Pnt(ByVal point As Object) As p3d
        Dim x As Object = Nothing
        Dim y As Object = Nothing
        Dim z As Object = Nothing
        point.GetVertex(x, y, z)
        Return New p3d(x, y, z)
    End Function

    Private Function Builder(ByVal model As Object, ByVal line As List(Of p3d), ByVal center As p3d, ByVal rank As Integer, ByVal closeflag As Boolean, ByVal quadf As Boolean) As Boolean
        ' Vertex layout: ring 0 is the polyline itself, ring k (1 to rank-1) lies at t = k/rank
        ' toward the centre, and the centre is last. For nIx = 4 and rank = 3 the rings use
        ' indices 0-3, 4-7 and 8-11, and the centre is 12, so vertices.Count = nIx*rank + 1.
        Dim nIx As Integer = line.Count
        Dim vertices As New List(Of p3d)
        vertices.AddRange(line)
        ' When rank = 1 this loop does not run, so only the polyline and the centre exist and the
        ' fan joins them directly.
        For k As Integer = 1 To rank - 1
            Dim t As Double = CDbl(k) / rank
            For i As Integer = 0 To nIx - 1
                vertices.Add(p3d.Interpolate(line(i), center, t))
            Next
        Next
        vertices.Add(center)

        If quadf Then
            Dim quads As New List(Of IdQuad)

            Dim i0, i1 As Integer
            ' Band j joins ring j to ring j+1. For nIx = 4 and j = 0, the first quad is (0,1,5,4).
            For j As Integer = 0 To rank - 2
                i1 = j * nIx
                i0 = i1
                For i As Integer = 0 To nIx - 2
                    quads.Add(New IdQuad(i0, i0 + 1, i0 + nIx + 1, i0 + nIx))
                    i0 += 1
                Next
                ' After the inner loop, i0 is the last point of ring j. For nIx = 4 and j = 0,
                ' this closing quad is (3,0,4,7).
                If closeflag Then
                    quads.Add(New IdQuad(i0, i1, i1 + nIx, i0 + nIx))
                End If
            Next
            ' The innermost ring starts at nIx*(rank-1) and is joined to the centre, the last
            ' vertex, with three-index faces. For nIx = 4 and rank = 3, these are (8,9,12),
            ' (9,10,12) and (10,11,12), plus (11,8,12) when closed.
            For i As Integer = 0 To nIx - 2
                Dim i2 As Integer = nIx * (rank - 1) + i
                quads.Add(New IdQuad(i2, i2 + 1, vertices.Count - 1))
            Next
            If closeflag Then
                Dim i2 As Integer = nIx * (rank - 1)
                quads.Add(New IdQuad(i2 + nIx - 1, i2, vertices.Count - 1))
            End If

            ' VB array bounds are upper indices, so Count-1 gives exactly Count slots. The
            ' coordinates go to the host as parallel Object arrays.
            Dim pntx(vertices.Count - 1) As Object
            Dim pnty(vertices.Count - 1) As Object
            Dim pntz(vertices.Count - 1) As Object
            Dim quadidx(quads.Count - 1) As Object
            Dim i3 As Integer = 0
            For Each elem As p3d In vertices
                pntx(i3) = elem.x
                pnty(i3) = elem.y
                pntz(i3) = elem.z
                i3 += 1
            Next
            i3 = 0
            For Each elem As IdQuad In quads
                ' Each face entry is a copy of an index array of length 4 or 3, so one list mixes
                ' quads and the centre triangles.
                quadidx(i3) = elem.ix.Clone
                i3 += 1
            Next

            ' The create and add are bracketed as a single undo step.
            model.BeginUndoCommand("ポイントロフト")

            Dim surf As Object = model.CreateSDivSurface
            surf.Init(pntx, pnty, pntz, quadidx)

            model.Add(surf)
            model.EndUndoCommand()
        Else
            ' Each quad of the other branch is split along the diagonal from i0 to i0+nIx+1. For
            ' example, (0,1,5,4) becomes (0,1,5) and (0,5,4).
            Dim tris As New List(Of IdTri)

            Dim i0, i1 As Integer
            For j As Integer = 0 To rank - 2
                i1 = j * nIx
                i0 = i1
                For i As Integer = 0 To nIx - 2
                    tris.Add(New IdTri(i0, i0 + 1, i0 + nIx + 1))
                    tris.Add(New IdTri(i0, i0 + nIx + 1, i0 + nIx))
                    i0 += 1
                Next
                If closeflag Then
                    tris.Add(New IdTri(i0, i1, i1 + nIx))
                    tris.Add(New IdTri(i0, i1 + nIx, i0 + nIx))
                End If
            Next
            For i As Integer = 0 To nIx - 2
                Dim i2 As Integer = nIx * (rank - 1) + i
                tris.Add(New IdTri(i2, i2 + 1, vertices.Count - 1))
            Next
            If closeflag Then
                Dim i2 As Integer = nIx * (rank - 1)
                tris.Add(New IdTri(i2 + nIx - 1, i2, vertices.Count - 1))
            End If

            Dim pntx(vertices.Count - 1) As Object
            Dim pnty(vertices.Count - 1) As Object
            Dim pntz(vertices.Count - 1) As Object
            ' Triangle corners are passed as three parallel arrays, one per corner position.
            Dim tria(tris.Count - 1) As Object
            Dim trib(tris.Count - 1) As Object
            Dim tric(tris.Count - 1) As Object
            Dim i3 As Integer = 0
            For Each elem As p3d In vertices
                pntx(i3) = elem.x
                pnty(i3) = elem.y
                pntz(i3) = elem.z
                i3 += 1
            Next
            i3 = 0
            For Each elem As IdTri In tris
                tria(i3) = elem.ix0
                trib(i3) = elem.ix1
                tric(i3) = elem.ix2
                i3 += 1
            Next

            model.BeginUndoCommand("ポイントロフト")

            Dim tmsh As Object = model.CreateTriangleMesh
            tmsh.Init(pntx, pnty, pntz, tria, trib, tric)

            model.Add(tmsh)
            model.EndUndoCommand()
        End If
        Return False
    End Function
End Class

''' <summary>
''' Mutable 3D point. The parameterless constructor gives the origin.
''' </summary>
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
    ''' Linear interpolation per component, where t = 0 gives p0 and t = 1 gives p1. For example, x
    ''' from 0 to 3 at t = 1/3 gives 1.
    ''' </summary>
    Public Shared Function Interpolate(ByVal p0 As p3d, ByVal p1 As p3d, ByVal t As Double) As p3d
        Return New p3d(Interpolate(p0.x, p1.x, t), Interpolate(p0.y, p1.y, t), Interpolate(p0.z, p1.z, t))
    End Function
    Public Shared Function Interpolate(ByVal p0 As Double, ByVal p1 As Double, ByVal t As Double) As Double
        Return p0 * (1 - t) + p1 * t
    End Function
End Class

''' <summary>
''' Three indices into Builder's vertex list, in corner order.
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
''' The indices are stored as Object so Builder can pass clones of them directly to the surface's
''' Init. The four-argument constructor makes a quad and the three-argument constructor a triangle.
''' </summary>
Public Class IdQuad
    Public ix() As Object

    Public Sub New(ByVal ix0 As Integer, ByVal ix1 As Integer, ByVal ix2 As Integer, ByVal ix3 As Integer)
        ReDim ix(3)
        ix(0) = ix0
        ix(1) = ix1
        ix(2) = ix2
        ix(3) = ix3
    End Sub
    Public Sub New(ByVal ix0 As Integer, ByVal ix1 As Integer, ByVal ix2 As Integer)
        ReDim ix(2)
        ix(0) = ix0
        ix(1) = ix1
        ix(2) = ix2
    End Sub

End Class
