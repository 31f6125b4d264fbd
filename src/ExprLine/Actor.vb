Imports ExprLn
Public Class Actor
    ''' <summary>
    ''' These are set at the start of each Execute run and cleared in its Finally block. makeLine
    ''' reads model, so it only works during a run.
    ''' </summary>
    Private sys, model, vm
    ''' <summary>
    ''' Adds one polyline through points, in order, as one undo step. Failures are not caught here:
    ''' they reach the caller, which shows them.
    ''' </summary>
    Public Sub Execute(points() As p3d, closeFlag As Boolean, use3DCursor As Boolean)
        Dim obj, crs, tr
        Try
            ' This attaches to the application instance that is already running. If none is
            ' running the call throws.
            sys = GetObject(, "StoneyDesigner.System")
            vm = sys.ViewManager
            model = sys.Model
            model.BeginUndoCommand("式ライン")
            obj = makeLine(points, closeFlag)
            If use3DCursor Then
                crs = vm.ThreeDCursor
                tr = crs.Transfer
                If tr IsNot Nothing Then
                    obj.Transfer(tr)
                End If
            End If
            model.EndUndoCommand()
            vm.Redraw()
        Finally
            ' Drops every reference to the application's objects and forces a collection, so their
            ' wrappers are released even after a failure.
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
    ''' An open line of n points has n - 1 segments. A closed line has n, and the last one joins
    ''' back to the first point. For example, 4 points give 3 segments, or 4 when closed.
    ''' </summary>
    Private Function makeLine(plist() As p3d, CloseFlag As Boolean)
        Dim pcnt As Integer = plist.Length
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
            ' Only true for the closing segment, which ends at the first point.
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
End Class
