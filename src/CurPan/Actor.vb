' Reads and writes a running COM application's 3D cursor (center, width, angle) through late
' binding; each public method attaches with Pre and detaches with Post in Finally, so no reference
' is kept between calls.
Imports ExprLn

Public Class Actor
#Region "未起動時でもビルドが通るよう、[Late Binding]を使用する"
	Dim sys, vm, cur As Object
	
	Public Sub New()
	End Sub
	
	Public Function Get3DCursor() As Mem
		Dim Cursor As Mem = Nothing
		' Errors are swallowed: the result is Nothing if attaching fails, or partly filled if a
		' later read fails.
		Try
			Pre()
			Cursor = New Mem
			Dim x As Object = Nothing
			Dim y As Object = Nothing
			Dim z As Object = Nothing
			cur.GetCenter(x, y, z)
			Cursor.Center = New p3d(x, y, z)
			x = Nothing
			y = Nothing
			z = Nothing
			cur.GetWidth(x, y, z)
			Cursor.Width = New p3d(x, y, z)
			x = Nothing
			y = Nothing
			z = Nothing
			cur.GetAngle(x, y, z)
			Cursor.Angle = New p3d(x, y, z)
		Catch ex As System.Exception
		Finally
			Post()
		End Try
		Return Cursor
	End Function
	
	Public Sub Set3DCursor(Cursor As Mem, posflag As Boolean, sizeflag As Boolean, angleflag As Boolean)
		Try
			Pre()
			If posflag Then cur.SetCenter(Cursor.Center.x, Cursor.Center.y, Cursor.Center.z)
			If sizeflag Then cur.SetWidth(Cursor.Width.x, Cursor.Width.y, Cursor.Width.z)
			If angleflag Then cur.SetAngle(Cursor.Angle.x, Cursor.Angle.y, Cursor.Angle.z)
			vm.Redraw()
		Catch ex As System.Exception
		Finally
			Post()
		End Try
	End Sub
	
	Private Sub Pre()
		sys = GetObject(, "StoneyDesigner.System")
		If sys Is Nothing Then Throw New Exception("StoneyDesignerに繋がりません。")
		vm = sys.ViewManager
		cur = vm.ThreeDCursor
	End Sub
	
	Private Sub Post()
		cur = Nothing
		vm = Nothing
		sys = Nothing
		' Forces a collection so the released COM wrappers are freed promptly.
		GC.Collect()
	End Sub
#End Region


	
End Class
