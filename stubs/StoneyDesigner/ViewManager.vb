' Stand-in for the external 3D modelling host, not the host itself: its view manager, with the
' 3D cursor, the drawing plane and the pick interaction. Nothing is drawn; Redraw writes the
' model file.
Option Strict Off
Imports System.Threading

Namespace HostStandIn

    Public Class ViewManager
        Private ReadOnly host As Host
        Private handler As Object
        Friend Cursor As New Cursor3D
        Friend Plane As New DrawingPlane

        Friend Sub New(host As Host)
            Me.host = host
        End Sub

        Public ReadOnly Property ThreeDCursor As Cursor3D
            Get
                Return Cursor
            End Get
        End Property

        Public ReadOnly Property DrawingPlane As DrawingPlane
            Get
                Return Plane
            End Get
        End Property

        Public Sub Redraw()
            host.Save()
        End Sub

        ''' <summary>
        ''' Calls handler.OnStart, then, from the host's own thread, hands each click found in the
        ''' model file to handler.OnMouseLButtonDown once, until EndInteraction.
        ''' </summary>
        Public Sub BeginInteraction(handler As Object)
            Me.handler = handler
            handler.OnStart(host)
            Dim t As New Thread(Sub() Deliver(handler)) With {.IsBackground = True}
            t.Start()
        End Sub

        Public Sub EndInteraction()
            Dim h = handler
            handler = Nothing
            If h IsNot Nothing Then h.OnEnd(host)
        End Sub

        Private Sub Deliver(h As Object)
            Do While handler Is h
                Dim click As Double() = Nothing
                Try
                    click = host.TakeClick()
                Catch ex As Exception
                    ' The file may be half written or missing for a moment: try again later.
                End Try
                If click Is Nothing Then
                    Thread.Sleep(200)
                Else
                    h.OnMouseLButtonDown(host, New View(Plane), click(0), click(1))
                End If
            Loop
        End Sub
    End Class

    ''' <summary>The 3D cursor: centre, width (size) and angles in degrees about x, y and z.</summary>
    Public Class Cursor3D
        Friend Center As Double() = {0, 0, 0}
        Friend Width As Double() = {20, 20, 20}
        Friend Angle As Double() = {0, 0, 0}

        Public Sub GetCenter(ByRef x As Object, ByRef y As Object, ByRef z As Object)
            x = Center(0) : y = Center(1) : z = Center(2)
        End Sub
        Public Sub SetCenter(x As Double, y As Double, z As Double)
            Center = {x, y, z}
        End Sub
        Public Sub GetWidth(ByRef x As Object, ByRef y As Object, ByRef z As Object)
            x = Width(0) : y = Width(1) : z = Width(2)
        End Sub
        Public Sub SetWidth(x As Double, y As Double, z As Double)
            Width = {x, y, z}
        End Sub
        Public Sub GetAngle(ByRef x As Object, ByRef y As Object, ByRef z As Object)
            x = Angle(0) : y = Angle(1) : z = Angle(2)
        End Sub
        Public Sub SetAngle(x As Double, y As Double, z As Double)
            Angle = {x, y, z}
        End Sub

        ''' <summary>
        ''' The cursor's frame as 12 values of a row-major 3x4 matrix: rotation about x, then y,
        ''' then z, then moved to the centre. The width is left out.
        ''' </summary>
        Public Function Transfer() As Object()
            Dim r = Angle.Select(Function(a) a * Math.PI / 180).ToArray()
            Dim cx = Math.Cos(r(0)), sx = Math.Sin(r(0))
            Dim cy = Math.Cos(r(1)), sy = Math.Sin(r(1))
            Dim cz = Math.Cos(r(2)), sz = Math.Sin(r(2))
            Return New Object() {
                cz * cy, cz * sy * sx - sz * cx, cz * sy * cx + sz * sx, Center(0),
                sz * cy, sz * sy * sx + cz * cx, sz * sy * cx - cz * sx, Center(1),
                -sy, cy * sx, cy * cx, Center(2)}
        End Function
    End Class

    ''' <summary>The drawing plane: grid size and count, origin and its two directions.</summary>
    Public Class DrawingPlane
        Public Property GridSize As Double = 10
        Public Property GridCount As Integer = 10
        Friend Position As Double() = {0, 0, 0, 1, 0, 0, 0, 1, 0}

        Public Sub GetPosition(ByRef ox As Object, ByRef oy As Object, ByRef oz As Object,
                               ByRef ux As Object, ByRef uy As Object, ByRef uz As Object,
                               ByRef vx As Object, ByRef vy As Object, ByRef vz As Object)
            Dim p = Position
            ox = p(0) : oy = p(1) : oz = p(2)
            ux = p(3) : uy = p(4) : uz = p(5)
            vx = p(6) : vy = p(7) : vz = p(8)
        End Sub

        Public Sub SetPosition(ox As Double, oy As Double, oz As Double,
                               ux As Double, uy As Double, uz As Double,
                               vx As Double, vy As Double, vz As Double)
            Position = {ox, oy, oz, ux, uy, uz, vx, vy, vz}
        End Sub
    End Class

    ''' <summary>The view a click is made in; a click's x and y are coordinates in the drawing plane.</summary>
    Public Class View
        Private ReadOnly plane As DrawingPlane

        Friend Sub New(plane As DrawingPlane)
            Me.plane = plane
        End Sub

        ''' <summary>Puts origin + x·first direction + y·second direction into p1, p2, p3; p4 to p8 stay as they are.</summary>
        Public Function Get3DPointByMouse(x As Object, y As Object, ByRef p1 As Object, ByRef p2 As Object, ByRef p3 As Object,
                                          ByRef p4 As Object, ByRef p5 As Object, ByRef p6 As Object, ByRef p7 As Object,
                                          ByRef p8 As Object) As Boolean
            Dim p = plane.Position
            p1 = p(0) + x * p(3) + y * p(6)
            p2 = p(1) + x * p(4) + y * p(7)
            p3 = p(2) + x * p(5) + y * p(8)
            Return True
        End Function
    End Class

End Namespace
