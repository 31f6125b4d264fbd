' Builds geometry inside an already running external application from three parametric expressions
' sampled over a U/V grid, repeated once for each step of a third parameter T. Execute picks the
' output kind from type: triangle meshes, a subdivision surface, polylines along either grid
' direction, or points. Every path follows the same sequence: attach to the application, open one
' undo command, sample the grid with Expr.MakePlane and Expr.ModPlane for each T step, and create
' and add objects. It then applies the 3D cursor's transfer if that option is on, closes the undo
' command and redraws. The surface path passes vertex arrays, grid counts and the quad list
' between helpers through private fields, so makeVerts must run before makeQuad, and makeQuad
' before the mesh builders.
Imports ExprLn
Public Class Actor
    Public xExpr As Expr
    Public yExpr As Expr
    Public zExpr As Expr
    Public U_SttVal As Double
    Public U_EndVal As Double
    Public U_SectionCount As Integer
    Public U_CloseFlag As Boolean
    Public U_NoEndFlag As Boolean
    Public V_SttVal As Double
    Public V_EndVal As Double
    Public V_SectionCount As Integer
    Public V_CloseFlag As Boolean
    Public V_NoEndFlag As Boolean
    Public T_SttVal As Double
    Public T_EndVal As Double
    Public T_SectionCount As Integer
    Public T_NoEndFlag As Boolean
    Public type As Integer
    Public revflag As Boolean
    Public Use3DCursor As Boolean
    Public CoMode As Integer
    Public RandSeed As Integer
    Public Multi As Boolean
    ''' <summary>
    ''' Late-bound state. sys, model and vm are set at the start of each Exec method and cleared in
    ''' its Finally. vx/vy/vz and the two point counts are written by makeVerts and read by
    ''' makeQuad, uvC and the mesh builders.
    ''' </summary>
    Private sys, model, vm, vx, vy, vz, v_pcount, u_pcount
    ''' <summary>
    ''' Rebuilt by makeQuad on every T step and consumed by whichever surface builder runs next.
    ''' </summary>
    Private quads() As quad
    ''' <summary>
    ''' Holds four indices into the flattened vertex arrays, in winding order p0, p1, p2, p3.
    ''' </summary>
    Private Class quad
        Public p0 As Integer
        Public p1 As Integer
        Public p2 As Integer
        Public p3 As Integer
        Public Sub New(p0 As Integer, p1 As Integer, p2 As Integer, p3 As Integer)
            Me.p0 = p0
            Me.p1 = p1
            Me.p2 = p2
            Me.p3 = p3
        End Sub
    End Class
    ''' <summary>
    ''' Values 0 and 1 build triangle meshes that differ in which quad diagonal they split along, 2
    ''' builds a subdivision surface, 3 builds lines along U, 4 builds lines along V, and 5 builds
    ''' points. Any other value does nothing. Each path overwrites Var(2) and Var(5) before every
    ''' sampling.
    ''' </summary>
    Public Sub Execute(Var() As Double)
        Select Case type
            Case 0, 1, 2 : ExecPlane(Var)
            Case 3 : ExecULine(Var)
            Case 4 : ExecVLine(Var)
            Case 5 : ExecPoint(Var)
        End Select
    End Sub
    Private Sub ExecPlane(Var() As Double)
        'Var(0) X
        'Var(1) Y
        'Var(2) T
        'Var(3) U
        'Var(4) V
        'Var(5) s
        Dim obj, crs, tr
        Try
            ' This attaches to the application instance that is already running. If none is
            ' running the call throws, and the Catch ends the run without a message.
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then Return
            vm = sys.ViewManager
            model = sys.Model
            model.BeginUndoCommand("式プレーン")

            'T_SectionCount
            Dim tc As Integer = Me.T_SectionCount
            ' Unless NoEndFlag is set, one extra step is taken so that the end value is reached.
            ' With T_SectionCount 4, Stt 0 and End 1, s runs 0..4 and gives t = 0, 0.25, 0.5,
            ' 0.75, 1. With the flag set it stops at 0.75. A section count of 0 gives 0/0, so the
            ' single step gets t = NaN.
            If Me.T_NoEndFlag = False Then
                tc += 1
            End If
            Dim t As Double
            Dim arr(,) As p3d
            For s As Integer = 0 To tc - 1
                t = CDbl(s) / CDbl(Me.T_SectionCount)
                ' Linear interpolation between the start and end values, using the fraction
                ' computed just above.
                t = T_SttVal * (1 - t) + T_EndVal * t
                Var(2) = t
                Var(5) = s
                ' A fresh grid is sampled for each T step. Its first index runs along V and its
                ' second along U, which is how makeVerts and the line builders read it.
                arr = Expr.MakePlane( _
                    xExpr, yExpr, zExpr, _
                    U_SttVal, U_EndVal, U_SectionCount, U_NoEndFlag, _
                    V_SttVal, V_EndVal, V_SectionCount, V_NoEndFlag, _
                    RandSeed)
                ' ModPlane is called with arr before any vertices are read from it, so its CoMode
                ' handling affects every output type.
                Expr.ModPlane(arr, CoMode)
                ' Order matters here: makeQuad and uvC depend on the point counts that makeVerts
                ' stores.
                Me.makeVerts(arr)
                Me.quads = makeQuad(Me.revflag)
                ' Each T step adds its own separate object to the model.
                Select Case type
                    Case 0 : obj = Me.makeTriMesh1()
                    Case 1 : obj = Me.makeTriMesh2()
                    Case Else : obj = Me.makeSDiv
                End Select
                ' The transfer is applied after the object has been added, and the cursor is read
                ' again on each step.
                If Me.Use3DCursor Then
                    crs = vm.ThreeDCursor
                    tr = crs.Transfer
                    If tr IsNot Nothing Then
                        obj.Transfer(tr)
                    End If
                End If
            Next
            ' A single undo command wraps every step, so one undo removes all the objects created
            ' by the run.
            model.EndUndoCommand()
            vm.Redraw()
        Catch ex As Exception
            ' Any exception ends the run silently. The undo command is still closed, and objects
            ' added before the failure stay inside it.
            If model IsNot Nothing Then model.EndUndoCommand()
        Finally
            ' Dropping every late-bound reference and calling GC.Collect lets the runtime release
            ' the application's objects right away instead of at some later collection.
            sys = Nothing
            model = Nothing
            vm = Nothing
            obj = Nothing
            crs = Nothing
            tr = Nothing
            GC.Collect()
        End Try
    End Sub
    ''' <summary>
    ''' Flattens the grid row by row, with V as the outer loop, so a point's index is v*u_pcount +
    ''' u. This matches uvC. In a 3x4 grid, point (v=1, u=2) lands at index 6.
    ''' </summary>
    Private Sub makeVerts(pl(,) As p3d)
        v_pcount = pl.GetLength(0)
        u_pcount = pl.GetLength(1)
        Dim cnt As Integer = v_pcount * u_pcount
        vx = New Object(cnt - 1) {}
        vy = New Object(cnt - 1) {}
        vz = New Object(cnt - 1) {}
        Dim idx As Integer = 0
        For v As Integer = 0 To v_pcount - 1
            For u As Integer = 0 To u_pcount - 1
                Dim p As p3d = pl(v, u)
                vx(idx) = p.x
                vy(idx) = p.y
                vz(idx) = p.z
                idx += 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' Builds one quad per grid cell. A closed direction adds one extra cell that joins its last
    ''' row or column back to the first. With u_pcount 4, an open U gives 3 quads per row and a
    ''' closed U gives 4. When revflag is set, p1 and p3 are swapped, which reverses the winding and
    ''' so the face orientation.
    ''' </summary>
    Private Function makeQuad(ByVal revflag As Boolean) As quad()
        Dim ic As Integer
        If Me.U_CloseFlag Then
            ic = u_pcount
        Else
            ic = u_pcount - 1
        End If
        Dim jc As Integer
        If Me.V_CloseFlag Then
            jc = v_pcount
        Else
            jc = v_pcount - 1
        End If
        Dim result As New List(Of quad)
        Dim j0, j1, i0, i1 As Integer
        For j As Integer = 0 To jc - 1
            j0 = j
            j1 = j + 1
            ' The wrap to 0 only happens on the extra cell that exists when the direction is
            ' closed.
            If j1 >= v_pcount Then
                j1 = 0
            End If
            For i As Integer = 0 To ic - 1
                i0 = i
                i1 = i + 1
                If i1 >= u_pcount Then
                    i1 = 0
                End If
                If revflag Then
                    result.Add(New quad(uvC(i0, j0), uvC(i0, j1), uvC(i1, j1), uvC(i1, j0)))
                Else
                    result.Add(New quad(uvC(i0, j0), uvC(i1, j0), uvC(i1, j1), uvC(i0, j1)))
                End If
            Next
        Next
        Return result.ToArray
    End Function
    ''' <summary>
    ''' Takes u first and v second, the reverse of the grid's (v, u) indexing.
    ''' </summary>
    Private Function uvC(ByVal u As Integer, ByVal v As Integer) As Integer
        Return v * u_pcount + u
    End Function
    ''' <summary>
    ''' Splits each quad along its p0–p2 diagonal into triangles (p0, p1, p2) and (p0, p2, p3),
    ''' keeping the quad's winding. The faces are passed as three parallel arrays of corner indices,
    ''' two entries per quad.
    ''' </summary>
    Private Function makeTriMesh1()
        Dim cnt As Integer = quads.Length * 2
        Dim idx As Integer = 0
        Dim fc0()
        Dim fc1()
        Dim fc2()
        fc0 = New Object(cnt - 1) {}
        fc1 = New Object(cnt - 1) {}
        fc2 = New Object(cnt - 1) {}
        For Each q In quads
            fc0(idx) = q.p0
            fc1(idx) = q.p1
            fc2(idx) = q.p2
            idx += 1
            fc0(idx) = q.p0
            fc1(idx) = q.p2
            fc2(idx) = q.p3
            idx += 1
        Next
        Dim ret = model.CreateTriangleMesh
        ret.Init(Me.vx, Me.vy, Me.vz, fc0, fc1, fc2)
        Me.model.Add(ret)
        Return ret
    End Function
    ''' <summary>
    ''' Same as makeTriMesh1, except the split runs along the p1–p3 diagonal, giving triangles (p0,
    ''' p1, p3) and (p1, p2, p3).
    ''' </summary>
    Private Function makeTriMesh2()
        Dim cnt As Integer = quads.Length * 2
        Dim idx As Integer = 0
        Dim fc0()
        Dim fc1()
        Dim fc2()
        fc0 = New Object(cnt - 1) {}
        fc1 = New Object(cnt - 1) {}
        fc2 = New Object(cnt - 1) {}
        For Each q In quads
            fc0(idx) = q.p0
            fc1(idx) = q.p1
            fc2(idx) = q.p3
            idx += 1
            fc0(idx) = q.p1
            fc1(idx) = q.p2
            fc2(idx) = q.p3
            idx += 1
        Next
        Dim ret = model.CreateTriangleMesh
        ret.Init(Me.vx, Me.vy, Me.vz, fc0, fc1, fc2)
        Me.model.Add(ret)
        Return ret
    End Function
    ''' <summary>
    ''' Keeps each cell as a four-index face rather than splitting it, so the surface receives the
    ''' quad layout unchanged.
    ''' </summary>
    Private Function makeSDiv() As Object
        Dim faces(quads.Length - 1) As Object
        Dim idx As Integer = 0
        Dim fc As Integer()
        For Each q As quad In quads
            fc = New Integer() {q.p0, q.p1, q.p2, q.p3}
            faces(idx) = fc
            idx += 1
        Next
        Dim ret = model.CreateSDivSurface
        ret.Init(vx, vy, vz, faces)
        Me.model.Add(ret)
        Return ret
    End Function

    ''' <summary>
    ''' Turns each grid row (a fixed first index) into one polyline running along U, closed
    ''' according to U_CloseFlag. The undo handling, T stepping and cleanup are the same as in
    ''' ExecPlane.
    ''' </summary>
    Private Sub ExecULine(Var() As Double)
        'Var(0) X
        'Var(1) Y
        'Var(2) T
        'Var(3) U
        'Var(4) V
        'Var(5) s
        Dim crs, tr
        Dim lines As List(Of Object)
        Try
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then Return
            vm = sys.ViewManager
            model = sys.Model
            model.BeginUndoCommand("式プレーン")

            'T_SectionCount
            Dim tc As Integer = Me.T_SectionCount
            If Me.T_NoEndFlag = False Then
                tc += 1
            End If
            Dim t As Double
            For s As Integer = 0 To tc - 1
                t = CDbl(s) / CDbl(Me.T_SectionCount)
                t = T_SttVal * (1 - t) + T_EndVal * t
                Var(2) = t
                Var(5) = s
                Dim arr(,) As p3d = Expr.MakePlane( _
                                    xExpr, yExpr, zExpr, _
                                    U_SttVal, _
                                    U_EndVal, _
                                    U_SectionCount, _
                                    U_NoEndFlag, _
                                    V_SttVal, _
                                    V_EndVal, _
                                    V_SectionCount, _
                                    V_NoEndFlag, _
                                    RandSeed)
                Expr.ModPlane(arr, CoMode)
                Dim ycnt As Integer = arr.GetLength(0)
                Dim xcnt As Integer = arr.GetLength(1)
                ' The list is recreated on each step, so the cursor transfer only moves lines made
                ' in that step.
                lines = New List(Of Object)
                For y As Integer = 0 To ycnt - 1
                    Dim pl As New List(Of p3d)
                    For x As Integer = 0 To xcnt - 1
                        pl.Add(New p3d(arr(y, x)))
                    Next
                    lines.Add(makeLine(pl, U_CloseFlag))
                Next
                If Use3DCursor Then
                    crs = vm.ThreeDCursor
                    tr = crs.Transfer
                    If tr IsNot Nothing Then
                        For Each line In lines
                            line.Transfer(tr)
                        Next
                    End If
                End If
            Next
            model.EndUndoCommand()
            vm.Redraw()
        Catch ex As Exception
            If model IsNot Nothing Then model.EndUndoCommand()
        Finally
            sys = Nothing
            model = Nothing
            vm = Nothing
            crs = Nothing
            tr = Nothing
            lines = Nothing
            GC.Collect()
        End Try
    End Sub
    ''' <summary>
    ''' Builds matching arrays of segment start and end coordinates. An open list of n points gives
    ''' n-1 segments. A closed list gives n, where the last segment runs from point n-1 back to
    ''' point 0. One point with the line open gives no segments.
    ''' </summary>
    Private Function makeLine(plist As List(Of p3d), CloseFlag As Boolean)
        Dim pcnt As Integer = plist.Count
        Dim segs As Integer
        If CloseFlag Then
            segs = pcnt
        Else
            segs = pcnt - 1
        End If
        Dim fv0x, fv0y, fv0z
        fv0x = New Object(segs - 1) {}
        fv0y = New Object(segs - 1) {}
        fv0z = New Object(segs - 1) {}
        Dim fv1x, fv1y, fv1z
        fv1x = New Object(segs - 1) {}
        fv1y = New Object(segs - 1) {}
        fv1z = New Object(segs - 1) {}
        For s As Integer = 0 To segs - 1
            Dim p0 As p3d = plist(s)
            Dim p1 As p3d
            ' This branch is reached only on the closing segment, when s = pcnt-1.
            If s + 1 >= pcnt Then
                p1 = plist(0)
            Else
                p1 = plist(s + 1)
            End If
            fv0x(s) = p0.x
            fv0y(s) = p0.y
            fv0z(s) = p0.z
            fv1x(s) = p1.x
            fv1y(s) = p1.y
            fv1z(s) = p1.z
        Next
        Dim ret = model.CreatePolyline
        ret.AddSegments(fv0x, fv0y, fv0z, fv1x, fv1y, fv1z)
        model.Add(ret)
        Return ret
    End Function

    ''' <summary>
    ''' Mirror of ExecULine: each grid column (a fixed second index) becomes one polyline running
    ''' along V, closed according to V_CloseFlag.
    ''' </summary>
    Private Sub ExecVLine(Var() As Double)
        'Var(0) X
        'Var(1) Y
        'Var(2) T
        'Var(3) U
        'Var(4) V
        'Var(5) s
        Dim crs, tr
        Dim lines As List(Of Object)
        Try
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then Return
            vm = sys.ViewManager
            model = sys.Model
            model.BeginUndoCommand("式プレーン")

            'T_SectionCount
            Dim tc As Integer = Me.T_SectionCount
            If Me.T_NoEndFlag = False Then
                tc += 1
            End If
            Dim t As Double
            For s As Integer = 0 To tc - 1
                t = CDbl(s) / CDbl(Me.T_SectionCount)
                t = T_SttVal * (1 - t) + T_EndVal * t
                Var(2) = t
                Var(5) = s
                Dim arr(,) As p3d = Expr.MakePlane( _
                                    xExpr, yExpr, zExpr, _
                                    U_SttVal, U_EndVal, U_SectionCount, U_NoEndFlag, _
                                    V_SttVal, V_EndVal, V_SectionCount, V_NoEndFlag, _
                                    RandSeed)
                Expr.ModPlane(arr, CoMode)
                Dim ycnt As Integer = arr.GetLength(0)
                Dim xcnt As Integer = arr.GetLength(1)
                lines = New List(Of Object)
                For x As Integer = 0 To xcnt - 1
                    Dim pl As New List(Of p3d)
                    For y As Integer = 0 To ycnt - 1
                        pl.Add(New p3d(arr(y, x)))
                    Next
                    lines.Add(makeLine(pl, V_CloseFlag))
                Next
                If Use3DCursor Then
                    crs = vm.ThreeDCursor
                    tr = crs.Transfer
                    If tr IsNot Nothing Then
                        For Each line In lines
                            line.Transfer(tr)
                        Next
                    End If
                End If
            Next
            model.EndUndoCommand()
            vm.Redraw()
        Catch ex As Exception
            If model IsNot Nothing Then model.EndUndoCommand()
        Finally
            sys = Nothing
            model = Nothing
            vm = Nothing
            crs = Nothing
            tr = Nothing
            lines = Nothing
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Creates one point object per grid sample and adds each to the model on its own. The points
    ''' are also collected in a list so the cursor transfer can be applied to them.
    ''' </summary>
    Private Sub ExecPoint(Var() As Double)
        'Var(0) X
        'Var(1) Y
        'Var(2) T
        'Var(3) U
        'Var(4) V
        'Var(5) s
        Dim crs, tr
        Dim points As List(Of Object)
        Try
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then Return
            vm = sys.ViewManager
            model = sys.Model
            model.BeginUndoCommand("式プレーン")

            'T_SectionCount
            Dim tc As Integer = Me.T_SectionCount
            If Me.T_NoEndFlag = False Then
                tc += 1
            End If
            Dim t As Double
            Dim xcnt, ycnt As Integer
            For s As Integer = 0 To tc - 1
                t = CDbl(s) / CDbl(Me.T_SectionCount)
                t = T_SttVal * (1 - t) + T_EndVal * t
                Var(2) = t
                Var(5) = s
                Dim arr(,) As p3d = Expr.MakePlane( _
                                    xExpr, yExpr, zExpr, _
                                    U_SttVal, U_EndVal, U_SectionCount, U_NoEndFlag, _
                                    V_SttVal, V_EndVal, V_SectionCount, V_NoEndFlag, _
                                    RandSeed)
                Expr.ModPlane(arr, CoMode)
                ycnt = arr.GetLength(0)
                xcnt = arr.GetLength(1)
                points = New List(Of Object)
                For y As Integer = 0 To ycnt - 1
                    For x As Integer = 0 To xcnt - 1
                        Dim p As p3d = arr(y, x)
                        Dim pt = model.CreatePoint
                        pt.SetVertex(p.x, p.y, p.z)
                        points.Add(pt)
                        model.Add(pt)
                    Next
                Next
                If Me.Use3DCursor Then
                    crs = vm.ThreeDCursor
                    tr = crs.Transfer
                    If tr IsNot Nothing Then
                        For Each p In points
                            p.Transfer(tr)
                        Next
                    End If
                End If
            Next
            model.EndUndoCommand()
            vm.Redraw()
        Catch ex As Exception
            If model IsNot Nothing Then model.EndUndoCommand()
        Finally
            sys = Nothing
            model = Nothing
            vm = Nothing
            crs = Nothing
            tr = Nothing
            points = Nothing
            GC.Collect()
        End Try
    End Sub
End Class
