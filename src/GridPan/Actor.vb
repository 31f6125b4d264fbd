''' <summary>
''' Reads and writes the grid settings of a running design application's drawing plane through
''' late-bound COM automation. Both public methods call Pre to attach and fetch the drawing plane,
''' do their work, then call Post in Finally to drop the references. Exceptions are swallowed
''' silently.
''' </summary>
Public Class Actor
    Private sys
    Private vm
    Private plane
    Sub New()

    End Sub
    Function GetGrid() As Mem
        Dim Grid As Mem = Nothing
        Try
            Pre()
            Grid = New Mem

            Grid.GridSize = plane.GridSize
            Grid.GridCount = plane.GridCount
            ' Filled by reference by GetPosition: a position followed by two direction vectors.
            Dim x1 = Nothing, y1 = Nothing, z1 = Nothing, x2 = Nothing, y2 = Nothing, z2 = Nothing, x3 = Nothing, y3 = Nothing, z3 = Nothing
            plane.GetPosition(x1, y1, z1, x2, y2, z2, x3, y3, z3)
            Grid.Pos = New ExprLn.p3d(x1, y1, z1)
            Grid.Dir1 = New ExprLn.p3d(x2, y2, z2)
            Grid.Dir2 = New ExprLn.p3d(x3, y3, z3)
        Catch ex As Exception
        Finally
            Post()
        End Try
        ' Nothing if Pre failed; if a later step threw, the fields may be only partly set.
        Return Grid
    End Function
    Sub SetGrid(ByVal Grid As Mem)
        Try
            Pre()
            plane.GridSize = Grid.GridSize
            plane.GridCount = Grid.GridCount
            plane.SetPosition(Grid.Pos.x, Grid.Pos.y, Grid.Pos.z, Grid.Dir1.x, Grid.Dir1.y, Grid.Dir1.z, Grid.Dir2.x, Grid.Dir2.y, Grid.Dir2.z)
            ' Redraw makes the changed grid show in the view.
            vm.Redraw()
        Catch ex As Exception
        Finally
            Post()
        End Try
    End Sub
    Private Sub Pre()
        ' GetObject with no path attaches to an already running instance rather than starting one.
        sys = GetObject(, "StoneyDesigner.System")
        If sys Is Nothing Then Throw New Exception("StoneyDesignerに繋がりません。")
        vm = sys.ViewManager
        plane = vm.DrawingPlane
    End Sub
    Private Sub Post()
        plane = Nothing
        vm = Nothing
        sys = Nothing
        ' Forcing a collection after clearing the fields lets the COM objects be released now
        ' rather than at some later collection.
        GC.Collect()
    End Sub
End Class
