Imports ExprLn

Public Class Mem
    Public GridSize As Double
    Public GridCount As Integer
    Public Pos As New p3d
    Public Dir1 As p3d
    Public Dir2 As p3d
    Public Sub New()
        ' Every new plane is the x-y plane through the origin, 10 cells of size 10.
        GridSize = 10.0
        GridCount = 10
        Dir1 = New p3d(1.0, 0.0, 0.0)
        Dir2 = New p3d(0.0, 1.0, 0.0)
    End Sub

End Class
