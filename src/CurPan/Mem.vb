' Groups three p3d values: Width, Center and Angle.
Imports ExprLn

Public Class Mem
    Public Width As p3d
    Public Center As New p3d
    Public Angle As New p3d
    Public Sub New()
        ' Width starts with 20.0 for all three arguments.
        Width = New p3d(20.0, 20.0, 20.0)
    End Sub

End Class
