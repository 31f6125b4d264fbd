''' <summary>
''' Main window that gathers surface-definition input (expressions for x, y and z, constants a to f,
''' u and v ranges, and options) and passes it to an Actor, which generates the result. Vars is
''' shared with ExprLn.Expr: Load registers it and binds each variable name to a slot, and doIt
''' fills the constant slots just before Execute. The T_ fields hold the t-range settings, which are
''' edited only through MultiWin. A single run uses a fixed t range instead. ButtonSave and
''' ButtonLoad move every setting, including the T_ fields and Comment, through a Param object.
''' </summary>
Public Class MainWindow

    ''' <summary>
    ''' Twelve slots, indices 0 to 11, one for each varEntry binding in Load. Slots 6 to 11 hold the
    ''' constants a to f written by doIt. Slots 0 to 5 (u, v, t, i, j, k) are not written here; the
    ''' whole array is handed to act.Execute.
    ''' </summary>
    Dim Vars(11) As Double
    ''' <summary>
    ''' The t range is kept as text and parsed only when a multi run starts, so an unparsable value
    ''' is stored and saved as typed.
    ''' </summary>
    Dim T_SttStr As String
    Dim T_EndStr As String
    Dim T_SttVal As Double
    Dim T_EndVal As Double
    Dim T_SectionCount As Integer
    Dim T_NoEndFlag As Boolean
    ''' <summary>
    ''' Free text edited in HintWin and carried through Param on save and load.
    ''' </summary>
    Dim Comment As String = ""

    Private Sub MainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' After Vars is handed to Expr, each varEntry maps a name to an index in it. Those indices
        ' must stay within 0 to 11 and must match the slots doIt fills, with a to f at 6 to 11.
        ExprLn.Expr.varArrays(Vars)
        ExprLn.Expr.varEntry("u", 0)
        ExprLn.Expr.varEntry("v", 1)
        ExprLn.Expr.varEntry("t", 2)
        ExprLn.Expr.varEntry("i", 3)
        ExprLn.Expr.varEntry("j", 4)
        ExprLn.Expr.varEntry("k", 5)
        ExprLn.Expr.varEntry("a", 6)
        ExprLn.Expr.varEntry("b", 7)
        ExprLn.Expr.varEntry("c", 8)
        ExprLn.Expr.varEntry("d", 9)
        ExprLn.Expr.varEntry("e", 10)
        ExprLn.Expr.varEntry("f", 11)

        TextBox_x.Text = "u" : TextBox_y.Text = "v" : TextBox_z.Text = "0.0"
        TextBox_a.Text = "0.0" : TextBox_b.Text = "0.0" : TextBox_c.Text = "0.0"
        TextBox_d.Text = "0.0" : TextBox_e.Text = "0.0" : TextBox_f.Text = "0.0"
        TextBox_U_Start.Text = "0.0" : TextBox_U_End.Text = "1.0"
        TextBox_V_Start.Text = "0.0" : TextBox_V_End.Text = "1.0"
        ComboBoxType.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxType.SelectedIndex = 0
        ComboBoxCoMode.DropDownStyle = ComboBoxStyle.DropDownList
        ' Setting SelectedIndex raises SelectedIndexChanged when the index actually changes, which
        ' gives the x, y and z labels their text for mode 0.
        ComboBoxCoMode.SelectedIndex = 0
        TextBoxModConst.Text = "1.0"
        NumericUpDownRS.Value = 1
        T_SttStr = "0.0"
        T_EndStr = "1.0"
        ' Default t settings used by MultiWin and by Save until a file is loaded or the dialog
        ' changes them.
        T_SectionCount = 4
        T_NoEndFlag = False
        Me.ActiveControl = ButtonExec
    End Sub

    Private Sub ButtonExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExec.Click
        doSingle()
    End Sub

    Private Sub ButtonMulti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMulti.Click
        Dim r As DialogResult
        ' The T_ values are copied back whatever the dialog result, so they take whatever
        ' MultiWin's fields hold after closing. Only a Yes result starts a run.
        With New MultiWin
            .T_SttStr = T_SttStr
            .T_EndStr = T_EndStr
            .T_SectionCount = T_SectionCount
            .T_NoEndFlag = T_NoEndFlag
            r = .ShowDialog()
            T_SttStr = .T_SttStr
            T_EndStr = .T_EndStr
            T_SectionCount = .T_SectionCount
            T_NoEndFlag = .T_NoEndFlag
            .Dispose()
        End With
        If r = System.Windows.Forms.DialogResult.Yes Then
            doMulti()
        End If
    End Sub

    Private Sub ComboBoxCoMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCoMode.SelectedIndexChanged
        ' Relabels the three expression boxes to fit the selected coordinate system. Indices 11 to
        ' 27 all use u, v and z. An index outside 0 to 27 leaves the labels as they were.
        Select Case ComboBoxCoMode.SelectedIndex
            Case 0  '直交座標
                Label_x.Text = "x=" : Label_y.Text = "y=" : Label_z.Text = "z="
            Case 1  '円筒座標r,θ,z
                Label_x.Text = "r=" : Label_y.Text = "θ=" : Label_z.Text = "z="
            Case 2  '球座標r,θ,ψ
                Label_x.Text = "r=" : Label_y.Text = "θ=" : Label_z.Text = "ψ="
            Case 3  '回転座標
                Label_x.Text = "U=" : Label_y.Text = "V=" : Label_z.Text = "θ="
            Case 4  '放物柱座標ξ,η,z
                Label_x.Text = "ξ=" : Label_y.Text = "η=" : Label_z.Text = "z="
            Case 5
                Label_x.Text = "ξ=" : Label_y.Text = "η=" : Label_z.Text = "z="
            Case 6
                Label_x.Text = "ξ=" : Label_y.Text = "η=" : Label_z.Text = "ψ="
            Case 7
                Label_x.Text = "u=" : Label_y.Text = "v=" : Label_z.Text = "ψ="
            Case 8, 9, 10
                Label_x.Text = "u=" : Label_y.Text = "v=" : Label_z.Text = "ψ="
            Case 11 To 27
                Label_x.Text = "u=" : Label_y.Text = "v=" : Label_z.Text = "z="
        End Select
    End Sub

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        Application.Exit()
    End Sub

    Private Sub ButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click
        Try
            Dim pm As New Param
            ' When Load returns False, no control or field is touched.
            If (pm.Load(LoadDialog) = False) Then Exit Sub
            ' This handler assigns fields one by one. A value outside a control's range throws
            ' partway through, so controls set before the failure keep their new values.
            ComboBoxCoMode.SelectedIndex = CInt(pm.CoMode)
            TextBoxModConst.Text = pm.ModConst
            TextBox_x.Text = pm.ExprX : TextBox_y.Text = pm.ExprY
            TextBox_z.Text = pm.ExprZ
            TextBox_a.Text = pm.VarA : TextBox_b.Text = pm.VarB
            TextBox_c.Text = pm.VarC : TextBox_d.Text = pm.VarD
            TextBox_e.Text = pm.VarE : TextBox_f.Text = pm.VarF
            TextBox_U_Start.Text = pm.U_SttVal
            TextBox_U_End.Text = pm.U_EndVal
            NumericUpDown_U_Count.Value = CDec(pm.U_SectionCount)
            CheckBox_U_Close.Checked = pm.U_CloseFlag
            CheckBox_U_Dec.Checked = pm.U_NoEndFlag
            TextBox_V_Start.Text = pm.V_SttVal
            TextBox_V_End.Text = pm.V_EndVal
            NumericUpDown_V_Count.Value = CDec(pm.V_SectionCount)
            CheckBox_V_Close.Checked = pm.V_CloseFlag
            CheckBox_V_Dec.Checked = pm.V_NoEndFlag
            T_SttStr = pm.T_SttVal
            T_EndStr = pm.T_EndVal
            T_SectionCount = pm.T_SectionCount
            T_NoEndFlag = pm.T_NoEndFlag
            ComboBoxType.SelectedIndex = pm.Type
            CheckBoxRev.Checked = pm.RevFlag
            CheckBoxU3D.Checked = pm.Use3DCursor
            NumericUpDownRS.Value = CDec(pm.RandSeed)
            Comment = pm.Comment
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Try
            Dim pm As New Param
            ' The combo index is stored as the CoMode enum, and Load turns it back with CInt. The
            ' list order and the enum's numeric values therefore line up one to one.
            pm.CoMode = CType(ComboBoxCoMode.SelectedIndex, ExprLn.Expr.CoMode)
            pm.ModConst = TextBoxModConst.Text
            pm.ExprX = TextBox_x.Text : pm.ExprY = TextBox_y.Text
            pm.ExprZ = TextBox_z.Text
            pm.VarA = TextBox_a.Text : pm.VarB = TextBox_b.Text
            pm.VarC = TextBox_c.Text : pm.VarD = TextBox_d.Text
            pm.VarE = TextBox_e.Text : pm.VarF = TextBox_f.Text
            pm.U_SttVal = TextBox_U_Start.Text
            pm.U_EndVal = TextBox_U_End.Text
            pm.U_SectionCount = CInt(NumericUpDown_U_Count.Value)
            pm.U_CloseFlag = CheckBox_U_Close.Checked
            pm.U_NoEndFlag = CheckBox_U_Dec.Checked
            pm.V_SttVal = TextBox_V_Start.Text
            pm.V_EndVal = TextBox_V_End.Text
            pm.V_SectionCount = CInt(NumericUpDown_V_Count.Value)
            pm.V_CloseFlag = CheckBox_V_Close.Checked
            pm.V_NoEndFlag = CheckBox_V_Dec.Checked
            pm.T_SttVal = T_SttStr
            pm.T_EndVal = T_EndStr
            pm.T_SectionCount = T_SectionCount
            pm.T_NoEndFlag = T_NoEndFlag
            pm.Type = ComboBoxType.SelectedIndex
            pm.RevFlag = CheckBoxRev.Checked
            pm.Use3DCursor = CheckBoxU3D.Checked
            pm.RandSeed = CInt(NumericUpDownRS.Value)
            pm.Comment = Comment
            pm.Save(SaveDialog)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub doSingle()
        doIt(False)
    End Sub

    Private Sub doMulti()
        doIt(True)
    End Sub

    ''' <summary>
    ''' Builds a fresh Actor from the current controls and runs it. The x, y and z expressions are
    ''' parsed in that order, and the first invalid one shows its errmsg and ends the run before any
    ''' constant or range is read.
    ''' </summary>
    Private Sub doIt(ByVal multi As Boolean)
        Dim act As New Actor
        act.RandSeed = CInt(NumericUpDownRS.Value)
        act.xExpr = New ExprLn.Expr(TextBox_x.Text)
        If act.xExpr.valid = False Then
            MessageBox.Show("式 x:" & act.xExpr.errmsg) : Exit Sub
        End If
        act.yExpr = New ExprLn.Expr(TextBox_y.Text)
        If act.yExpr.valid = False Then
            MessageBox.Show("式 y:" & act.yExpr.errmsg) : Exit Sub
        End If
        act.zExpr = New ExprLn.Expr(TextBox_z.Text)
        If act.zExpr.valid = False Then
            MessageBox.Show("式 z:" & act.zExpr.errmsg) : Exit Sub
        End If
        ' Double.TryParse writes 0 to its output on failure, so a constant such as "abc" silently
        ' becomes 0.0 in its Vars slot.
        Double.TryParse(TextBox_a.Text, Vars(6))
        Double.TryParse(TextBox_b.Text, Vars(7))
        Double.TryParse(TextBox_c.Text, Vars(8))
        Double.TryParse(TextBox_d.Text, Vars(9))
        Double.TryParse(TextBox_e.Text, Vars(10))
        Double.TryParse(TextBox_f.Text, Vars(11))
        Double.TryParse(TextBox_U_Start.Text, act.U_SttVal)
        Double.TryParse(TextBox_U_End.Text, act.U_EndVal)
        act.U_SectionCount = CInt(NumericUpDown_U_Count.Value)
        act.U_CloseFlag = CheckBox_U_Close.Checked
        act.U_NoEndFlag = CheckBox_U_Dec.Checked
        ' A no-end range with only one section cannot be divided this way, so it is rejected. For
        ' example, U_NoEndFlag True with a count of 1 stops here.
        If (act.U_NoEndFlag And (act.U_SectionCount < 2)) Then
            MessageBox.Show("u方向の分割数を2以上にしてください。")
            Exit Sub
        End If
        Double.TryParse(TextBox_V_Start.Text, act.V_SttVal)
        Double.TryParse(TextBox_V_End.Text, act.V_EndVal)
        act.V_SectionCount = CInt(NumericUpDown_V_Count.Value)
        act.V_CloseFlag = CheckBox_V_Close.Checked
        act.V_NoEndFlag = CheckBox_V_Dec.Checked
        act.type = ComboBoxType.SelectedIndex
        act.revflag = CheckBoxRev.Checked
        act.CoMode = ComboBoxCoMode.SelectedIndex
        act.Use3DCursor = CheckBoxU3D.Checked
        '定数
        Dim modConst As Double
        ' An unparsable constant falls back to 1.0. For example, "x" gives ModConst = 1.0.
        If (Double.TryParse(TextBoxModConst.Text, modConst) = False) Then modConst = 1.0
        ExprLn.Expr.ModConst = modConst
        ' By the time this v check can abort, ExprLn.Expr.ModConst and Vars(6) to Vars(11) have
        ' already been updated.
        If (act.V_NoEndFlag And (act.V_SectionCount < 2)) Then
            MessageBox.Show("v方向の分割数を2以上にしてください。")
            Exit Sub
        End If
        ' A multi run takes t from the stored dialog settings. A single run uses t from 0.0 to 1.0
        ' with one section and NoEnd set.
        If multi Then
            Double.TryParse(T_SttStr, act.T_SttVal)
            Double.TryParse(T_EndStr, act.T_EndVal)
            act.T_SectionCount = T_SectionCount
            act.T_NoEndFlag = T_NoEndFlag
            act.Multi = True
        Else
            act.T_SttVal = 0.0
            act.T_EndVal = 1.0
            act.T_SectionCount = 1
            act.T_NoEndFlag = True
            act.Multi = False
        End If
        ' The Finally block restores the cursor, drops the Actor and forces a collection whether
        ' Execute finishes or throws.
        Cursor = Cursors.WaitCursor
        Try
            act.Execute(Vars)
        Catch ex As Exception
            MessageBox.Show("生成：" & ex.Message)
        Finally
            act = Nothing
            GC.Collect() : Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ButtonUtil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUtil.Click
        Dim uw As New UtilWin
        ' Copies point arrays 0 and 1 into UtilWin and writes both back after the dialog closes,
        ' whatever its result.
        uw.points1 = ExprLn.Expr.GetPointArray(0)
        uw.points2 = ExprLn.Expr.GetPointArray(1)
        uw.ShowDialog()
        ExprLn.Expr.SetPointArray(uw.points1, 0)
        ExprLn.Expr.SetPointArray(uw.points2, 1)
    End Sub

    Private Sub ButtonHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHint.Click
        Dim hw As New HintWin
        hw.Comment = Comment
        ' Holding Shift while clicking opens HintWin with roflag False. The Comment field is
        ' replaced only when the dialog returns OK.
        If My.Computer.Keyboard.ShiftKeyDown Then
            hw.roflag = False
        Else
            hw.roflag = True
        End If
        If hw.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Comment = hw.Comment
        End If
    End Sub
End Class
