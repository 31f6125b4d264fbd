''' <summary>
''' Keeps ten saved cursor slots and moves states between them and a 3D cursor through a new Actor
''' on each click. A Mem button with Tag n stores the result of Get3DCursor in slot n. A Put button
''' with the same Tag passes slot n back to Set3DCursor, along with the position, size and angle
''' checkbox states. Errors from Actor appear in a message box.
''' </summary>
Public Class MainWindow
    Const BoxCount As Integer = 10
    Dim Cursors() As Mem

    Private Sub MainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Box配列作成
        ReDim Cursors(BoxCount - 1)
        For i As Integer = 0 To BoxCount - 1
            Cursors(i) = New Mem
        Next
        'フォーカスを移して前回押されたボタンに強制表示されるのを回避
        Me.ActiveControl = ButtonEnd
    End Sub

    Private Sub ButtonPut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPut0.Click, _
                ButtonPut1.Click, ButtonPut2.Click, ButtonPut3.Click, _
                ButtonPut4.Click, ButtonPut5.Click, ButtonPut6.Click, _
                ButtonPut7.Click, ButtonPut8.Click, ButtonPut9.Click
        ' Tag must hold a slot index; a Tag that cannot convert throws here, outside the Try.
        Dim Num As Integer = sender.Tag
        Dim A As Actor
        If Num >= 0 And Num < BoxCount Then
            Try
                A = New Actor
                A.Set3DCursor(Cursors(Num), CheckBoxPos.Checked, CheckBoxSize.Checked, CheckBoxAngle.Checked)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                A = Nothing
                GC.Collect()
            End Try
        End If
    End Sub

    Private Sub ButtonMem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMem0.Click, _
                ButtonMem1.Click, ButtonMem2.Click, ButtonMem3.Click, _
                ButtonMem4.Click, ButtonMem5.Click, ButtonMem6.Click, _
                ButtonMem7.Click, ButtonMem8.Click, ButtonMem9.Click
        Dim Num As Integer = sender.Tag
        Dim A As Actor
        If Num >= 0 And Num < BoxCount Then
            Try
                A = New Actor
                ' The slot is replaced with the returned object, not filled in place.
                Cursors(Num) = A.Get3DCursor()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                A = Nothing
                GC.Collect()
            End Try
        End If
    End Sub

    Private Sub ButtonEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnd.Click
        Application.Exit()
    End Sub
End Class
