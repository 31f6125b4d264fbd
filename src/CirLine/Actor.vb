''' <summary>
''' Works on the selected polylines of a running application reached through COM. Each public Exec
''' method attaches to the application object and collects the selected polylines into the shared
''' lines list. It then applies one edit per line inside a single undo command and redraws the view.
''' ExecDotStart and ExecDotEnd add a point figure at the first or last loop vertex, and ExecForward
''' rotates which vertex comes first. The fields sys, model, vm and lines are set per call and
''' cleared in Finally, so getPolyLines must run only after model is assigned.
''' </summary>
Public Class Actor

	Const Type_Polyline As Integer = 4
	Dim sys, model, vm As Object
	Dim lines As List(Of Object)

	Public Sub Initialize()
	End Sub

#Region "頂点移動後処理"
	''' <summary>
	''' ドット始点
	''' </summary>
	''' <remarks></remarks>
	Public Sub ExecDotStart()
		Try
			' GetObject with no path attaches to an instance that is already running and does not
			' start a new one.
			sys = GetObject(, "StoneyDesigner.System")
			If sys Is Nothing Then Exit Sub
			model = sys.Model

			getPolyLines()

			' The undo command and the redraw happen only when at least one selected polyline was
			' found.
			If lines.Count > 0 Then
				model.BeginUndoCommand("ポリライン始点")

				For Each line In lines
					DotStart(line)
				Next

				model.EndUndoCommand()

				vm = sys.ViewManager
				vm.Redraw()
			End If
		Catch ex As Exception

		Finally
			sys = Nothing
			model = Nothing
			vm = Nothing
			lines = Nothing
			GC.Collect()
		End Try
	End Sub

	''' <summary>
	''' ドット終点
	''' </summary>
	''' <remarks></remarks>
	Public Sub ExecDotEnd()
		Try
			sys = GetObject(, "StoneyDesigner.System")
			If sys Is Nothing Then Exit Sub
			model = sys.Model

			getPolyLines()

			If lines.Count > 0 Then
				model.BeginUndoCommand("ポリライン終点")

				For Each line In lines
					DotEnd(line)
				Next

				model.EndUndoCommand()

				vm = sys.ViewManager
				vm.Redraw()
			End If
		Catch ex As Exception

		Finally
			sys = Nothing
			model = Nothing
			vm = Nothing
			lines = Nothing
			GC.Collect()
		End Try
	End Sub

	''' <summary>
	''' 順送り・逆送り
	''' </summary>
	''' <remarks></remarks>
	Public Sub ExecForward(ByVal shft As Integer)
		Dim undo As String

		' Only the label depends on the sign, and a shift of zero is labelled as backward.
		If shft > 0 Then
			undo = "ポリライン順送り"
		Else
			undo = "ポリライン逆送り"
		End If

		Try
			sys = GetObject(, "StoneyDesigner.System")
			If sys Is Nothing Then Exit Sub
			model = sys.Model

			getPolyLines()

			If lines.Count > 0 Then
				model.BeginUndoCommand(undo)

				For Each line In lines
					line.BackupForUndoCommand()
					line.BeginChange()
					Forward(line, shft)
					line.EndChange()
				Next

				model.EndUndoCommand()

				vm = sys.ViewManager
				vm.Redraw()
			End If
		Catch ex As Exception

		Finally
			sys = Nothing
			model = Nothing
			vm = Nothing
			lines = Nothing
			GC.Collect()
		End Try
	End Sub

	''' <summary>
	''' Starts a new list each time, keeping figures in model order whose Type equals Type_Polyline
	''' and whose Select flag is true.
	''' </summary>
	Private Sub getPolyLines()
		lines = New List(Of Object)

		For i As Integer = 0 To model.FigureCount - 1
			Dim f = model.Figures(i)
			If f.Type <> Type_Polyline OrElse f.Select = False Then Continue For

			lines.Add(f)
		Next
	End Sub

	''' <summary>
	''' ドット始点
	''' </summary>
	''' <param name="line"></param>
	''' <remarks></remarks>
	Private Sub DotStart(ByVal line)
		Try
			Dim points() = Nothing
			Dim ends, closed
			line.GetLoopData(points, ends, closed)

			' The new point is a separate figure placed at the first vertex's coordinates, and the
			' polyline itself is left unchanged.
			If points.Count > 0 Then
				Dim ps = points(0)
				Dim sx, sy, sz
				ps.GetPosition(sx, sy, sz)

				Dim pt = model.CreatePoint
				pt.SetVertex(sx, sy, sz)

				model.Add(pt)
			End If

		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' ドット終点
	''' </summary>
	''' <param name="line"></param>
	''' <remarks></remarks>
	Private Sub DotEnd(ByVal line)
		Try
			Dim points() = Nothing
			Dim ends, closed
			line.GetLoopData(points, ends, closed)

			If points.Count > 0 Then
				Dim ps = points(points.Count - 1)
				Dim sx, sy, sz
				ps.GetPosition(sx, sy, sz)

				Dim pt = model.CreatePoint
				pt.SetVertex(sx, sy, sz)

				model.Add(pt)
			End If

		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' 順送り・逆送り
	''' </summary>
	''' <param name="line"></param>
	''' <param name="shft"></param>
	''' <remarks></remarks>
	Private Sub Forward(ByVal line As Object, ByVal shft As Integer)
		Try
			Dim vcount As Integer = line.VertexCount
			If vcount <= 0 Then Exit Sub

			' Turns any shift into a count from 1 to vcount. For example, with vcount 5, a shift
			' of 7 gives 2 and a shift of -2 gives 5 - 2 = 3.
			If shft > 0 Then
				shft = shft Mod vcount
			Else
				shft = -shft
				shft = shft Mod vcount
				shft = vcount - shft
			End If

			' All positions are read into a separate list before any SetPosition call, so each
			' source vertex is read before it can be overwritten.
			Dim ps = getPoints(line)
			shftPoints(line, ps.ToArray, shft)

		Catch ex As Exception
		End Try
	End Sub

#End Region

	Private Function getp3d(ByVal p As Object) As p3d
		Dim x = Nothing, y = Nothing, z = Nothing
		p.GetPosition(x, y, z)

		Return New p3d(x, y, z)
	End Function

	Private Sub setp3d(ByVal p As Object, ByVal point As p3d)
		p.SetPosition(point.x, point.y, point.z)
	End Sub

	Private Function getPoints(ByVal line As Object) As List(Of p3d)
		Dim points() = Nothing
		Dim ends, closed
		line.GetLoopData(points, ends, closed)

		getPoints = New List(Of p3d)

		Dim vrtx As Integer = points.Count
		For i As Integer = 0 To vrtx - 1
			getPoints.Add(getp3d(points(i)))
		Next
	End Function

	Private Sub shftPoints(ByVal line As Object, ByVal vx() As p3d, ByVal shft As Integer)
		Dim points() = Nothing
		Dim ends, closed
		line.GetLoopData(points, ends, closed)

		Dim vrtx As Integer = points.Count
		For i As Integer = 0 To vrtx - 1
			' Vertex i takes the position of old vertex (i + shft) Mod vrtx. With 5 vertices and
			' shft 2, vertex 0 gets old vertex 2 and vertex 4 gets old vertex 1.
			setp3d(points(i), vx((i + shft) Mod vrtx))
		Next
	End Sub

End Class

Friend Class p3d
	Public x, y, z
	Public Sub New(ByVal x, ByVal y, ByVal z)
		Me.x = x
		Me.y = y
		Me.z = z
	End Sub
End Class
