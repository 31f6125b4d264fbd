' Acts as a COM-visible event sink whose public handlers are reached by dispatch ID from a host
' application that passes its own objects in. Only the left-button-down handler does work: it asks
' the view for the 3D point under the mouse and hands the coordinates to Setter on the form's
' thread through Invoke and the Tailer delegate. Setter closes the pick interaction, stores the
' point on the form, shows it and re-enables the pick button. Every other handler is empty.
Imports System.Runtime.InteropServices

<ComVisible(True)> _
    Public Class MyHandler

        Public Delegate Function Tailer(ByVal x As Object, ByVal y As Object, ByVal z As Object) As [Boolean]
        Public Delegate Sub delegateEnder()


        ''' <summary>
        ''' Form whose state and controls Setter updates. It is set once by the constructor.
        ''' </summary>
        Dim main As ZeroLoft.Main

    Sub New(ByVal wnd As Main)
            main = wnd
        End Sub


        Private Sub ExitApp()

        End Sub

       <ComVisible(True), DispId(1)> _
        Public Sub OnStart(ByVal sysObj As Object)
        End Sub

        Private Sub Ender()
            main.Close()

        End Sub


        <ComVisible(True), DispId(2)> _
        Public Sub OnEnd(ByVal sysObj As Object)
        End Sub


        ''' <summary>
        ''' Runs on the form's thread because it is reached through Invoke. EndInteraction is called
        ''' before pick_vm is cleared, since the reference is needed for that call. It always
        ''' returns True.
        ''' </summary>
        Private Function Setter(ByVal x As Object, ByVal y As Object, ByVal z As Object) As [Boolean]
            main.pick_vm.EndInteraction()

            main.pick_vm = Nothing
            GC.Collect()

            main.toppoint = New p3d(x, y, z)

            main.TextBoxX.Text = main.toppoint.x.ToString()
            main.TextBoxY.Text = main.toppoint.y.ToString()
            main.TextBoxZ.Text = main.toppoint.z.ToString()

            main.ButtonPick.Enabled = True
            Return True
        End Function

        ''' <summary>
        ''' Dispatch ID 3 is the left-button-down event.
        ''' </summary>
        <DispId(3), ComVisible(True)> _
        Public Sub OnMouseLButtonDown(ByVal sysObj As Object, ByVal viewObj As Object, ByVal xObj As Object, ByVal yObj As Object)
            Dim application As Object
            application = sysObj
            Dim vm As Object
            vm = application.ViewManager




            Dim view As Object
            view = viewObj


            Dim pX As Object = Nothing
            Dim pY As Object = Nothing
            Dim pZ As Object = Nothing
            Dim pXYRatio As Object = Nothing
            Dim pLine As Object = Nothing
            Dim pEntityInfo As Object = Nothing
            Dim pProxyPoint As Object = Nothing
            Dim pEntityInfos As Object = Nothing
            Try


                ' The call fills the ByRef outputs, but only pX, pY and pZ are used afterwards. On
                ' False the method returns at once and skips the cleanup at the end.
                If Not view.Get3DPointByMouse(xObj, yObj, pX, pY, pZ, pXYRatio, pLine, pEntityInfo, pProxyPoint, pEntityInfos) Then


                    Exit Sub

                End If
                ' Control.Invoke runs Setter synchronously on the thread that owns the form's
                ' controls. Any exception here or above is caught and discarded, so the form is
                ' left unchanged.
                main.Invoke(New Tailer(AddressOf Setter), New Object() {pX, pY, pZ})
            Catch ex As Exception


            End Try
            ' The host object references are dropped and a collection is forced so the released
            ' wrappers are gathered right away.
            application = Nothing
            vm = Nothing
            GC.Collect()
        End Sub

        ''' <summary>
        ''' The dispatch IDs on this and the other empty handlers are what the host's late-bound
        ''' calls use to find each event.
        ''' </summary>
        <DispId(4), ComVisible(True)> _
        Public Sub OnMouseRButtonDown(ByVal sysObj As Object, ByVal viewObj As Object, ByVal xObj As Object, ByVal yObj As Object)
        End Sub

        <ComVisible(True), DispId(5)> _
        Public Sub OnMouseMove(ByVal sysObj As Object, ByVal viewObj As Object, ByVal xObj As Object, ByVal yObj As Object)
        End Sub


        <ComVisible(True), DispId(6)> _
        Public Sub OnMouseLButtonUp(ByVal sysObj As Object, ByVal viewObj As Object, ByVal xObj As Object, ByVal yObj As Object)
        End Sub

        <DispId(7), ComVisible(True)> _
        Public Sub OnMouseRButtonUp(ByVal sysObj As Object, ByVal viewObj As Object, ByVal xObj As Object, ByVal yObj As Object)
        End Sub

        <DispId(8), ComVisible(True)> _
        Public Sub OnMouseLButtonDoubleClick(ByVal sysObj As Object, ByVal viewObj As Object, ByVal xObj As Object, ByVal yObj As Object)
        End Sub

        <ComVisible(True), DispId(9)> _
        Public Sub OnMouseRButtonDoubleClick(ByVal sysObj As Object, ByVal viewObj As Object, ByVal xObj As Object, ByVal yObj As Object)
        End Sub

        <ComVisible(True), DispId(10)> _
        Public Sub OnCaptureChanged(ByVal sysObj As Object, ByVal viewObj As Object)
        End Sub

        <ComVisible(True), DispId(11)> _
        Public Sub OnAnimationTimeChanged(ByVal sysObj As Object)
        End Sub

        <ComVisible(True), DispId(12)> _
        Public Sub OnBeforeUndo(ByVal sysObj As Object)
        End Sub

        <ComVisible(True), DispId(13)> _
        Public Sub OnAfterUndo(ByVal sysObj As Object)
        End Sub


        <ComVisible(True), DispId(14)> _
        Public Sub OnBeforeRedo(ByVal sysObj As Object)
        End Sub


        <ComVisible(True), DispId(15)> _
        Public Sub OnAfterRedo(ByVal sysObj As Object)
        End Sub

    End Class
