' Copies or moves the figures selected in a running 3D design application, reached through COM,
' re-expressing them from one coordinate frame to another. Each public entry point attaches to the
' application and calls Prepare, which builds one transform matrix and a flag kept in fields. It
' then walks the selection from SelList and applies Trans to each copy or original inside one undo
' command. A frame is either the world, the application's 3D cursor (read by PickCursor) or a
' matrix supplied by the caller. The application, model, view and cursor fields are filled on
' entry and cleared in Finally, so the private helpers work only during a public call.
Imports System
Imports System.Collections.Generic
Imports ExprLn

Public Class Actor
    Enum CoMode
        World
        Cursor
        Mem
    End Enum
    Enum SelMode
        OldOff
        NewOff
        OldHide
    End Enum

    ''' <summary>
    ''' Numeric figure type codes as reported by a figure's Type property. SelList accepts only the
    ''' codes it lists, and Type_JOINT_FIGURE is not among them, so selected joint figures are
    ''' neither copied nor moved.
    ''' </summary>
    Const Type_POINT As Integer = 0
    Const Type_LINE_SEGMENT As Integer = 1
    Const Type_TRIANGLE As Integer = 2
    Const Type_TRIANGLE_MESH As Integer = 3
    Const Type_POLYLINE As Integer = 4
    Const Type_ARC As Integer = 21
    Const Type_TEXT As Integer = 22
    Const Type_SUBDIVISION_SURFACE As Integer = 15
    Const Type_NURBS_CURVE As Integer = 12
    Const Type_NURBS_SURFACE As Integer = 13
    Const Type_META_BALL As Integer = 6
    Const Type_META_ELLIPSOID As Integer = 7
    Const Type_META_LINE As Integer = 8
    Const Type_META_BOX As Integer = 10
    Const Type_META_TORUS As Integer = 11
    Const Type_META_PYRAMID As Integer = 18
    Const Type_META_CONE As Integer = 19
    Const Type_META_CYLINDER As Integer = 14
    Const Type_META_CURVE As Integer = 23
    Const Type_META_TMESH As Integer = 24
    Const Type_HEIGHT_FIELD As Integer = 16
    Const Type_PART_FIGURE As Integer = 20
    Const Type_CAMERA_PATH As Integer = 9
    Const Type_JOINT_FIGURE As Integer = 17
    Const Type_LIGHT As Integer = 5

    '  Stoneyのコアモジュールを得る
    Dim sys
    Dim model
    Dim vm
    Dim cur

    Dim selstyle As SelMode
    Dim ToGroup As Boolean

    ''' <summary>
    ''' Tranmat holds the transform in the application's variant array form, built by SetMat.
    ''' Tranflag tells Trans whether to apply it, and it stays False when the input and output
    ''' frames are the same.
    ''' </summary>
    Dim Tranmat As Object()
    Dim Tranflag As Boolean = False

    ''' <summary>
    ''' The selection style and group option go into fields because CopySingle reads them for each
    ''' figure. Any failure is rethrown as a new Exception that keeps only the message.
    ''' </summary>
    Public Sub ExecCopyMulti(ByVal selmode As SelMode, ByVal ToGroup As Boolean, _
                             ByVal InMode As CoMode, ByVal OutMode As CoMode, _
                             ByVal InMat As m4d, ByVal OutMat As m4d)
        selstyle = selmode
        Me.ToGroup = ToGroup

        Try
            '  Stoneyのコアモジュールを得る
            sys = GetObject(, "StoneyDesigner.System")
            ' When no application object is obtained, the call returns without copying, and the
            ' Finally block still clears the fields.
            If sys Is Nothing Then Return
            model = sys.Model
            vm = sys.ViewManager

            Prepare(InMode, OutMode, InMat, OutMat)
            '  コピー実行
            model.BeginUndoCommand("コピーパネル：コピー")
            CopyAll()
            model.EndUndoCommand()
            vm.Redraw()
        Catch ex As Exception
            Throw (New Exception(ex.Message))
        Finally
            sys = Nothing
            model = Nothing
            vm = Nothing
            cur = Nothing
            GC.Collect()
        End Try
    End Sub
    Private Sub CopyAll()
        Dim figs As List(Of Object)
        Dim fig
        figs = SelList()
        For Each fig In figs
            CopySingle(fig)
        Next
    End Sub
    ''' <summary>
    ''' The copy is transformed before it is added to the model, and the original stays where it
    ''' was. The Select Case decides whether the original or the copy loses its selection, or
    ''' whether the original is hidden.
    ''' </summary>
    Private Sub CopySingle(ByVal obj As Object)
        Dim newobj
        Dim g

        newobj = obj.GetCopy()
        Trans(newobj)
        model.Add(newobj)
        Select Case selstyle
            Case SelMode.OldOff
                obj.Select = False
            Case SelMode.NewOff
                newobj.Select = False
            Case SelMode.OldHide
                obj.Visible = False
        End Select

        '  Groupへの登録
        If ToGroup Then
            ' The copy joins a group only when ToGroup is set and the original already belongs to
            ' a group.
            g = obj.Group
            If g IsNot Nothing Then g.addFigure(newobj)
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected figures in place, using the same frame logic as copying. Each figure is
    ''' backed up before it is transformed, so the single undo command can restore every figure.
    ''' </summary>
    Public Sub MoveMulti(ByVal InMode As CoMode, ByVal OutMode As CoMode, _
                         ByVal InMat As m4d, ByVal OutMat As m4d)
        Try
            '  Stoneyのコアモジュールを得る
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then Return
            model = sys.Model
            vm = sys.ViewManager

            Prepare(InMode, OutMode, InMat, OutMat)
            model.BeginUndoCommand("コピーパネル：移動")
            MoveAll()
            model.EndUndoCommand()
            vm.Redraw()
        Catch ex As Exception
            Throw (New Exception(ex.Message))
        Finally
            sys = Nothing
            model = Nothing
            vm = Nothing
            cur = Nothing
            GC.Collect()
        End Try
    End Sub
    Private Sub MoveAll()
        Dim figs As List(Of Object)
        Dim fig
        figs = SelList()
        For Each fig In figs
            fig.BackupForUndoCommand()
            Trans(fig)
        Next
    End Sub

    ''' <summary>
    ''' Returns the 3D cursor pose as an m4d, or a default-constructed m4d when no application
    ''' object is obtained.
    ''' </summary>
    Public Function GetCursor() As m4d
        Try
            '  Stoneyのコアモジュールを得る
            sys = GetObject(, "StoneyDesigner.System")
            If sys Is Nothing Then Return New m4d
            model = sys.Model
            vm = sys.ViewManager

            Return DirectCast(PickCursor(), m4d)
        Catch ex As Exception
            Throw (New Exception(ex.Message))
        Finally
            sys = Nothing
            model = Nothing
            vm = Nothing
            cur = Nothing
            GC.Collect()
        End Try
    End Function

    ''' <summary>
    ''' The transform is Out times the inverse of In, where World counts as the identity. For
    ''' example, World to Cursor is just the cursor matrix, Cursor to World is its inverse, and Mem
    ''' to Mem is OutMat * InMat.Invert(). When both frames are the same, no transform is applied.
    ''' </summary>
    Private Sub Prepare(ByVal InMode As CoMode, ByVal OutMode As CoMode, _
                        ByVal InMat As m4d, ByVal OutMat As m4d)
        Dim curmat As New m4d()
        ' The cursor is read only when one side needs it, since PickCursor depends on vm being
        ' set.
        If InMode = CoMode.Cursor Or OutMode = CoMode.Cursor Then
            curmat = DirectCast(PickCursor(), m4d)
        End If

        Select Case InMode
            Case CoMode.World
                Select Case OutMode
                    Case CoMode.World
                        Tranflag = False
                        Return
                    Case CoMode.Cursor
                        SetMat(curmat)
                        Tranflag = True
                        Return
                    Case CoMode.Mem
                        SetMat(OutMat)
                        Tranflag = True
                        Return
                End Select
            Case CoMode.Cursor
                Select Case OutMode
                    Case CoMode.World
                        SetMat(curmat.Invert())
                        Tranflag = True
                        Return
                    Case CoMode.Cursor
                        Tranflag = False
                        Return
                    Case CoMode.Mem
                        SetMat(OutMat * curmat.Invert())
                        Tranflag = True
                        Return
                End Select
            Case CoMode.Mem
                Select Case OutMode
                    Case CoMode.World
                        SetMat(InMat.Invert())
                        Tranflag = True
                        Return
                    Case CoMode.Cursor
                        SetMat(curmat * InMat.Invert())
                        Tranflag = True
                        Return
                    Case CoMode.Mem
                        SetMat(OutMat * InMat.Invert())
                        Tranflag = True
                        Return
                End Select
        End Select

        ' Reached only for a mode value outside the enum; in that case no transform is applied.
        Tranflag = False
    End Sub
    Private Sub SetMat(ByVal mat As m4d)
        ' SetMat uses sys for the conversion, so it can only run inside a public call.
        Tranmat = sys.ArrayToVariantArray(mat.ToArrayHM())
    End Sub
    Private Sub Trans(ByVal obj As Object)
        If Tranflag Then obj.Transfer(Tranmat)
    End Sub

    ''' <summary>
    ''' Copies the first twelve elements of the cursor's Transfer array into doubles for the m4d
    ''' constructor. The result is typed Object, which is why callers use DirectCast.
    ''' </summary>
    Private Function PickCursor()
        Dim arrmat(11) As Double
        cur = vm.ThreeDCursor()
        Dim mat As Object() = cur.Transfer()
        For i As Integer = 0 To 11
            arrmat(i) = mat(i)
        Next
        Return New m4d(arrmat)
    End Function

    ''' <summary>
    ''' Scans the figures by index and collects the selected ones whose type is accepted, in model
    ''' order. The list is complete before any copying starts, so figures that CopySingle adds to
    ''' the model are not visited again.
    ''' </summary>
    Private Function SelList() As List(Of Object)
        Dim n
        Dim i As Integer
        Dim fig
        Dim selectflag As Boolean
        Dim type

        n = model.FigureCount
        Dim figs As New List(Of Object)()

        For i = 0 To n - 1
            fig = model.Figures(i)
            selectflag = fig.Select
            '  選択されているか判定
            If selectflag Then
                '  種類によりデータ作成
                type = fig.Type
                Select Case type
                    Case Type_POINT, Type_LINE_SEGMENT, Type_TRIANGLE, Type_TRIANGLE_MESH, _
                         Type_POLYLINE, Type_ARC, Type_TEXT, Type_SUBDIVISION_SURFACE, _
                         Type_NURBS_CURVE, Type_NURBS_SURFACE, Type_META_BALL, _
                         Type_META_ELLIPSOID, Type_META_LINE, Type_META_BOX, Type_META_TORUS, _
                         Type_META_PYRAMID, Type_META_CONE, Type_META_CYLINDER, _
                         Type_META_CURVE, Type_META_TMESH, Type_HEIGHT_FIELD, Type_PART_FIGURE, _
                         Type_CAMERA_PATH, Type_LIGHT
                        figs.Add(fig)
                End Select
            End If
        Next

        Return figs
    End Function
End Class
