' Applies user-supplied X, Y and Z expressions to the vertices of figures in a running design
' application that is reached through COM automation. Execute moves selected or part-selected
' figures in place, CopyExec adds transformed copies, and GenExec adds figures built from the
' transformed coordinates. Each public entry point first stores the expressions and coordinate
' modes in fields, then connects to the application and opens an undo command. It then builds
' InMatrix and OutMatrix and walks the figure list, sending each figure to a per-type helper.
' Every helper passes its points through CalcList, which reads those fields, so the matrices must
' be built before any helper runs.
Imports ExprLn

Public Class Actor

#Region " Definitions "
    ''' <summary>
    ''' Chooses the coordinate frame used on the input and output side of CalcList: Absolute applies
    ''' no matrix, Memory uses a matrix passed in by the caller, and Cursor3D uses the application's
    ''' current 3D cursor matrix. MaxCount matches no case in the Select blocks.
    ''' </summary>
    Public Enum IOType As Integer
        Absolute
        Cursor3D
        Memory
        MaxCount
    End Enum

    ''' <summary>
    ''' Stored in SelModeVal by CopyExec and GenExec; the default is NewOff.
    ''' </summary>
    Public Enum SelMode As Integer
        OldOff
        NewOff
        OldHide
    End Enum
#End Region

#Region " Type Constants "
    ''' <summary>
    ''' Integer codes compared against obj.Type in the dispatch loops. Only point, line segment,
    ''' triangle, triangle mesh, polyline and subdivision surface are dispatched; a figure with any
    ''' other code is skipped.
    ''' </summary>
    Private Type_POINT As Integer = 0
    Private Type_LINE_SEGMENT As Integer = 1
    Private Type_TRIANGLE As Integer = 2
    Private Type_TRIANGLE_MESH As Integer = 3
    Private Type_POLYLINE As Integer = 4
    Private Type_ARC As Integer = 21
    Private Type_TEXT As Integer = 22
    Private Type_SUBDIVISION_SURFACE As Integer = 15
    Private Type_NURBS_CURVE As Integer = 12
    Private Type_NURBS_SURFACE As Integer = 13
    Private Type_META_BALL As Integer = 6
    Private Type_META_ELLIPSOID As Integer = 7
    Private Type_META_LINE As Integer = 8
    Private Type_META_BOX As Integer = 10
    Private Type_META_TORUS As Integer = 11
    Private Type_META_PYRAMID As Integer = 18
    Private Type_META_CONE As Integer = 19
    Private Type_META_CYLINDER As Integer = 14
    Private Type_META_CURVE As Integer = 23
    Private Type_META_TMESH As Integer = 24
    Private Type_HEIGHT_FIELD As Integer = 16
    Private Type_PART_FIGURE As Integer = 20
    Private Type_CAMERA_PATH As Integer = 9
    Private Type_JOINT_FIGURE As Integer = 17
    Private Type_LIGHT As Integer = 5
#End Region

#Region " Work Variables "
    ''' <summary>
    ''' Late-bound automation objects that are valid only during one public call. The Finally blocks
    ''' reset them to Nothing; CaptureCursor leaves sys, model and vm set.
    ''' </summary>
    Private sys As Object
    Private model As Object
    Private vm As Object
    Private obj As Object

    ''' <summary>
    ''' Set by each public entry point before any figure is processed, and read by CalcList for
    ''' every figure in that call.
    ''' </summary>
    Private xExpr, yExpr, zExpr As Expr
    Private InMode, OutMode As IOType
    Private Vars() As Double
    Private CoMode As Expr.CoMode
    ''' <summary>
    ''' Rebuilt from InMode and OutMode at the start of each entry point. CalcList multiplies by
    ''' them only when the matching mode is not Absolute.
    ''' </summary>
    Private InMatrix, OutMatrix As m4d

    Private SelModeVal As SelMode = SelMode.NewOff
    Private GroupFlag As Boolean = False
#End Region

    ''' <summary>
    ''' Deforms figures in place inside one undo command. Fully selected figures are handled whole.
    ''' Triangle meshes and subdivision surfaces that are only part-selected get just the vertices
    ''' of their selected parts moved.
    ''' </summary>
    Public Sub Execute(ByVal xExpr As Expr, ByVal yExpr As Expr, ByVal zExpr As Expr, ByVal Vars() As Double, ByVal CoMode As Expr.CoMode, ByVal InModeVal As IOType, ByVal OutModeVal As IOType, ByVal InMatrixVal As m4d, ByVal OutMatrixVal As m4d)
        Me.xExpr = xExpr
        Me.yExpr = yExpr
        Me.zExpr = zExpr
        Me.CoMode = CoMode
        Me.InMode = InModeVal
        Me.OutMode = OutModeVal
        Me.Vars = Vars

        Try
            Dim ii As Object
            Dim i As Integer
            ' Attaches to an already running instance by its ProgID. Any failure here goes to the
            ' Catch block, where model is still Nothing, so no undo command is closed.
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then
                Return
            End If

            Dim me_matrix As m4d

            model = sys.Model
            vm = sys.ViewManager

            ' Every figure change made by the helpers falls inside this undo bracket. The normal
            ' path and the Catch block each close it exactly once.
            model.BeginUndoCommand("式変形：変形")

            '入力座標系行列の取得
            Select Case InMode
                ' The input side uses InvertHM of the frame matrix, while the output side uses the
                ' frame matrix itself. GetMatrix reads vm, so it works only because vm is assigned
                ' just above.
                Case IOType.Absolute
                    InMatrix = New m4d()
                Case IOType.Memory
                    InMatrix = New m4d(InMatrixVal).InvertHM()
                Case IOType.Cursor3D
                    InMatrix = GetMatrix().InvertHM()
            End Select

            '出力座標系行列の取得
            Select Case OutMode
                ' The output matrix is used without inversion, the counterpart of the inverted
                ' input matrix.
                Case IOType.Absolute
                    OutMatrix = New m4d()
                Case IOType.Memory
                    OutMatrix = New m4d(OutMatrixVal)
                Case IOType.Cursor3D
                    OutMatrix = GetMatrix()
            End Select

            me_matrix = GetMatrix() * InMatrix

            '作成とデフォーム図形の登録
            '描画オブジェクトリストの取り出し
            ii = model.FigureCount
            ' VB evaluates the For bound once, so any figures that helpers add to the model during
            ' the loop do not extend it.
            For i = 0 To ii - 1
                obj = model.Figures(i)

                ' The ElseIf ensures that a fully selected figure is never also handled by a
                ' part-level helper.
                If obj.Select Then
                    Select Case obj.Type
                        Case Type_POINT
                            ExecPoint(obj)
                        Case Type_LINE_SEGMENT
                            ExecLine(obj)
                        Case Type_TRIANGLE
                            ExecTri(obj)
                        Case Type_TRIANGLE_MESH
                            ExecTriMesh(obj)
                        Case Type_POLYLINE
                            ExecPolyLine(obj)
                        Case Type_SUBDIVISION_SURFACE
                            ExecSubDivSurf(obj)
                    End Select
                ElseIf obj.PartSelected Then
                    ' Part selection is acted on only for triangle meshes and subdivision
                    ' surfaces. Other part-selected figures are left unchanged.
                    Select Case obj.Type
                        Case Type_TRIANGLE_MESH
                            ExecTriMeshPart(obj)
                        Case Type_POLYLINE
                        Case Type_SUBDIVISION_SURFACE
                            ExecSubDivSurfPart(obj)
                    End Select
                End If
            Next i

            model.EndUndoCommand()
            vm.Redraw()

        Catch ex As Exception
            ' Closes the undo command even when a helper throws, so the application is not left
            ' with an open undo bracket. The exception is then passed on to the caller.
            If model IsNot Nothing Then model.EndUndoCommand()
            Throw ex
        Finally
            ' Drops the references to the automation objects and forces a collection, so their
            ' runtime wrappers are released now rather than at some later collection.
            sys = Nothing
            model = Nothing
            vm = Nothing
            obj = Nothing

            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Same setup as Execute, but only fully selected figures are processed. Each one is duplicated
    ''' with GetCopy, the copy is transformed and added deselected, and the original is left
    ''' untouched.
    ''' </summary>
    Public Sub CopyExec(ByVal xExpr As Expr, ByVal yExpr As Expr, ByVal zExpr As Expr, ByVal Vars() As Double, ByVal CoMode As Expr.CoMode, ByVal InModeVal As IOType, ByVal OutModeVal As IOType, ByVal InMatrixVal As m4d, ByVal OutMatrixVal As m4d, ByVal SelModeVal As SelMode, ByVal GroupFlag As Boolean)
        Me.xExpr = xExpr
        Me.yExpr = yExpr
        Me.zExpr = zExpr
        Me.CoMode = CoMode
        Me.InMode = InModeVal
        Me.OutMode = OutModeVal
        Me.Vars = Vars
        Me.SelModeVal = SelModeVal
        Me.GroupFlag = GroupFlag

        Try
            Dim ii As Object
            Dim i As Integer
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then
                Return
            End If

            Dim me_matrix As m4d

            model = sys.Model
            vm = sys.ViewManager

            model.BeginUndoCommand("式変形:複写")

            '入力座標系行列の取得
            Select Case InMode
                Case IOType.Absolute
                    InMatrix = New m4d
                Case IOType.Memory
                    InMatrix = New m4d(InMatrixVal).InvertHM()
                Case IOType.Cursor3D
                    InMatrix = GetMatrix().InvertHM()
            End Select

            '出力座標系行列の取得
            Select Case OutMode
                Case IOType.Absolute
                    OutMatrix = New m4d
                Case IOType.Memory
                    OutMatrix = New m4d(OutMatrixVal)
                Case IOType.Cursor3D
                    OutMatrix = GetMatrix()
            End Select

            me_matrix = GetMatrix() * InMatrix

            '作成とデフォーム図形の登録
            '描画オブジェクトリストの取り出し
            ii = model.FigureCount
            For i = 0 To ii - 1
                obj = model.Figures(i)

                If obj.Select Then
                    Select Case obj.Type
                        Case Type_POINT
                            CopyPoint(obj)
                        Case Type_LINE_SEGMENT
                            CopyLine(obj)
                        Case Type_TRIANGLE
                            CopyTri(obj)
                        Case Type_TRIANGLE_MESH
                            CopyTriMesh(obj)
                        Case Type_POLYLINE
                            CopyPolyLine(obj)
                        Case Type_SUBDIVISION_SURFACE
                            CopySubDivSurf(obj)
                    End Select
                End If
            Next i

            model.EndUndoCommand()
            vm.Redraw()

        Catch ex As Exception
            If model IsNot Nothing Then model.EndUndoCommand()
            Throw ex
        Finally
            sys = Nothing
            model = Nothing
            vm = Nothing
            obj = Nothing

            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Like CopyExec, but most types get a newly created figure that receives only the transformed
    ''' positions. Triangle meshes and polylines still go through GetCopy-based code.
    ''' </summary>
    Public Sub GenExec(ByVal xExpr As Expr, ByVal yExpr As Expr, ByVal zExpr As Expr, ByVal Vars() As Double, ByVal CoMode As Expr.CoMode, ByVal InModeVal As IOType, ByVal OutModeVal As IOType, ByVal InMatrixVal As m4d, ByVal OutMatrixVal As m4d, ByVal SelModeVal As SelMode, ByVal GroupFlag As Boolean)
        Me.xExpr = xExpr
        Me.yExpr = yExpr
        Me.zExpr = zExpr
        Me.CoMode = CoMode
        Me.InMode = InModeVal
        Me.OutMode = OutModeVal
        Me.Vars = Vars
        Me.SelModeVal = SelModeVal
        Me.GroupFlag = GroupFlag

        Try
            Dim ii As Object
            Dim i As Integer
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then
                Return
            End If

            Dim me_matrix As m4d

            model = sys.Model
            vm = sys.ViewManager

            model.BeginUndoCommand("式変形:生成")

            '入力座標系行列の取得
            Select Case InMode
                Case IOType.Absolute
                    InMatrix = New m4d()
                Case IOType.Memory
                    InMatrix = New m4d(InMatrixVal).InvertHM()
                Case IOType.Cursor3D
                    InMatrix = GetMatrix().InvertHM()
            End Select

            '出力座標系行列の取得
            Select Case OutMode
                Case IOType.Absolute
                    OutMatrix = New m4d()
                Case IOType.Memory
                    OutMatrix = New m4d(OutMatrixVal)
                Case IOType.Cursor3D
                    OutMatrix = GetMatrix()
            End Select

            me_matrix = GetMatrix() * InMatrix

            '作成とデフォーム図形の登録
            '描画オブジェクトリストの取り出し
            ii = model.FigureCount
            For i = 0 To ii - 1
                obj = model.Figures(i)

                If obj.Select Then
                    Select Case obj.Type
                        Case Type_POINT
                            GenPoint(obj)
                        Case Type_LINE_SEGMENT
                            GenLine(obj)
                        Case Type_TRIANGLE
                            GenTri(obj)
                        Case Type_TRIANGLE_MESH
                            ' Triangle meshes go through CopyTriMesh, so the new mesh is a GetCopy
                            ' duplicate of the original rather than one built by GenTriMesh.
                            CopyTriMesh(obj)
                        Case Type_POLYLINE
                            GenPolyLine(obj)
                        Case Type_SUBDIVISION_SURFACE
                            GenSubDivSurf(obj)
                    End Select
                End If
            Next i

            model.EndUndoCommand()
            vm.Redraw()

        Catch ex As Exception
            If model IsNot Nothing Then model.EndUndoCommand()
            Throw ex
        Finally
            sys = Nothing
            model = Nothing
            vm = Nothing
            obj = Nothing

            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' In-place pattern shared by every Exec helper: back up and begin the change, read the
    ''' vertices, transform them, write them back, end the change, and only then raise any CalcList
    ''' failure. Because of this order, BeginChange and EndChange always pair up. Whatever plist
    ''' holds when the failure happens is still written to the figure.
    ''' </summary>
    Private Sub ExecPoint(ByVal obj As Object)
        Dim plist(0) As p3d
        Dim msg As String = ""
        Dim result As Boolean

        ExecPre(obj)

        '頂点座標の取り出し
        plist(0) = GetVertex(obj)

        '計算
        result = CalcList(plist, msg)

        '頂点座標のコピー
        SetVertex(obj, plist(0))

        ExecPost(obj)

        If result = False Then
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' Copy pattern shared by the Copy helpers: the transform runs on a GetCopy duplicate, and a
    ''' CalcList failure throws before model.Add. A failed copy therefore never reaches the model.
    ''' </summary>
    Private Sub CopyPoint(ByVal old As Object)
        Dim plist(0) As p3d
        Dim msg As String = ""
        Dim obj As Object

        obj = old.GetCopy

        plist(0) = GetVertex(obj)

        If CalcList(plist, msg) = False Then
            Throw New Exception(msg)
        End If

        SetVertex(obj, plist(0))

        ' Keeps the new copy out of the selection, so only the originals stay selected.
        obj.Select = False
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Builds a fresh point from the transformed position of the original. Radius is the only
    ''' property this code carries over; everything else comes from CreatePoint.
    ''' </summary>
    Private Sub GenPoint(ByVal old As Object)
        Dim msg As String = ""
        Dim obj As Object
        Dim plist(0) As p3d
        Dim r As Double

        r = old.Radius

        plist(0) = GetVertex(old)

        If CalcList(plist, msg) = False Then
            Throw New Exception(msg)
        End If

        ' The new figure is created only after CalcList succeeds, so a failure leaves nothing
        ' half-built in the model.
        obj = model.CreatePoint()
        obj.Radius = r

        SetVertex(obj, plist(0))
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' A line segment has two indexed vertices. The two-element plist makes the array overloads of
    ''' GetVertex and SetVertex touch indices 0 and 1.
    ''' </summary>
    Private Sub ExecLine(ByVal obj As Object)
        Dim plist(1) As p3d
        Dim msg As String = ""
        Dim result As Boolean

        '実行前処理
        ExecPre(obj)

        '頂点座標の取り出し
        GetVertex(obj, plist)

        '計算
        result = CalcList(plist, msg)

        '頂点座標のコピー
        SetVertex(obj, plist)

        '終了処理
        ExecPost(obj)

        If result = False Then
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' Two-vertex version of the copy pattern.
    ''' </summary>
    Private Sub CopyLine(ByVal old As Object)
        Dim plist(1) As p3d
        Dim msg As String = ""
        Dim result As Boolean

        obj = old.GetCopy

        GetVertex(obj, plist)

        result = CalcList(plist, msg)

        If result = False Then
            Throw New Exception(msg)
        End If

        SetVertex(obj, plist)

        obj.Select = False
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Creates a new line segment from the transformed endpoints, carrying over only Radius from
    ''' the original.
    ''' </summary>
    Private Sub GenLine(ByVal old As Object)
        Dim msg As String = ""
        Dim obj As Object
        Dim plist(1) As p3d
        Dim r As Double

        r = old.Radius

        GetVertex(old, plist)

        If CalcList(plist, msg) = False Then
            Throw New Exception(msg)
        End If

        obj = model.CreateLineSegment()
        obj.Radius = r

        SetVertex(obj, plist)
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Moves every mesh vertex through CalcList, then recomputes normals because the face
    ''' orientations change with the positions. Normals are recomputed even when CalcList failed.
    ''' </summary>
    Private Sub ExecTriMesh(ByVal obj As Object)
        Dim i, vc As Integer
        Dim plist() As p3d
        Dim msg As String = ""
        Dim result As Boolean

        '実行前処理
        ExecPre(obj)

        '頂点座標の取り出し
        vc = obj.VertexCount
        ' Sizes plist to the vertex count, for example vc = 4 gives plist(3), with indices 0 to 3.
        ReDim plist(vc - 1)
        For i = 0 To vc - 1
            plist(i) = GetPosition(obj.Vertices(i))
        Next i

        '計算
        result = CalcList(plist, msg)

        '頂点座標のコピー
        For i = 0 To vc - 1
            SetPosition(obj.Vertices(i), plist(i))
        Next i

        '法線再計算
        obj.UpdateNormalVectors()

        '実行後処理
        ExecPost(obj)

        If result = False Then
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' Mesh version of the copy pattern. Normals are updated on the copy before it is added to the
    ''' model.
    ''' </summary>
    Private Sub CopyTriMesh(ByVal old As Object)
        Dim i, vc As Integer
        Dim plist() As p3d
        Dim msg As String = ""
        Dim obj As Object

        obj = old.GetCopy

        vc = obj.VertexCount
        ReDim plist(vc - 1)
        For i = 0 To vc - 1
            plist(i) = GetPosition(obj.Vertices(i))
        Next i

        If CalcList(plist, msg) = False Then
            Throw New Exception(msg)
        End If

        For i = 0 To vc - 1
            SetPosition(obj.Vertices(i), plist(i))
        Next i

        obj.UpdateNormalVectors()

        obj.Select = False
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Reads the mesh as parallel X, Y, Z variant arrays plus three index arrays, transforms the
    ''' coordinates, and initialises a new mesh with them and the original index arrays. The new
    ''' mesh therefore keeps the source triangle layout.
    ''' </summary>
    Private Sub GenTriMesh(ByVal old As Object)
        Dim i, vc, tc As Integer
        Dim msg As String = ""
        Dim obj As Object
        Dim newpos As p3d
        Dim varray() As p3d
        Dim xarray(), yarray(), zarray() As Double
        Dim xx As Object = Nothing
        Dim xa() As Double
        Dim yy As Object = Nothing
        Dim ya() As Double
        Dim zz As Object = Nothing
        Dim za() As Double
        Dim i1 As Object = Nothing
        Dim i2 As Object = Nothing
        Dim i3 As Object = Nothing

        '複数の情報を取得する
        old.GetStructure(xx, yy, zz, i1, i2, i3)

        '点の数の取り出し
        vc = old.VertexCount
        tc = old.TriangleCount

        '座標配列の確保
        ReDim varray(vc - 1)

        '座標の取り出し
        xa = sys.VariantArrayToArray(xx)
        ya = sys.VariantArrayToArray(yy)
        za = sys.VariantArrayToArray(zz)
        ' Converts the three Double arrays into one p3d array, pairing elements by index.
        varray = p3d.ArrayFromXYZs(xa, ya, za)

        '頂点の計算
        If CalcList(varray, msg) = False Then
            Throw New Exception(msg)
        End If

        '処理オブジェクトの生成
        obj = model.CreateTriangleMesh()

        '頂点の設定
        For i = 0 To vc - 1
            newpos = varray(i)
            xx(i) = newpos.x
            yy(i) = newpos.y
            zz(i) = newpos.z
        Next i

        'パラメータの格納
        xarray = Nothing
        yarray = Nothing
        zarray = Nothing
        p3d.ArraytoXYZs(varray, xarray, yarray, zarray)

        ' The transformed coordinates are split back into X, Y and Z arrays and converted to
        ' variant arrays for the automation call. i1, i2 and i3 are passed through unchanged.
        obj.Init(sys.ArrayToVariantArray(xarray), sys.ArrayToVariantArray(yarray), sys.ArrayToVariantArray(zarray), i1, i2, i3)

        '図形の登録
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Moves only the vertices used by at least one part-selected triangle, then recomputes normals
    ''' for the whole mesh.
    ''' </summary>
    Private Sub ExecTriMeshPart(ByVal obj As Object)
        Dim i, vc As Integer
        Dim plist() As p3d
        Dim msg As String = ""
        Dim result As Boolean

        '実行前処理
        ExecPre(obj)

        '頂点座標の取り出し
        vc = obj.VertexCount
        Dim pil As New List(Of Object)
        Dim vo, to1 As Object
        Dim pc As Integer
        Dim tl() As Object
        ' A vertex qualifies as soon as one of its triangles has SelectPart set.
        For i = 0 To vc - 1
            vo = obj.Vertices(i)
            tl = vo.Triangles
            For Each to1 In tl
                If to1.SelectPart Then
                    pil.Add(vo)
                    ' Leaving the inner loop adds each vertex at most once. For example, a vertex
                    ' shared by three selected triangles lands in pil a single time.
                    Exit For
                End If
            Next
        Next
        pc = pil.Count
        ' When no vertex qualifies, pc is 0 and ReDim plist(-1) gives an empty array, so no
        ' position is written back.
        ReDim plist(pc - 1)
        For i = 0 To pc - 1
            plist(i) = GetPosition(pil(i))
        Next
        result = CalcList(plist, msg)

        '頂点座標のコピー
        For i = 0 To pc - 1
            SetPosition(pil(i), plist(i))
        Next

        '法線再計算
        obj.UpdateNormalVectors()

        '実行後処理
        ExecPost(obj)

        If result = False Then
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' A triangle has three indexed vertices, so the three-element plist covers indices 0 to 2.
    ''' </summary>
    Private Sub ExecTri(ByVal obj As Object)
        Dim plist(2) As p3d
        Dim msg As String = ""
        Dim result As Boolean

        '実行前処理
        ExecPre(obj)

        '頂点座標の取り出し
        GetVertex(obj, plist)

        '計算
        result = CalcList(plist, msg)

        '頂点座標のコピー
        SetVertex(obj, plist)

        '実行後処理
        ExecPost(obj)

        If result = False Then
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' Three-vertex version of the copy pattern.
    ''' </summary>
    Private Sub CopyTri(ByVal old As Object)
        Dim plist(2) As p3d
        Dim msg As String = ""
        Dim obj As Object

        obj = old.GetCopy

        GetVertex(obj, plist)

        If CalcList(plist, msg) = False Then
            Throw New Exception(msg)
        End If

        SetVertex(obj, plist)

        obj.Select = False
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Creates a new triangle holding only the transformed corner positions; no other property is
    ''' carried over here.
    ''' </summary>
    Private Sub GenTri(ByVal old As Object)
        Dim msg As String = ""
        Dim obj As Object
        Dim plist(2) As p3d

        GetVertex(old, plist)

        If CalcList(plist, msg) = False Then
            Throw New Exception(msg)
        End If

        obj = model.CreateTriangle()

        SetVertex(obj, plist)
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Polyline version of the in-place pattern. It reads and writes every vertex through
    ''' GetPosition and SetPosition, and no normal or draw-data update follows.
    ''' </summary>
    Private Sub ExecPolyLine(ByVal obj As Object)
        Dim i, vc As Integer
        Dim plist() As p3d
        Dim msg As String = ""
        Dim result As Boolean

        '実行前処理
        ExecPre(obj)

        '頂点座標の取り出し
        vc = obj.VertexCount
        ReDim plist(vc - 1)
        For i = 0 To vc - 1
            plist(i) = GetPosition(obj.Vertices(i))
        Next i

        '計算
        result = CalcList(plist, msg)

        '頂点座標のコピー
        For i = 0 To vc - 1
            SetPosition(obj.Vertices(i), plist(i))
        Next i

        '実行後処理
        ExecPost(obj)

        If result = False Then
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' Polyline version of the copy pattern, used by both CopyExec and GenExec.
    ''' </summary>
    Private Sub CopyPolyLine(ByVal old As Object)
        Dim i, vc As Integer
        Dim plist() As p3d
        Dim msg As String = ""
        Dim result As Boolean
        Dim obj As Object

        obj = old.GetCopy

        vc = obj.VertexCount
        ReDim plist(vc - 1)
        For i = 0 To vc - 1
            plist(i) = GetPosition(obj.Vertices(i))
        Next i

        result = CalcList(plist, msg)

        If result = False Then
            Throw New Exception(msg)
        End If

        For i = 0 To vc - 1
            SetPosition(obj.Vertices(i), plist(i))
        Next i

        obj.Select = False
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Delegates to CopyPolyLine, so GenExec produces a GetCopy duplicate for polylines.
    ''' </summary>
    Private Sub GenPolyLine(ByVal obj As Object)
        CopyPolyLine(obj)
    End Sub

    ''' <summary>
    ''' Moves only the vertices that touch a part-selected segment.
    ''' </summary>
    Private Sub ExecPolyLinePart(ByVal obj As Object)
        Dim i, vc As Integer
        Dim plist() As p3d
        Dim msg As String = ""
        Dim result As Boolean

        '実行前処理
        ExecPre(obj)

        '頂点座標の取り出し
        vc = obj.VertexCount
        Dim pil As New List(Of Object)
        Dim vo, so1, so2 As Object
        Dim pc As Integer
        For i = 0 To vc - 1
            vo = obj.Vertices(i)
            so1 = Nothing
            so2 = Nothing
            ' Returns the segments on either side of the vertex. Either one may come back as
            ' Nothing, and that side is then ignored.
            vo.GetSegments(so1, so2)
            If (Not so1 Is Nothing AndAlso so1.SelectPart) OrElse
               (Not so2 Is Nothing AndAlso so2.SelectPart) Then
                pil.Add(vo)
            End If
        Next
        pc = pil.Count
        ReDim plist(pc - 1)
        For i = 0 To pc - 1
            plist(i) = GetPosition(pil(i))
        Next

        '計算
        result = CalcList(plist, msg)

        '頂点座標のコピー
        For i = 0 To pc - 1
            SetPosition(pil(i), plist(i))
        Next i

        '実行後処理
        ExecPost(obj)

        If result = False Then
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' Moves every control vertex and then calls UpdateDrawData, so the figure's internal drawing
    ''' data is recomputed from the new positions before EndChange.
    ''' </summary>
    Private Sub ExecSubDivSurf(ByVal obj As Object)
        Dim i, vc As Integer
        Dim plist() As p3d
        Dim msg As String = ""
        Dim result As Boolean

        '実行前処理
        ExecPre(obj)

        '頂点座標の取り出し
        vc = obj.VertexCount
        ReDim plist(vc - 1)
        For i = 0 To vc - 1
            plist(i) = GetPosition(obj.Vertices(i))
        Next i

        '計算
        result = CalcList(plist, msg)

        '頂点座標のコピー
        For i = 0 To vc - 1
            SetPosition(obj.Vertices(i), plist(i))
        Next i

        '内部情報の再計算
        obj.UpdateDrawData()

        '実行後処理
        ExecPost(obj)

        If result = False Then
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' Subdivision-surface version of the copy pattern. Draw data is refreshed on the copy before
    ''' it is added to the model.
    ''' </summary>
    Private Sub CopySubDivSurf(ByVal old As Object)
        Dim i, vc As Integer
        Dim plist() As p3d
        Dim msg As String = ""
        Dim obj As Object

        obj = old.GetCopy

        vc = obj.VertexCount
        ReDim plist(vc - 1)
        For i = 0 To vc - 1
            plist(i) = GetPosition(obj.Vertices(i))
        Next i

        If CalcList(plist, msg) = False Then
            Throw New Exception(msg)
        End If

        For i = 0 To vc - 1
            SetPosition(obj.Vertices(i), plist(i))
        Next i

        ' Must follow the SetPosition loop so that the recomputed data reflects the moved
        ' vertices.
        obj.UpdateDrawData()

        obj.Select = False
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Builds a new subdivision surface from the transformed coordinates and the source face list
    ''' fl. The topology is reused and only the positions change.
    ''' </summary>
    Private Sub GenSubDivSurf(ByVal old As Object)
        Dim msg As String = ""
        Dim obj As Object
        Dim varray() As p3d
        Dim xarray(), yarray(), zarray() As Double
        Dim xx As Object = Nothing
        Dim xa() As Double
        Dim yy As Object = Nothing
        Dim ya() As Double
        Dim zz As Object = Nothing
        Dim za() As Double
        Dim fl As Object = Nothing

        '複数の情報を取得する
        old.GetStructure(xx, yy, zz, fl)

        '座標の取り出し
        xa = sys.VariantArrayToArray(xx)
        ya = sys.VariantArrayToArray(yy)
        za = sys.VariantArrayToArray(zz)
        varray = p3d.ArrayFromXYZs(xa, ya, za)

        '頂点の計算
        If CalcList(varray, msg) = False Then
            Throw New Exception(msg)
        End If

        '処理オブジェクトの生成
        obj = model.CreateSDivSurface()

        'パラメータの格納
        xarray = Nothing
        yarray = Nothing
        zarray = Nothing
        p3d.ArraytoXYZs(varray, xarray, yarray, zarray)

        ' Like the mesh case: the coordinates go back as variant arrays, and the face structure is
        ' passed through unchanged.
        obj.Init(sys.ArrayToVariantArray(xarray), sys.ArrayToVariantArray(yarray), sys.ArrayToVariantArray(zarray), fl)

        '図形の登録
        model.Add(obj)
    End Sub

    ''' <summary>
    ''' Moves only the vertices that belong to at least one part-selected face, then refreshes the
    ''' draw data for the whole surface.
    ''' </summary>
    Private Sub ExecSubDivSurfPart(ByVal obj As Object)
        Dim i, vc As Integer
        Dim plist() As p3d
        Dim msg As String = ""
        Dim result As Boolean

        '実行前処理
        ExecPre(obj)

        '頂点座標の取り出し
        vc = obj.VertexCount
        Dim pil As New List(Of Object)
        Dim vo, fo As Object
        Dim pc As Integer
        For i = 0 To vc - 1
            vo = obj.Vertices(i)
            ' The first selected face is enough. Exit For stops duplicates when several of a
            ' vertex's faces are selected.
            For Each fo In vo.Faces
                If fo.SelectPart Then
                    pil.Add(vo)
                    Exit For
                End If
            Next
        Next
        pc = pil.Count
        ReDim plist(pc - 1)
        For i = 0 To pc - 1
            plist(i) = GetPosition(pil(i))
        Next
        result = CalcList(plist, msg)

        '頂点座標のコピー
        For i = 0 To pc - 1
            SetPosition(pil(i), plist(i))
        Next

        '内部情報の再計算
        obj.UpdateDrawData()

        '実行後処理
        ExecPost(obj)

        If result = False Then
            Throw New Exception(msg)
        End If
    End Sub

    ''' <summary>
    ''' Called before any vertex is read or written, so the undo backup holds the figure's pre-edit
    ''' state.
    ''' </summary>
    Private Sub ExecPre(ByVal obj As Object)
        ' The backup is taken before BeginChange opens the edit, which ExecPost must later close.
        obj.BackupForUndoCommand()
        obj.BeginChange()
    End Sub

    ''' <summary>
    ''' Closes the edit that ExecPre opened. Every Exec helper calls this before raising a CalcList
    ''' failure.
    ''' </summary>
    Private Sub ExecPost(ByVal obj As Object)
        obj.EndChange()
    End Sub

    ''' <summary>
    ''' Transforms the points through three steps: input-frame matrix, the expressions, then
    ''' output-frame matrix. Any exception is turned into False with its message in msg. Because
    ''' plist is ByRef, each step replaces the caller's array, so after a failure the caller holds
    ''' whatever the last completed step produced.
    ''' </summary>
    Private Function CalcList(ByRef plist() As p3d, ByRef msg As String)
        Try
            '行列処理(入力)
            If InMode <> IOType.Absolute Then
                ' Moves the points into the input frame before the expressions see them.
                plist = InMatrix * plist
            End If

            '計算
            Expr.CalcPoints(plist, xExpr, yExpr, zExpr)
            ' After the expressions are applied, ModLine further adjusts the points according to
            ' CoMode.
            Expr.ModLine(plist, CoMode)

            '行列処理(出力)
            If OutMode <> IOType.Absolute Then
                ' Maps the results from the output frame back out. In Absolute mode both
                ' multiplies are skipped, so the default-constructed matrix is never applied.
                plist = OutMatrix * plist
            End If
        Catch ex As Exception
            ' Only the message is kept; the caller throws a new Exception from it.
            msg = ex.Message
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Public helper that returns the current 3D cursor matrix, for example so a caller can store
    ''' it and later pass it in as a Memory matrix. Any failure, including failing to attach, is
    ''' swallowed and a default-constructed m4d is returned.
    ''' </summary>
    Public Function CaptureCursor() As m4d
        Dim me_matrix As New m4d

        Try

            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then
                Return me_matrix
            End If

            model = sys.Model
            vm = sys.ViewManager

            sys = GetObject(, "StoneyDesigner.System")
            me_matrix = GetMatrix()
        Catch ex As Exception
        End Try

        Return (me_matrix)
    End Function

    ''' <summary>
    ''' Converts the cursor's Transfer result, an array of variants, element by element into Doubles
    ''' in the same order; n elements fill darray(0) to darray(n - 1). That array builds the m4d.
    ''' Any failure returns the default-constructed m4d instead, so callers can't tell a failed read
    ''' from a real result.
    ''' </summary>
    Private Function GetMatrix() As m4d
        Dim varray() As Object
        Dim darray() As Double
        Dim i As Integer
        Dim mtx As New m4d

        Try
            ' Uses the vm field, so it needs a public method to have set vm first.
            varray = vm.ThreeDCursor.Transfer()
            ReDim darray(varray.Length - 1)
            For i = 0 To varray.Length - 1
                darray(i) = varray(i)
            Next i
            mtx = New m4d(darray)

        Catch ex As Exception

        End Try

        Return mtx
    End Function

    ''' <summary>
    ''' Reads a vertex object's coordinates through by-reference Object parameters filled by the
    ''' automation call, then builds a p3d. Used for mesh, polyline and subdivision-surface
    ''' vertices.
    ''' </summary>
    Private Function GetPosition(ByVal obj As Object) As p3d
        Dim x As Object = Nothing
        Dim y As Object = Nothing
        Dim z As Object = Nothing

        obj.GetPosition(x, y, z)
        Return New p3d(x, y, z)
    End Function

    Private Sub SetPosition(ByVal obj As Object, ByVal p As p3d)
        obj.SetPosition(p.x, p.y, p.z)
    End Sub

    ''' <summary>
    ''' Unindexed form used for point figures, which have a single position.
    ''' </summary>
    Private Function GetVertex(ByVal obj As Object) As p3d
        Dim x As Object = Nothing
        Dim y As Object = Nothing
        Dim z As Object = Nothing

        obj.GetVertex(x, y, z)
        Return New p3d(x, y, z)
    End Function

    Private Sub SetVertex(ByVal obj As Object, ByVal p As p3d)
        obj.SetVertex(p.x, p.y, p.z)
    End Sub

    ''' <summary>
    ''' Indexed form used by the array overload for lines and triangles.
    ''' </summary>
    Private Function GetVertex(ByVal obj As Object, ByVal pos As Integer) As p3d
        Dim x As Object = Nothing
        Dim y As Object = Nothing
        Dim z As Object = Nothing

        obj.GetVertex(pos, x, y, z)
        Return New p3d(x, y, z)
    End Function

    Private Sub SetVertex(ByVal obj As Object, ByVal pos As Integer, ByVal p As p3d)
        obj.SetVertex(pos, p.x, p.y, p.z)
    End Sub


    ''' <summary>
    ''' The length of dest decides how many vertices are read: 2 for a line and 3 for a triangle.
    ''' The indices always start at 0.
    ''' </summary>
    Private Sub GetVertex(ByVal obj As Object, ByVal dest() As p3d)
        Dim len As Integer = dest.Length
        Dim i As Integer
        For i = 0 To len - 1
            dest(i) = GetVertex(obj, i)
        Next
    End Sub

    ''' <summary>
    ''' Writes source back by index in the same order the array GetVertex read it, so position i
    ''' returns to vertex i.
    ''' </summary>
    Private Sub SetVertex(ByVal obj As Object, ByVal source() As p3d)
        Dim len As Integer = source.Length
        Dim i As Integer
        For i = 0 To len - 1
            SetVertex(obj, i, source(i))
        Next
    End Sub
End Class
