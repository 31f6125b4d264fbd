' This form stores a top point as three editable coordinates, starts an interactive pick in a
' running StoneyDesigner instance, and lofts toward that point. Leaving a text box writes its
' value straight into toppoint. The two loft buttons pass toppoint, the rank spinner, a reverse
' flag and the quad option to Loft0.LoftIt. pick_vm holds the view manager after the pick begins
' and is cleared when the form closes.
Imports System.Diagnostics.Process

Public Class Main
    Public toppoint As p3d
    Public pick_vm

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        toppoint = New p3d(0, 0, 0)
        TextBoxX.Text = toppoint.x.ToString
        TextBoxY.Text = toppoint.y.ToString
        TextBoxZ.Text = toppoint.z.ToString
        ActiveControl = ButtonEnd
    End Sub

    Private Sub TextBoxX_Leave(sender As System.Object, e As System.EventArgs) Handles TextBoxX.Leave
        ' When parsing fails, TryParse also sets its output to 0, so the coordinate becomes zero
        ' and the box is rewritten to show it.
        If Not Double.TryParse(TextBoxX.Text, toppoint.x) Then TextBoxX.Text = toppoint.x.ToString
    End Sub
    Private Sub TextBoxY_Leave(sender As System.Object, e As System.EventArgs) Handles TextBoxY.Leave
        If Not Double.TryParse(TextBoxY.Text, toppoint.y) Then TextBoxY.Text = toppoint.y.ToString
    End Sub
    Private Sub TextBoxZ_Leave(sender As System.Object, e As System.EventArgs) Handles TextBoxZ.Leave
        If Not Double.TryParse(TextBoxZ.Text, toppoint.z) Then TextBoxZ.Text = toppoint.z.ToString
    End Sub

    Private Sub ButtonPick_Click(sender As System.Object, e As System.EventArgs) Handles ButtonPick.Click
        Dim myhc As MyHandler
        'Stoneyインスタンス取得用
        Dim StoneyDesigner As Object
        Try
            ButtonPick.Enabled = False
            ' With the path omitted, GetObject attaches to an already running instance. If none is
            ' running it throws, and the handler below re-enables the button.
            StoneyDesigner = GetObject(, "StoneyDesigner.System")
            pick_vm = StoneyDesigner.ViewManager
            myhc = New MyHandler(Me)
            ' On success the button stays disabled while the interaction runs.
            pick_vm.BeginInteraction(myhc)
        Catch ex As Exception
            ButtonPick.Enabled = True
            pick_vm = Nothing
            StoneyDesigner = Nothing
            ' Dropping the references and then collecting lets the runtime release its COM
            ' wrappers.
            GC.Collect()
            Exit Sub
        End Try
        StoneyDesigner = Nothing
        GC.Collect()     '説明にはないが、最後にCollectしておくことを提案する
    End Sub

    Private Sub ButtonNormal_Click(sender As System.Object, e As System.EventArgs) Handles ButtonNormal.Click
        Dim loft As New Loft0
        ' The third argument selects the direction. It is False here and True in the reverse
        ' handler.
        loft.LoftIt(toppoint, NumericUpRank.Value, False, RadioButtonQuad.Checked)
    End Sub
    Private Sub ButtonReverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonReverse.Click
        Dim loft As New Loft0
        loft.LoftIt(toppoint, NumericUpRank.Value, True, RadioButtonQuad.Checked)
    End Sub
    Private Sub ButtonEnd_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEnd.Click
        Application.Exit()
    End Sub

    Private Sub Main_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        pick_vm = Nothing
        GC.Collect()
    End Sub

End Class
