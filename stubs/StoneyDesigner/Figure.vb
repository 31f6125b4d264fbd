' Stand-in for the external 3D modelling host, not the host itself: the model and its figures,
' with only the members the parts call. HostLink.vb reads and writes them as a text file.
Option Strict Off

Namespace HostStandIn

    Public Class Model
        Friend ReadOnly List As New List(Of Figure)

        Public ReadOnly Property FigureCount As Integer
            Get
                Return List.Count
            End Get
        End Property

        Public ReadOnly Property Figures(i As Integer) As Figure
            Get
                Return List(i)
            End Get
        End Property

        Public Sub Add(fig As Figure)
            List.Add(fig)
        End Sub

        ' There is no undo here; the commands only bracket a change, and one must end before the
        ' next begins.
        Private openUndo As String
        Public Sub BeginUndoCommand(name As String)
            If openUndo IsNot Nothing Then Throw New InvalidOperationException("undo command '" & openUndo & "' is still open")
            openUndo = name
        End Sub
        Public Sub EndUndoCommand()
            openUndo = Nothing
        End Sub

        Public Function CreatePoint() As Figure
            Return New Figure(0)
        End Function
        Public Function CreateLineSegment() As Figure
            Return New Figure(1)
        End Function
        Public Function CreateTriangle() As Figure
            Return New Figure(2)
        End Function
        Public Function CreateTriangleMesh() As Figure
            Return New Figure(3)
        End Function
        Public Function CreatePolyline() As Figure
            Return New Figure(4)
        End Function
        Public Function CreateSDivSurface() As Figure
            Return New Figure(15)
        End Function
    End Class

    ''' <summary>
    ''' One class for every figure type: 0 point, 1 line segment, 2 triangle, 3 triangle mesh,
    ''' 4 polyline, 15 subdivision surface. Parts are the triangles of a mesh or the faces of a
    ''' surface; a polyline keeps, for each loop, the index of its last vertex and whether it is
    ''' closed.
    ''' </summary>
    Public Class Figure
        Public ReadOnly Property Type As Integer
        Public Property [Select] As Boolean
        Public Property Visible As Boolean = True
        Public Property Group As FigureGroup
        Public Property Radius As Double = 1
        Friend ReadOnly Verts As New List(Of Vertex)
        Friend ReadOnly Parts As New List(Of Part)
        Friend ReadOnly LoopEnds As New List(Of Integer)
        Friend ReadOnly LoopClosed As New List(Of Boolean)

        Friend Sub New(type As Integer)
            _Type = type
            ' A point has one vertex, a line segment two, a triangle three; the others start empty.
            For i = 1 To If(type <= 2, type + 1, 0)
                Verts.Add(New Vertex(Me, 0, 0, 0))
            Next
        End Sub

        Public ReadOnly Property PartSelected As Boolean
            Get
                Return Parts.Exists(Function(p) p.SelectPart)
            End Get
        End Property

        Public ReadOnly Property VertexCount As Integer
            Get
                Return Verts.Count
            End Get
        End Property

        Public ReadOnly Property Vertices(i As Integer) As Vertex
            Get
                Return Verts(i)
            End Get
        End Property

        ' Point: GetVertex(x, y, z); line segment and triangle: GetVertex(i, x, y, z).
        Public Sub GetVertex(ByRef x As Object, ByRef y As Object, ByRef z As Object)
            Verts(0).GetPosition(x, y, z)
        End Sub
        Public Sub GetVertex(i As Integer, ByRef x As Object, ByRef y As Object, ByRef z As Object)
            Verts(i).GetPosition(x, y, z)
        End Sub
        Public Sub SetVertex(x As Double, y As Double, z As Double)
            Verts(0).SetPosition(x, y, z)
        End Sub
        Public Sub SetVertex(i As Integer, x As Double, y As Double, z As Double)
            Verts(i).SetPosition(x, y, z)
        End Sub

        ''' <summary>A copy outside the model and any group.</summary>
        Public Function GetCopy() As Figure
            Dim c As New Figure(Type) With {.Select = [Select], .Visible = Visible, .Radius = Radius}
            c.Verts.Clear()
            For Each v In Verts
                c.Verts.Add(New Vertex(c, v.X, v.Y, v.Z))
            Next
            For Each p In Parts
                c.Parts.Add(New Part(p.Index) With {.SelectPart = p.SelectPart})
            Next
            c.LoopEnds.AddRange(LoopEnds)
            c.LoopClosed.AddRange(LoopClosed)
            Return c
        End Function

        ''' <summary>m: the 12 values of a row-major 3x4 matrix; every vertex p becomes M·p.</summary>
        Public Sub Transfer(m As Object)
            Dim a = Nums(m)
            For Each v In Verts
                Dim x = v.X, y = v.Y, z = v.Z
                v.X = a(0) * x + a(1) * y + a(2) * z + a(3)
                v.Y = a(4) * x + a(5) * y + a(6) * z + a(7)
                v.Z = a(8) * x + a(9) * y + a(10) * z + a(11)
            Next
        End Sub

        ' No undo and no drawing here, so these have nothing to do.
        Public Sub BackupForUndoCommand()
        End Sub
        Public Sub BeginChange()
        End Sub
        Public Sub EndChange()
        End Sub
        Public Sub UpdateNormalVectors()
        End Sub
        Public Sub UpdateDrawData()
        End Sub

        ''' <summary>Triangle mesh: vertex coordinates, then the three corner indices of each triangle.</summary>
        Public Sub Init(xs As Object, ys As Object, zs As Object, i0s As Object, i1s As Object, i2s As Object)
            Dim a = Ints(i0s), b = Ints(i1s), c = Ints(i2s)
            SetVertices(xs, ys, zs)
            For t = 0 To a.Length - 1
                AddPart({a(t), b(t), c(t)})
            Next
        End Sub

        ''' <summary>Subdivision surface: vertex coordinates, then one index array for each face.</summary>
        Public Sub Init(xs As Object, ys As Object, zs As Object, faces As Object)
            SetVertices(xs, ys, zs)
            For Each f In faces
                AddPart(Ints(f))
            Next
        End Sub

        Public Sub GetStructure(ByRef xs As Object, ByRef ys As Object, ByRef zs As Object, ByRef faces As Object)
            xs = Verts.Select(Function(v) CObj(v.X)).ToArray()
            ys = Verts.Select(Function(v) CObj(v.Y)).ToArray()
            zs = Verts.Select(Function(v) CObj(v.Z)).ToArray()
            faces = Parts.Select(Function(p) CObj(p.Index.Cast(Of Object).ToArray())).ToArray()
        End Sub

        ''' <summary>
        ''' Segment s runs from (x0s(s), y0s(s), z0s(s)) to (x1s(s), y1s(s), z1s(s)). A segment that
        ''' starts where the previous one ended continues its loop; one that ends at its loop's
        ''' first vertex closes the loop.
        ''' </summary>
        Public Sub AddSegments(x0s As Object, y0s As Object, z0s As Object, x1s As Object, y1s As Object, z1s As Object)
            Dim x0 = Nums(x0s), y0 = Nums(y0s), z0 = Nums(z0s), x1 = Nums(x1s), y1 = Nums(y1s), z1 = Nums(z1s)
            Dim start = -1  ' first vertex of the loop still open for extension, -1 when none
            For s = 0 To x0.Length - 1
                If start < 0 OrElse Not Verts(Verts.Count - 1).IsAt(x0(s), y0(s), z0(s)) Then
                    start = Verts.Count
                    Verts.Add(New Vertex(Me, x0(s), y0(s), z0(s)))
                    LoopEnds.Add(start)
                    LoopClosed.Add(False)
                End If
                If Verts(start).IsAt(x1(s), y1(s), z1(s)) Then
                    LoopClosed(LoopClosed.Count - 1) = True
                    start = -1
                Else
                    Verts.Add(New Vertex(Me, x1(s), y1(s), z1(s)))
                    LoopEnds(LoopEnds.Count - 1) = Verts.Count - 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' vertices: every vertex object, loop after loop; ends: for each loop the index of its last
        ''' vertex in vertices; closed: for each loop whether it is closed.
        ''' </summary>
        Public Sub GetLoopData(ByRef vertices As Object, ByRef ends As Object, ByRef closed As Object)
            vertices = Verts.Cast(Of Object).ToArray()
            ends = LoopEnds.Cast(Of Object).ToArray()
            closed = LoopClosed.Cast(Of Object).ToArray()
        End Sub

        Friend Sub SetVertices(xs As Object, ys As Object, zs As Object)
            Dim x = Nums(xs), y = Nums(ys), z = Nums(zs)
            Verts.Clear()
            Parts.Clear()
            For i = 0 To x.Length - 1
                Verts.Add(New Vertex(Me, x(i), y(i), z(i)))
            Next
        End Sub

        Friend Sub AddPart(index As Integer())
            If index.Any(Function(k) k < 0 OrElse k >= Verts.Count) Then
                Throw New ArgumentException("vertex index out of range: " & String.Join(" ", index))
            End If
            Parts.Add(New Part(index))
        End Sub

        Friend Shared Function Nums(a As Object) As Double()
            Return CType(a, IEnumerable).Cast(Of Object).Select(Function(v) CDbl(v)).ToArray()
        End Function

        Friend Shared Function Ints(a As Object) As Integer()
            Return CType(a, IEnumerable).Cast(Of Object).Select(Function(v) CInt(v)).ToArray()
        End Function
    End Class

    Public Class Vertex
        Friend ReadOnly Owner As Figure
        Friend X, Y, Z As Double

        Friend Sub New(owner As Figure, x As Double, y As Double, z As Double)
            Me.Owner = owner
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        Public Sub GetPosition(ByRef x As Object, ByRef y As Object, ByRef z As Object)
            x = Me.X
            y = Me.Y
            z = Me.Z
        End Sub

        Public Sub SetPosition(x As Double, y As Double, z As Double)
            Me.X = x
            Me.Y = y
            Me.Z = z
        End Sub

        ''' <summary>The triangles (of a mesh) that use this vertex.</summary>
        Public ReadOnly Property Triangles As Object()
            Get
                Dim k = Owner.Verts.IndexOf(Me)
                Return Owner.Parts.Where(Function(p) p.Index.Contains(k)).ToArray()
            End Get
        End Property

        ''' <summary>The faces (of a subdivision surface) that use this vertex.</summary>
        Public ReadOnly Property Faces As Object()
            Get
                Return Triangles
            End Get
        End Property

        Friend Function IsAt(x As Double, y As Double, z As Double) As Boolean
            Return Me.X = x AndAlso Me.Y = y AndAlso Me.Z = z
        End Function
    End Class

    ''' <summary>A triangle of a mesh or a face of a subdivision surface.</summary>
    Public Class Part
        Public Property SelectPart As Boolean
        Friend ReadOnly Index As Integer()

        Friend Sub New(index As Integer())
            Me.Index = index
        End Sub
    End Class

    Public Class FigureGroup
        Friend ReadOnly Id As Integer

        Friend Sub New(id As Integer)
            Me.Id = id
        End Sub

        Public Sub addFigure(fig As Figure)
            fig.Group = Me
        End Sub
    End Class

End Namespace
