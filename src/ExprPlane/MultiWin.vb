''' <summary>
''' Edits the t parameter range on a form. The caller sets the four public fields before showing it,
''' Load copies them into the controls and puts focus on the execute button, and either the close or
''' the execute button copies the control values back into the fields.
''' </summary>
Public Class MultiWin
    Public T_SttStr As String
    Public T_EndStr As String
    Public T_SectionCount As Integer
    Public T_NoEndFlag As Boolean
    Private Sub MultiWin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox_T_Start.Text = T_SttStr
        TextBox_T_End.Text = T_EndStr
        NumericUpDown_T_Count.Value = T_SectionCount
        CheckBox_T_Dec.Checked = T_NoEndFlag
        Me.ActiveControl = ButtonExec
    End Sub
    Private Sub ButtonExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonClose.Click, ButtonExec.Click
        T_SttStr = TextBox_T_Start.Text
        T_EndStr = TextBox_T_End.Text
        T_SectionCount = NumericUpDown_T_Count.Value
        T_NoEndFlag = CheckBox_T_Dec.Checked
    End Sub
End Class
