''' <summary>
''' The caller fills the public fields before showing the dialog and reads Comment back when it
''' returns OK. Cancel leaves Comment as it was.
''' </summary>
Public Class HintWin
    Public Comment As String
    Public roflag As Boolean
    Private Sub HintWin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBoxComment.Text = Comment
        TextBoxComment.ReadOnly = roflag
        Me.ActiveControl = ButtonOK
    End Sub
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Lines go back joined with CRLF, the form the callers' parameter files split them by.
        Comment = String.Join(vbCrLf, TextBoxComment.Lines)
    End Sub
End Class
