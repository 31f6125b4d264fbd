' Collects three coordinate expressions, six numeric parameters, a coordinate mode, input and
' output modes, a coordinate constant and a random seed, and hands them to an Actor that deforms,
' copies or generates. At load, the shared Vars array is registered with Expr, and names x through
' f are bound to its slots so expressions can refer to them. Each run button follows the same
' steps: reseed Expr.Rand, parse all three expressions, fill Vars(9) to Vars(14), set
' Expr.ModConst, then call one Actor method with InMatrix and OutMatrix. The capture buttons set
' those two matrices, Load and Save move the text settings through Param, and the remaining
' buttons round-trip point arrays and the comment through dialogs.
Imports ExprLn
Imports ExprLn.Expr
Imports ExprLn.m4d

Public Class MainWindow

    ' main window

    Dim InMatrix As New ExprLn.m4d     ' 入力マトリックス
    Dim OutMatrix As New ExprLn.m4d    ' 出力マトリックス
    ''' <summary>
    ''' Indices 0 to 14 match the varEntry bindings at load. This form writes only slots 9 to 14,
    ''' from boxes a to f, before each run.
    ''' </summary>
    Dim Vars(14) As Double             ' 変数
    ''' <summary>
    ''' A value above 0 gives a repeatable random sequence; 0 makes the Random seed itself from the
    ''' clock.
    ''' </summary>
    Dim RandSeed As Integer            ' 乱数種
    ''' <summary>
    ''' Kept only in memory; Load fills it, Save writes it out, and the hint dialog shows or edits
    ''' it.
    ''' </summary>
    Dim Comment As String = ""        ' コメント

    Private Sub MainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The array is registered first, and each varEntry then binds a name to an index into it.
        ' The handlers write Vars(9) to Vars(14) for a to f, so they depend on this index layout.
        Expr.varArrays(Vars)                     ' 変数配列定義
        Expr.varEntry("x", 0)
        Expr.varEntry("y", 1)
        Expr.varEntry("z", 2)
        Expr.varEntry("xmax", 3)
        Expr.varEntry("xmin", 4)
        Expr.varEntry("ymax", 5)
        Expr.varEntry("ymin", 6)
        Expr.varEntry("zmax", 7)
        Expr.varEntry("zmin", 8)
        Expr.varEntry("a", 9)
        Expr.varEntry("b", 10)
        Expr.varEntry("c", 11)
        Expr.varEntry("d", 12)
        Expr.varEntry("e", 13)
        Expr.varEntry("f", 14)

        ' With coordinate mode 0, each output coordinate is simply its own input variable.
        TextBox_x.Text = "x"                     ' 式の初期値
        TextBox_y.Text = "y"
        TextBox_z.Text = "z"

        TextBox_a.Text = "0.0"                       ' 変数の初期値
        TextBox_b.Text = "0.0"
        TextBox_c.Text = "0.0"
        TextBox_d.Text = "0.0"
        TextBox_e.Text = "0.0"
        TextBox_f.Text = "0.0"

        ' DropDownList blocks typed text, so SelectedIndex always comes from the list. Changing it
        ' from -1 to 0 fires SelectedIndexChanged, which sets the labels to x=, y=, z=.
        ComboBoxCoMode.DropDownStyle = ComboBoxStyle.DropDownList   ' 座標モード
        ComboBoxCoMode.SelectedIndex = 0

        ' Run handlers use this same 1.0 when the box does not parse.
        TextBoxModConst.Text = "1.0"            ' 座標変換定数

        ComboBoxInMode.DropDownStyle = ComboBoxStyle.DropDownList  ' 入力モード
        ComboBoxInMode.SelectedIndex = 0

        ComboBoxOutMode.DropDownStyle = ComboBoxStyle.DropDownList ' 出力モード
        ComboBoxOutMode.SelectedIndex = 0

        NumericUpDownRS.Value = 1                ' 乱数種

        ' Starts with keyboard focus on the deform button.
        Me.ActiveControl = ButtonExec

    End Sub

    Private Sub ButtonExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExec.Click
        Dim ExprX, ExprY, ExprZ As Expr
        Dim Act As Actor
        Dim InMode, OutMode As Actor.IOType
        Dim mconst As Double

        ' Value is a Decimal converted implicitly to Integer. For example, seed 5 on every click
        ' gives the same random sequence, so a run can be repeated exactly.
        RandSeed = NumericUpDownRS.Value
        Expr.Rand = If(RandSeed > 0, New Random(RandSeed), New Random())   ' 乱数種 0 は時刻から

        ' All three expressions are parsed before the variables are read. The first invalid one
        ' shows its error and nothing runs, so the variables keep their earlier values.
        ExprX = New Expr(TextBox_x.Text)         ' 式 x
        If Not ExprX.valid Then
            MessageBox.Show("式 x:" & ExprX.errmsg)
            Return
        End If

        ExprY = New Expr(TextBox_y.Text)         ' 式 y
        If Not ExprY.valid Then
            MessageBox.Show("式 y:" & ExprY.errmsg)
            Return
        End If

        ExprZ = New Expr(TextBox_z.Text)         ' 式 z
        If Not ExprZ.valid Then
            MessageBox.Show("式 z:" & ExprZ.errmsg)
            Return
        End If

        ' TryParse sets its out argument to 0 on failure, so a non-numeric box gives its variable
        ' 0, not its previous value.
        Double.TryParse(TextBox_a.Text, Vars(9))        ' 変数 9 - 14
        Double.TryParse(TextBox_b.Text, Vars(10))
        Double.TryParse(TextBox_c.Text, Vars(11))
        Double.TryParse(TextBox_d.Text, Vars(12))
        Double.TryParse(TextBox_e.Text, Vars(13))
        Double.TryParse(TextBox_f.Text, Vars(14))

        ' The list position becomes the IOType value directly, so the combo item order must follow
        ' the enum order.
        InMode = ComboBoxInMode.SelectedIndex          ' 入力モード
        OutMode = ComboBoxOutMode.SelectedIndex        ' 出力モード

        ' For example, "abc" falls back to 1.0, while "0" parses and stays 0.
        If Not Double.TryParse(TextBoxModConst.Text, mconst) Then   ' 座標定数
            mconst = 1.0
        End If
        ' Set on the shared Expr state before the Actor runs, so every expression in this run sees
        ' it.
        Expr.ModConst = mconst

        ' The cursor is set before the Try, and Finally restores it even when the Actor throws.
        Me.Cursor = Cursors.WaitCursor          ' ホイールカーソル

        Try
            Act = New Actor                     ' アクタの生成
            ' The coordinate mode goes in as a raw list index.
            Act.Execute(ExprX, ExprY, ExprZ, Vars, ComboBoxCoMode.SelectedIndex, InMode, OutMode, InMatrix, OutMatrix)
        Catch ex As Exception
            MessageBox.Show("変形：" & ex.Message)
        Finally
            Act = Nothing
            ' Drops the Actor reference and forces a collection after each run, whether it
            ' succeeded or failed.
            GC.Collect()
            Me.Cursor = Cursors.Default     ' カーソル復帰
        End Try

    End Sub

    ''' <summary>
    ''' Prepares inputs exactly like the deform handler and differs only in calling CopyExec. It
    ''' passes SelMode.NewOff and False, the same values Save writes as SelMode and GroupFlag.
    ''' </summary>
    Private Sub ButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        Dim ExprX, ExprY, ExprZ As Expr
        Dim Act As Actor
        Dim InMode, OutMode As Actor.IOType
        Dim mconst As Double

        RandSeed = NumericUpDownRS.Value
        Expr.Rand = If(RandSeed > 0, New Random(RandSeed), New Random())   ' 乱数種 0 は時刻から

        ExprX = New Expr(TextBox_x.Text)         ' 式 x
        If Not ExprX.valid Then
            MessageBox.Show("式 x:" & ExprX.errmsg)
            Return
        End If

        ExprY = New Expr(TextBox_y.Text)         ' 式 y
        If Not ExprY.valid Then
            MessageBox.Show("式 y:" & ExprY.errmsg)
            Return
        End If

        ExprZ = New Expr(TextBox_z.Text)         ' 式 z
        If Not ExprZ.valid Then
            MessageBox.Show("式 z:" & ExprZ.errmsg)
            Return
        End If

        Double.TryParse(TextBox_a.Text, Vars(9))        ' 変数 9 - 14
        Double.TryParse(TextBox_b.Text, Vars(10))
        Double.TryParse(TextBox_c.Text, Vars(11))
        Double.TryParse(TextBox_d.Text, Vars(12))
        Double.TryParse(TextBox_e.Text, Vars(13))
        Double.TryParse(TextBox_f.Text, Vars(14))

        InMode = ComboBoxInMode.SelectedIndex          ' 入力モード
        OutMode = ComboBoxOutMode.SelectedIndex        ' 出力モード

        If Not Double.TryParse(TextBoxModConst.Text, mconst) Then   ' 座標定数
            mconst = 1.0
        End If
        Expr.ModConst = mconst

        Me.Cursor = Cursors.WaitCursor          ' ホイールカーソル

        Try
            Act = New Actor                     ' アクタの生成
            ' Errors here are reported with the copy label, so the message shows which operation
            ' failed.
            Act.CopyExec(ExprX, ExprY, ExprZ, Vars, ComboBoxCoMode.SelectedIndex, InMode, OutMode, InMatrix, OutMatrix, Actor.SelMode.NewOff, False)
        Catch ex As Exception
            MessageBox.Show("複写：" & ex.Message)
        Finally
            Act = Nothing
            GC.Collect()
            Me.Cursor = Cursors.Default     ' カーソル復帰
        End Try

    End Sub

    ''' <summary>
    ''' Same preparation again, but ends in GenExec with the same fixed selection mode and flag as
    ''' the copy handler.
    ''' </summary>
    Private Sub ButtonGen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGen.Click
        Dim ExprX, ExprY, ExprZ As Expr
        Dim Act As Actor
        Dim InMode, OutMode As Actor.IOType
        Dim mconst As Double

        RandSeed = NumericUpDownRS.Value
        Expr.Rand = If(RandSeed > 0, New Random(RandSeed), New Random())   ' 乱数種 0 は時刻から

        ExprX = New Expr(TextBox_x.Text)         ' 式 x
        If Not ExprX.valid Then
            MessageBox.Show("式 x:" & ExprX.errmsg)
            Return
        End If

        ExprY = New Expr(TextBox_y.Text)         ' 式 y
        If Not ExprY.valid Then
            MessageBox.Show("式 y:" & ExprY.errmsg)
            Return
        End If

        ExprZ = New Expr(TextBox_z.Text)         ' 式 z
        If Not ExprZ.valid Then
            MessageBox.Show("式 z:" & ExprZ.errmsg)
            Return
        End If

        Double.TryParse(TextBox_a.Text, Vars(9))        ' 変数 9 - 14
        Double.TryParse(TextBox_b.Text, Vars(10))
        Double.TryParse(TextBox_c.Text, Vars(11))
        Double.TryParse(TextBox_d.Text, Vars(12))
        Double.TryParse(TextBox_e.Text, Vars(13))
        Double.TryParse(TextBox_f.Text, Vars(14))

        InMode = ComboBoxInMode.SelectedIndex          ' 入力モード
        OutMode = ComboBoxOutMode.SelectedIndex        ' 出力モード

        If Not Double.TryParse(TextBoxModConst.Text, mconst) Then   ' 座標定数
            mconst = 1.0
        End If
        Expr.ModConst = mconst

        Me.Cursor = Cursors.WaitCursor          ' ホイールカーソル

        Try
            Act = New Actor                     ' アクタの生成
            ' Errors here are reported with the generate label.
            Act.GenExec(ExprX, ExprY, ExprZ, Vars, ComboBoxCoMode.SelectedIndex, InMode, OutMode, InMatrix, OutMatrix, Actor.SelMode.NewOff, False)
        Catch ex As Exception
            MessageBox.Show("生成：" & ex.Message)
        Finally
            Act = Nothing
            GC.Collect()
            Me.Cursor = Cursors.Default     ' カーソル復帰
        End Try

    End Sub

    ''' <summary>
    ''' Relabels the three expression boxes for the chosen coordinate system. Modes 4 and 5 share
    ''' labels, as do modes 7 to 10. Modes 11 to 27 show u=, v=, z=. An index above 27 leaves the
    ''' previous labels in place.
    ''' </summary>
    Private Sub ComboBoxCoMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxCoMode.SelectedIndexChanged
        Select Case ComboBoxCoMode.SelectedIndex
            Case 0
                Label_x.Text = "x="
                Label_y.Text = "y="
                Label_z.Text = "z="
            Case 1
                Label_x.Text = "r="
                Label_y.Text = "θ="
                Label_z.Text = "z="
            Case 2
                Label_x.Text = "r="
                Label_y.Text = "θ="
                Label_z.Text = "ψ="
            Case 3
                Label_x.Text = "U="
                Label_y.Text = "V="
                Label_z.Text = "θ="
            Case 4
                Label_x.Text = "ξ="
                Label_y.Text = "η="
                Label_z.Text = "z="
            Case 5
                Label_x.Text = "ξ="
                Label_y.Text = "η="
                Label_z.Text = "z="
            Case 6
                Label_x.Text = "ξ="
                Label_y.Text = "η="
                Label_z.Text = "ψ="
            Case 7
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "ψ="
            Case 8
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "ψ="
            Case 9
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "ψ="
            Case 10
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "ψ="
            Case 11 To 27
                Label_x.Text = "u="
                Label_y.Text = "v="
                Label_z.Text = "z="
        End Select

    End Sub

    Private Sub ButtonInCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInCapture.Click
        ' A new Actor reads the current cursor; later runs use the replaced matrix. Save does not
        ' store it.
        InMatrix = New Actor().CaptureCursor

    End Sub

    Private Sub ButtonOutCapture_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOutCapture.Click
        ' Same as the input capture, but replaces the output matrix.
        OutMatrix = New Actor().CaptureCursor

    End Sub

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        ' Closes the application directly; nothing is saved first.
        Application.Exit()

    End Sub

    ''' <summary>
    ''' A cancelled dialog returns with every control unchanged. Fields are applied in order, so an
    ''' exception part-way shows its message and keeps the fields already set.
    ''' </summary>
    Private Sub ButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click
        Dim prm As Param

        Try
            prm = New Param                ' パラメータ
            If Not prm.Load(LoadDialog) Then
                Return                       ' キャンセル
            End If
            ' Set before the expressions so the labels match the loaded coordinate mode.
            ComboBoxCoMode.SelectedIndex = prm.CoMode
            TextBoxModConst.Text = prm.ModConst
            TextBox_x.Text = prm.ExprX
            TextBox_y.Text = prm.ExprY
            TextBox_z.Text = prm.ExprZ
            TextBox_a.Text = prm.VarA
            TextBox_b.Text = prm.VarB
            TextBox_c.Text = prm.VarC
            TextBox_d.Text = prm.VarD
            TextBox_e.Text = prm.VarE
            TextBox_f.Text = prm.VarF
            ComboBoxInMode.SelectedIndex = prm.InMode
            ComboBoxOutMode.SelectedIndex = prm.OutMode
            ' A seed outside the control's Minimum and Maximum throws, and the Catch below reports
            ' it.
            NumericUpDownRS.Value = prm.RandSeed
            Comment = prm.Comment
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the control texts as they stand, unparsed, so invalid numbers or expressions are
    ''' saved too.
    ''' </summary>
    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        Dim prm As Param

        Try
            prm = New Param                        ' パラメータ

            prm.CoMode = ComboBoxCoMode.SelectedIndex
            prm.ModConst = TextBoxModConst.Text
            prm.ExprX = TextBox_x.Text
            prm.ExprY = TextBox_y.Text
            prm.ExprZ = TextBox_z.Text
            prm.VarA = TextBox_a.Text
            prm.VarB = TextBox_b.Text
            prm.VarC = TextBox_c.Text
            prm.VarD = TextBox_d.Text
            prm.VarE = TextBox_e.Text
            prm.VarF = TextBox_f.Text
            prm.InMode = ComboBoxInMode.SelectedIndex
            prm.OutMode = ComboBoxOutMode.SelectedIndex
            prm.RandSeed = NumericUpDownRS.Value
            ' Fixed to the same values the copy and generate buttons pass to the Actor.
            prm.SelMode = Actor.SelMode.NewOff
            prm.GroupFlag = False
            prm.Comment = Comment

            prm.Save(SaveDialog)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Point arrays 0 and 1 held by Expr are handed to the utility dialog. Whatever the dialog ends
    ''' with is written back, however it was closed.
    ''' </summary>
    Private Sub ButtonUtil_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUtil.Click

        Dim uw As New UtilWin

        uw.points1 = Expr.GetPointArray(0)
        uw.points2 = Expr.GetPointArray(1)

        uw.ShowDialog()
        Expr.SetPointArray(uw.points1, 0)
        Expr.SetPointArray(uw.points2, 1)

    End Sub

    ''' <summary>
    ''' Holding Shift while clicking opens the comment for editing; otherwise it is shown read-only.
    ''' </summary>
    Private Sub ButtonHint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHint.Click
        Dim hw As New HintWin

        hw.Comment = Comment

        If My.Computer.Keyboard.ShiftKeyDown Then
            hw.roflag = False
        Else
            hw.roflag = True
        End If

        ' Only OK keeps an edited comment; any other result discards the change.
        If hw.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Comment = hw.Comment
        End If

    End Sub

End Class
