<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainWindow
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
        Me.Label_x = New System.Windows.Forms.Label
        Me.Label_y = New System.Windows.Forms.Label
        Me.Label_z = New System.Windows.Forms.Label
        Me.TextBox_x = New System.Windows.Forms.TextBox
        Me.TextBox_y = New System.Windows.Forms.TextBox
        Me.TextBox_z = New System.Windows.Forms.TextBox
        Me.ButtonExec = New System.Windows.Forms.Button
        Me.ButtonExit = New System.Windows.Forms.Button
        Me.TextBox_a = New System.Windows.Forms.TextBox
        Me.TextBox_b = New System.Windows.Forms.TextBox
        Me.TextBox_c = New System.Windows.Forms.TextBox
        Me.TextBox_d = New System.Windows.Forms.TextBox
        Me.TextBox_e = New System.Windows.Forms.TextBox
        Me.TextBox_f = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextBoxStart = New System.Windows.Forms.TextBox
        Me.TextBoxEnd = New System.Windows.Forms.TextBox
        Me.NumericUpDownCount = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.CheckBoxClose = New System.Windows.Forms.CheckBox
        Me.CheckBoxDec = New System.Windows.Forms.CheckBox
        Me.ComboBoxCoMode = New System.Windows.Forms.ComboBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.ButtonLoad = New System.Windows.Forms.Button
        Me.ButtonSave = New System.Windows.Forms.Button
        Me.LoadDialog = New System.Windows.Forms.OpenFileDialog
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxModConst = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.NumericUpDownRS = New System.Windows.Forms.NumericUpDown
        Me.CheckBoxU3D = New System.Windows.Forms.CheckBox
        Me.ButtonUtil = New System.Windows.Forms.Button
        Me.ButtonHint = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDownCount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownRS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label_x
        '
        Me.Label_x.AutoSize = True
        Me.Label_x.Location = New System.Drawing.Point(18, 28)
        Me.Label_x.Name = "Label_x"
        Me.Label_x.Size = New System.Drawing.Size(17, 12)
        Me.Label_x.TabIndex = 7
        Me.Label_x.Text = "x="
        '
        'Label_y
        '
        Me.Label_y.AutoSize = True
        Me.Label_y.Location = New System.Drawing.Point(18, 60)
        Me.Label_y.Name = "Label_y"
        Me.Label_y.Size = New System.Drawing.Size(17, 12)
        Me.Label_y.TabIndex = 9
        Me.Label_y.Text = "y="
        '
        'Label_z
        '
        Me.Label_z.AutoSize = True
        Me.Label_z.Location = New System.Drawing.Point(18, 92)
        Me.Label_z.Name = "Label_z"
        Me.Label_z.Size = New System.Drawing.Size(16, 12)
        Me.Label_z.TabIndex = 11
        Me.Label_z.Text = "z="
        '
        'TextBox_x
        '
        Me.TextBox_x.Location = New System.Drawing.Point(41, 25)
        Me.TextBox_x.Name = "TextBox_x"
        Me.TextBox_x.Size = New System.Drawing.Size(443, 19)
        Me.TextBox_x.TabIndex = 8
        '
        'TextBox_y
        '
        Me.TextBox_y.Location = New System.Drawing.Point(41, 57)
        Me.TextBox_y.Name = "TextBox_y"
        Me.TextBox_y.Size = New System.Drawing.Size(443, 19)
        Me.TextBox_y.TabIndex = 10
        '
        'TextBox_z
        '
        Me.TextBox_z.Location = New System.Drawing.Point(40, 89)
        Me.TextBox_z.Name = "TextBox_z"
        Me.TextBox_z.Size = New System.Drawing.Size(444, 19)
        Me.TextBox_z.TabIndex = 12
        '
        'ButtonExec
        '
        Me.ButtonExec.Location = New System.Drawing.Point(373, 394)
        Me.ButtonExec.Name = "ButtonExec"
        Me.ButtonExec.Size = New System.Drawing.Size(75, 23)
        Me.ButtonExec.TabIndex = 39
        Me.ButtonExec.Text = "生成"
        Me.ButtonExec.UseVisualStyleBackColor = True
        '
        'ButtonExit
        '
        Me.ButtonExit.Location = New System.Drawing.Point(454, 394)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(75, 23)
        Me.ButtonExit.TabIndex = 40
        Me.ButtonExit.Text = "終了"
        Me.ButtonExit.UseVisualStyleBackColor = True
        '
        'TextBox_a
        '
        Me.TextBox_a.Location = New System.Drawing.Point(39, 31)
        Me.TextBox_a.Name = "TextBox_a"
        Me.TextBox_a.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_a.TabIndex = 15
        '
        'TextBox_b
        '
        Me.TextBox_b.Location = New System.Drawing.Point(210, 31)
        Me.TextBox_b.Name = "TextBox_b"
        Me.TextBox_b.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_b.TabIndex = 17
        '
        'TextBox_c
        '
        Me.TextBox_c.Location = New System.Drawing.Point(382, 31)
        Me.TextBox_c.Name = "TextBox_c"
        Me.TextBox_c.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_c.TabIndex = 19
        '
        'TextBox_d
        '
        Me.TextBox_d.Location = New System.Drawing.Point(39, 67)
        Me.TextBox_d.Name = "TextBox_d"
        Me.TextBox_d.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_d.TabIndex = 21
        '
        'TextBox_e
        '
        Me.TextBox_e.Location = New System.Drawing.Point(210, 67)
        Me.TextBox_e.Name = "TextBox_e"
        Me.TextBox_e.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_e.TabIndex = 23
        '
        'TextBox_f
        '
        Me.TextBox_f.Location = New System.Drawing.Point(382, 67)
        Me.TextBox_f.Name = "TextBox_f"
        Me.TextBox_f.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_f.TabIndex = 25
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "a="
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(187, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 12)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "b="
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(359, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "c="
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "d="
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(187, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "e="
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(361, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(15, 12)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "f="
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox_z)
        Me.GroupBox1.Controls.Add(Me.TextBox_y)
        Me.GroupBox1.Controls.Add(Me.TextBox_x)
        Me.GroupBox1.Controls.Add(Me.Label_z)
        Me.GroupBox1.Controls.Add(Me.Label_y)
        Me.GroupBox1.Controls.Add(Me.Label_x)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(506, 120)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "式"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TextBox_f)
        Me.GroupBox2.Controls.Add(Me.TextBox_e)
        Me.GroupBox2.Controls.Add(Me.TextBox_d)
        Me.GroupBox2.Controls.Add(Me.TextBox_c)
        Me.GroupBox2.Controls.Add(Me.TextBox_b)
        Me.GroupBox2.Controls.Add(Me.TextBox_a)
        Me.GroupBox2.Location = New System.Drawing.Point(26, 197)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(504, 106)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "変数"
        '
        'TextBoxStart
        '
        Me.TextBoxStart.Location = New System.Drawing.Point(89, 324)
        Me.TextBoxStart.Name = "TextBoxStart"
        Me.TextBoxStart.Size = New System.Drawing.Size(100, 19)
        Me.TextBoxStart.TabIndex = 27
        '
        'TextBoxEnd
        '
        Me.TextBoxEnd.Location = New System.Drawing.Point(256, 324)
        Me.TextBoxEnd.Name = "TextBoxEnd"
        Me.TextBoxEnd.Size = New System.Drawing.Size(100, 19)
        Me.TextBoxEnd.TabIndex = 29
        '
        'NumericUpDownCount
        '
        Me.NumericUpDownCount.Location = New System.Drawing.Point(418, 327)
        Me.NumericUpDownCount.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumericUpDownCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownCount.Name = "NumericUpDownCount"
        Me.NumericUpDownCount.Size = New System.Drawing.Size(112, 19)
        Me.NumericUpDownCount.TabIndex = 31
        Me.NumericUpDownCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownCount.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(42, 327)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "開始値"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(213, 327)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "終了値"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(371, 327)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 12)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "分割数"
        '
        'CheckBoxClose
        '
        Me.CheckBoxClose.AutoSize = True
        Me.CheckBoxClose.Location = New System.Drawing.Point(44, 360)
        Me.CheckBoxClose.Name = "CheckBoxClose"
        Me.CheckBoxClose.Size = New System.Drawing.Size(54, 16)
        Me.CheckBoxClose.TabIndex = 32
        Me.CheckBoxClose.Text = "閉じる"
        Me.CheckBoxClose.UseVisualStyleBackColor = True
        '
        'CheckBoxDec
        '
        Me.CheckBoxDec.AutoSize = True
        Me.CheckBoxDec.Location = New System.Drawing.Point(125, 360)
        Me.CheckBoxDec.Name = "CheckBoxDec"
        Me.CheckBoxDec.Size = New System.Drawing.Size(93, 16)
        Me.CheckBoxDec.TabIndex = 33
        Me.CheckBoxDec.Text = "終了値を省略"
        Me.CheckBoxDec.UseVisualStyleBackColor = True
        '
        'ComboBoxCoMode
        '
        Me.ComboBoxCoMode.FormattingEnabled = True
        Me.ComboBoxCoMode.Items.AddRange(New Object() {"直交座標", "円筒座標", "球座標", "回転座標", "放物柱座標", "楕円柱座標", "回転放物面座標", "扁長回転楕円面座標", "扁平回転楕円面座標", "双極座標", "円環座標", "等角写像０１", "等角写像０２", "等角写像０３", "等角写像０４", "等角写像０５", "等角写像０６", "等角写像０７", "等角写像０８", "等角写像０９", "等角写像１０", "等角写像１１", "等角写像１２", "等角写像１３", "等角写像１４", "等角写像１５", "等角写像１６", "等角写像１７"})
        Me.ComboBoxCoMode.Location = New System.Drawing.Point(89, 30)
        Me.ComboBoxCoMode.Name = "ComboBoxCoMode"
        Me.ComboBoxCoMode.Size = New System.Drawing.Size(121, 20)
        Me.ComboBoxCoMode.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(24, 33)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(57, 12)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "座標モード"
        '
        'ButtonLoad
        '
        Me.ButtonLoad.Location = New System.Drawing.Point(62, 394)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLoad.TabIndex = 36
        Me.ButtonLoad.Text = "読込"
        Me.ButtonLoad.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(143, 394)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSave.TabIndex = 37
        Me.ButtonSave.Text = "保存"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'LoadDialog
        '
        Me.LoadDialog.FileName = "ExprLine.txt"
        Me.LoadDialog.Filter = "Text Files(*.txt)|*.txt"
        '
        'SaveDialog
        '
        Me.SaveDialog.FileName = "ExprLine.txt"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(216, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "座標定数"
        '
        'TextBoxModConst
        '
        Me.TextBoxModConst.Location = New System.Drawing.Point(275, 30)
        Me.TextBoxModConst.Name = "TextBoxModConst"
        Me.TextBoxModConst.Size = New System.Drawing.Size(100, 19)
        Me.TextBoxModConst.TabIndex = 3
        Me.TextBoxModConst.Text = "1.0"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(387, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "乱数種"
        '
        'NumericUpDownRS
        '
        Me.NumericUpDownRS.Location = New System.Drawing.Point(439, 31)
        Me.NumericUpDownRS.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.NumericUpDownRS.Name = "NumericUpDownRS"
        Me.NumericUpDownRS.Size = New System.Drawing.Size(90, 19)
        Me.NumericUpDownRS.TabIndex = 5
        Me.NumericUpDownRS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckBoxU3D
        '
        Me.CheckBoxU3D.AutoSize = True
        Me.CheckBoxU3D.Location = New System.Drawing.Point(224, 360)
        Me.CheckBoxU3D.Name = "CheckBoxU3D"
        Me.CheckBoxU3D.Size = New System.Drawing.Size(100, 16)
        Me.CheckBoxU3D.TabIndex = 34
        Me.CheckBoxU3D.Text = "3Dカーソル使用"
        Me.CheckBoxU3D.UseVisualStyleBackColor = True
        '
        'ButtonUtil
        '
        Me.ButtonUtil.Location = New System.Drawing.Point(224, 394)
        Me.ButtonUtil.Name = "ButtonUtil"
        Me.ButtonUtil.Size = New System.Drawing.Size(75, 23)
        Me.ButtonUtil.TabIndex = 38
        Me.ButtonUtil.Text = "ユーティリティ"
        Me.ButtonUtil.UseVisualStyleBackColor = True
        '
        'ButtonHint
        '
        Me.ButtonHint.Location = New System.Drawing.Point(24, 394)
        Me.ButtonHint.Name = "ButtonHint"
        Me.ButtonHint.Size = New System.Drawing.Size(29, 23)
        Me.ButtonHint.TabIndex = 35
        Me.ButtonHint.Text = "?"
        Me.ButtonHint.UseVisualStyleBackColor = True
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(576, 444)
        Me.Controls.Add(Me.ButtonHint)
        Me.Controls.Add(Me.ButtonUtil)
        Me.Controls.Add(Me.CheckBoxU3D)
        Me.Controls.Add(Me.NumericUpDownRS)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxModConst)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonLoad)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.ComboBoxCoMode)
        Me.Controls.Add(Me.CheckBoxDec)
        Me.Controls.Add(Me.CheckBoxClose)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.NumericUpDownCount)
        Me.Controls.Add(Me.TextBoxEnd)
        Me.Controls.Add(Me.TextBoxStart)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.ButtonExec)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainWindow"
        Me.Text = "式ライン"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDownCount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownRS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_x As System.Windows.Forms.Label
    Friend WithEvents Label_y As System.Windows.Forms.Label
    Friend WithEvents Label_z As System.Windows.Forms.Label
    Friend WithEvents TextBox_x As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_y As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_z As System.Windows.Forms.TextBox
    Friend WithEvents ButtonExec As System.Windows.Forms.Button
    Friend WithEvents ButtonExit As System.Windows.Forms.Button
    Friend WithEvents TextBox_a As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_b As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_c As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_d As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_e As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_f As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxStart As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxEnd As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDownCount As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxClose As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDec As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxCoMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ButtonLoad As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents LoadDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxModConst As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownRS As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxU3D As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonUtil As System.Windows.Forms.Button
    Friend WithEvents ButtonHint As System.Windows.Forms.Button

End Class
