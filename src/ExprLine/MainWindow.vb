' Turns three expressions in a parameter into a polyline. On load, Vars is handed to
' Expr.varArrays and eight one-letter names are tied to slots 0 to 7. On execute, the x, y and z
' expressions are parsed, constants a to f and the range are read into Vars, and points are built
' by Expr.MakeLine. Expr.ModLine then reshapes those points for the chosen coordinate mode before
' an Actor receives them. Load and save move every setting, plus the Comment text, between the
' controls and a Param object.
Option Explicit On
Imports System.Math
Imports ExprLn

Public Class MainWindow

    ''' <summary>
    ''' Each index is the one given to varEntry at load, so the x, y and z expressions read their
    ''' values from here. Slots 2 to 7 are filled from text boxes on each run; slots 0 and 1 are
    ''' never written by this form.
    ''' </summary>
    Dim Vars(7) As Double '変数の名前テーブル t,i,a,b,c,d,e,f ABCDEF なし
    Dim RandSeed As Integer
    ''' <summary>
    ''' Free text with no control of its own on the main form. It is edited only through HintWin and
    ''' travels with the saved and loaded parameter set.
    ''' </summary>
    Dim Comment As String = ""

    Private Sub MainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The array goes to Expr before any names are registered, so that each varEntry index
        ' below refers to a slot in it.
        Call Expr.varArrays(Vars)
        Call Expr.varEntry("t", 0)
        Call Expr.varEntry("i", 1)
        Call Expr.varEntry("a", 2)
        Call Expr.varEntry("b", 3)
        Call Expr.varEntry("c", 4)
        Call Expr.varEntry("d", 5)
        Call Expr.varEntry("e", 6)
        Call Expr.varEntry("f", 7)

        TextBox_x.Text = "t"
        TextBox_y.Text = "0.0"
        TextBox_z.Text = "0.0"
        TextBox_a.Text = "0.0"
        TextBox_b.Text = "0.0"
        TextBox_c.Text = "0.0"
        TextBox_d.Text = "0.0"
        TextBox_e.Text = "0.0"
        TextBox_f.Text = "0.0"
        TextBoxStart.Text = "0.0"
        TextBoxEnd.Text = "1.0"
        ' DropDownList stops typed entries, so SelectedIndex is always one of the listed modes.
        ' Setting it to 0 fires SelectedIndexChanged, which sets the starting x=, y=, z= labels.
        ComboBoxCoMode.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxCoMode.SelectedIndex = 0
        TextBoxModConst.Text = "1.0"
        NumericUpDownRS.Value = 1.0

        Me.ActiveControl = ButtonExec
    End Sub

    Private Sub ButtonExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExec.Click
        Dim objActor As Actor, isClose As Boolean, modConst As Double, isNoEnd As Boolean
        Dim points() As p3d, sectionCount As Integer
        Dim bFlag3DCSR As Boolean
        ' The Decimal value from the control is converted to Integer here and later passed to
        ' MakeLine.
        RandSeed = NumericUpDownRS.Value

        ' All three expressions are checked before any value is read, and the first invalid one
        ' stops the run with its error text.
        Dim expx As New Expr(TextBox_x.Text)
        If expx.valid = False Then
            MessageBox.Show("式 x:" & expx.errmsg)
            Exit Sub
        End If
        Dim expy As New Expr(TextBox_y.Text)
        If expy.valid = False Then
            MessageBox.Show("式 y:" & expy.errmsg)
            Exit Sub
        End If
        Dim expz As New Expr(TextBox_z.Text)
        If expz.valid = False Then
            MessageBox.Show("式 z:" & expz.errmsg)
            Exit Sub
        End If

        ' When TryParse fails it writes 0 to the target, so an unreadable constant becomes 0.0
        ' rather than keeping its last value. The start and end values below follow the same rule.
        Double.TryParse(TextBox_a.Text, Vars(2))
        Double.TryParse(TextBox_b.Text, Vars(3))
        Double.TryParse(TextBox_c.Text, Vars(4))
        Double.TryParse(TextBox_d.Text, Vars(5))
        Double.TryParse(TextBox_e.Text, Vars(6))
        Double.TryParse(TextBox_f.Text, Vars(7))

        Dim sttVal As Double, endVal As Double
        Double.TryParse(TextBoxStart.Text, sttVal)
        Double.TryParse(TextBoxEnd.Text, endVal)

        sectionCount = NumericUpDownCount.Value '分割数
        isClose = CheckBoxClose.Checked
        isNoEnd = CheckBoxDec.Checked

        bFlag3DCSR = CheckBoxU3D.Checked '３Ｄカーソルの使用

        ' When the end-exclusion box is checked, the division count must be at least 2. For
        ' example, a count of 1 with the box checked is rejected before any points are generated.
        If isNoEnd = True And sectionCount < 2 Then
            MessageBox.Show("分割数を2以上にしてください。")
            Exit Sub
        End If

        '定数の読み込み
        If Double.TryParse(TextBoxModConst.Text, modConst) = False Then modConst = 1

        ' The constant is stored on Expr rather than passed as an argument. If the text is not a
        ' number it falls back to 1.
        Expr.ModConst = modConst
        Try
            points = Expr.MakeLine(expx, expy, expz, sttVal, endVal, sectionCount, isNoEnd, RandSeed)
            ' SelectedIndex selects the coordinate conversion, so the combo box order must match
            ' the mode numbers ModLine expects. Errors from either call show a message and stop
            ' before any Actor is created.
            Call Expr.ModLine(points, ComboBoxCoMode.SelectedIndex)

        Catch ex As Exception
            MessageBox.Show("座標生成：" & ex.Message)
            Exit Sub
        End Try

        Try
            objActor = New Actor
            objActor.Execute(points, isClose, bFlag3DCSR)

        Catch ex As Exception
            MessageBox.Show("ポリライン生成：" & ex.Message)

        Finally
            ' Runs whether or not Execute threw. The Actor reference is dropped and a collection
            ' is forced after every run.
            objActor = Nothing
            GC.Collect()
        End Try


    End Sub


    Private Sub ComboBoxCoMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCoMode.SelectedIndexChanged
        ' Only the labels change here; the expression texts are kept, so switching mode
        ' reinterprets the same formulas. Modes 4 and 5 share labels, and so do 7 to 10 and 11 to
        ' 27.
        Select Case ComboBoxCoMode.SelectedIndex
            Case 0 '直交座標
                Label_x.Text = "x="
                Label_y.Text = "y="
                Label_z.Text = "z="
            Case 1 '円筒座標
                Label_x.Text = "r="
                Label_y.Text = "θ="
                Label_z.Text = "z="
            Case 2 '球座標
                Label_x.Text = "r="
                Label_y.Text = "θ="
                Label_z.Text = "ψ="
            Case 3 '回転座標
                Label_x.Text = "U="
                Label_y.Text = "V="
                Label_z.Text = "θ="
            Case 4
                Label_x.Text = "ξ="
                Label_y.Text = "η="
                Label_z.Text = "z="
            Case 5 '楕円柱座標
                Label_x.Text = "ξ="
                Label_y.Text = "η="
                Label_z.Text = "z="
            Case 6 '回転放物面座標
                Label_x.Text = "ξ="
                Label_y.Text = "η="
                Label_z.Text = "ψ="
            Case 7 '扁長回転楕円面座標
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "ψ="
            Case 8 '扁平回転楕円面座標
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "ψ="
            Case 9 '双極座標
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "ψ="
            Case 10 '円環座標
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "ψ="
            Case 11 To 27
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "z="
        End Select
    End Sub

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        Application.Exit()
    End Sub

    Private Sub ButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click
        Try
            Dim objParam As New Param()
            ' A False result ends the handler with the form unchanged.
            If objParam.Load(LoadDialog) = False Then Exit Sub

            ' Assigning the mode first updates the labels through SelectedIndexChanged.
            ComboBoxCoMode.SelectedIndex = objParam.CoMode

            TextBoxModConst.Text = objParam.ModConst

            TextBox_x.Text = objParam.ExprX
            TextBox_y.Text = objParam.ExprY
            TextBox_z.Text = objParam.ExprZ
            TextBox_a.Text = objParam.VarA
            TextBox_b.Text = objParam.VarB
            TextBox_c.Text = objParam.VarC
            TextBox_d.Text = objParam.VarD
            TextBox_e.Text = objParam.VarE
            TextBox_f.Text = objParam.VarF
            TextBoxStart.Text = objParam.SttVal
            TextBoxEnd.Text = objParam.EndVal
            ' The NumericUpDown controls throw if a loaded value is outside their range. Any field
            ' set before the failing line keeps its new value, and the Catch shows the message.
            NumericUpDownCount.Value = objParam.SectionCount

            CheckBoxClose.Checked = objParam.CloseFlag
            CheckBoxDec.Checked = objParam.NoEndFlag
            CheckBoxU3D.Checked = objParam.Use3DCursor
            NumericUpDownRS.Value = objParam.RandSeed
            Comment = objParam.Comment

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Try
            Dim objParam As New Param()
            objParam.CoMode = ComboBoxCoMode.SelectedIndex
            ' Numbers are saved as the raw text box contents, so text that does not parse is saved
            ' exactly as typed.
            objParam.ModConst = TextBoxModConst.Text
            objParam.ExprX = TextBox_x.Text
            objParam.ExprY = TextBox_y.Text
            objParam.ExprZ = TextBox_z.Text
            objParam.VarA = TextBox_a.Text
            objParam.VarB = TextBox_b.Text
            objParam.VarC = TextBox_c.Text
            objParam.VarD = TextBox_d.Text
            objParam.VarE = TextBox_e.Text
            objParam.VarF = TextBox_f.Text
            objParam.SttVal = TextBoxStart.Text
            objParam.EndVal = TextBoxEnd.Text
            objParam.SectionCount = NumericUpDownCount.Value
            objParam.CloseFlag = CheckBoxClose.Checked
            objParam.NoEndFlag = CheckBoxDec.Checked
            objParam.Use3DCursor = CheckBoxU3D.Checked
            objParam.RandSeed = NumericUpDownRS.Value
            objParam.Comment = Comment

            objParam.Save(SaveDialog)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ButtonUtil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUtil.Click
        Dim objWin As New UtilWin()
        objWin.points1 = Expr.GetPointArray(0)
        objWin.points2 = Expr.GetPointArray(1)
        objWin.ShowDialog()
        ' Both arrays are written back whatever the dialog returns, so a cancelled dialog still
        ' stores whatever points1 and points2 hold.
        Expr.SetPointArray(objWin.points1, 0)
        Expr.SetPointArray(objWin.points2, 1)

    End Sub

    Private Sub ButtonHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHint.Click
        Dim objWin As New HintWin()
        objWin.Comment = Comment
        ' Holding Shift while clicking sets roflag to False; otherwise it is True.
        If My.Computer.Keyboard.ShiftKeyDown = True Then
            objWin.roflag = False
        Else
            objWin.roflag = True
        End If

        ' Comment is replaced only when the dialog closes with OK.
        If objWin.ShowDialog() = Windows.Forms.DialogResult.OK Then Comment = objWin.Comment
    End Sub
End Class
