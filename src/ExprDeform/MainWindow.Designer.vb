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
        Me.TextBox_z = New System.Windows.Forms.TextBox()
        Me.TextBox_y = New System.Windows.Forms.TextBox()
        Me.TextBox_x = New System.Windows.Forms.TextBox()
        Me.Label_z = New System.Windows.Forms.Label()
        Me.Label_y = New System.Windows.Forms.Label()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonLoad = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboBoxCoMode = New System.Windows.Forms.ComboBox()
        Me.LoadDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxModConst = New System.Windows.Forms.TextBox()
        Me.Label_x = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox_f = New System.Windows.Forms.TextBox()
        Me.TextBox_e = New System.Windows.Forms.TextBox()
        Me.TextBox_d = New System.Windows.Forms.TextBox()
        Me.TextBox_c = New System.Windows.Forms.TextBox()
        Me.TextBox_b = New System.Windows.Forms.TextBox()
        Me.TextBox_a = New System.Windows.Forms.TextBox()
        Me.NumericUpDownRS = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ButtonExit = New System.Windows.Forms.Button()
        Me.ButtonCopy = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonInCapture = New System.Windows.Forms.Button()
        Me.ComboBoxInMode = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ButtonOutCapture = New System.Windows.Forms.Button()
        Me.ComboBoxOutMode = New System.Windows.Forms.ComboBox()
        Me.ButtonExec = New System.Windows.Forms.Button()
        Me.ButtonGen = New System.Windows.Forms.Button()
        Me.ButtonUtil = New System.Windows.Forms.Button()
        Me.ButtonHint = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        CType(Me.NumericUpDownRS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox_z
        '
        Me.TextBox_z.Location = New System.Drawing.Point(40, 89)
        Me.TextBox_z.Name = "TextBox_z"
        Me.TextBox_z.Size = New System.Drawing.Size(444, 19)
        Me.TextBox_z.TabIndex = 12
        '
        'TextBox_y
        '
        Me.TextBox_y.Location = New System.Drawing.Point(41, 57)
        Me.TextBox_y.Name = "TextBox_y"
        Me.TextBox_y.Size = New System.Drawing.Size(443, 19)
        Me.TextBox_y.TabIndex = 10
        '
        'TextBox_x
        '
        Me.TextBox_x.Location = New System.Drawing.Point(41, 25)
        Me.TextBox_x.Name = "TextBox_x"
        Me.TextBox_x.Size = New System.Drawing.Size(443, 19)
        Me.TextBox_x.TabIndex = 8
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
        'Label_y
        '
        Me.Label_y.AutoSize = True
        Me.Label_y.Location = New System.Drawing.Point(18, 60)
        Me.Label_y.Name = "Label_y"
        Me.Label_y.Size = New System.Drawing.Size(17, 12)
        Me.Label_y.TabIndex = 9
        Me.Label_y.Text = "y="
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(430, 339)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSave.TabIndex = 35
        Me.ButtonSave.Text = "保存"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'ButtonLoad
        '
        Me.ButtonLoad.Location = New System.Drawing.Point(430, 310)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLoad.TabIndex = 34
        Me.ButtonLoad.Text = "読込"
        Me.ButtonLoad.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(27, 18)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(57, 12)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "座標モード"
        '
        'ComboBoxCoMode
        '
        Me.ComboBoxCoMode.FormattingEnabled = True
        Me.ComboBoxCoMode.Items.AddRange(New Object() {"直交座標", "円筒座標", "球座標", "回転座標", "放物柱座標", "楕円柱座標", "回転放物面座標", "扁長回転楕円面座標", "扁平回転楕円面座標", "双極座標", "円環座標", "等角写像０１", "等角写像０２", "等角写像０３", "等角写像０４", "等角写像０５", "等角写像０６", "等角写像０７", "等角写像０８", "等角写像０９", "等角写像１０", "等角写像１１", "等角写像１２", "等角写像１３", "等角写像１４", "等角写像１５", "等角写像１６", "等角写像１７"})
        Me.ComboBoxCoMode.Location = New System.Drawing.Point(84, 15)
        Me.ComboBoxCoMode.Name = "ComboBoxCoMode"
        Me.ComboBoxCoMode.Size = New System.Drawing.Size(121, 20)
        Me.ComboBoxCoMode.TabIndex = 1
        '
        'LoadDialog
        '
        Me.LoadDialog.FileName = "ExprDeform.txt"
        Me.LoadDialog.Filter = "Text Files(*.txt)|*.txt"
        '
        'SaveDialog
        '
        Me.SaveDialog.FileName = "ExprDeform.txt"
        Me.SaveDialog.Filter = "Text Files(*.txt)|*.txt"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(367, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "乱数種"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(212, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "座標定数"
        '
        'TextBoxModConst
        '
        Me.TextBoxModConst.Location = New System.Drawing.Point(271, 14)
        Me.TextBoxModConst.Name = "TextBoxModConst"
        Me.TextBoxModConst.Size = New System.Drawing.Size(90, 19)
        Me.TextBoxModConst.TabIndex = 3
        Me.TextBoxModConst.Text = "1.0"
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
        Me.GroupBox2.Location = New System.Drawing.Point(23, 174)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(504, 106)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "変数"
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
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(187, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(17, 12)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "e="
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
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(359, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 12)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "c="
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
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "a="
        '
        'TextBox_f
        '
        Me.TextBox_f.Location = New System.Drawing.Point(382, 67)
        Me.TextBox_f.Name = "TextBox_f"
        Me.TextBox_f.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_f.TabIndex = 25
        '
        'TextBox_e
        '
        Me.TextBox_e.Location = New System.Drawing.Point(210, 67)
        Me.TextBox_e.Name = "TextBox_e"
        Me.TextBox_e.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_e.TabIndex = 23
        '
        'TextBox_d
        '
        Me.TextBox_d.Location = New System.Drawing.Point(39, 67)
        Me.TextBox_d.Name = "TextBox_d"
        Me.TextBox_d.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_d.TabIndex = 21
        '
        'TextBox_c
        '
        Me.TextBox_c.Location = New System.Drawing.Point(382, 31)
        Me.TextBox_c.Name = "TextBox_c"
        Me.TextBox_c.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_c.TabIndex = 19
        '
        'TextBox_b
        '
        Me.TextBox_b.Location = New System.Drawing.Point(210, 31)
        Me.TextBox_b.Name = "TextBox_b"
        Me.TextBox_b.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_b.TabIndex = 17
        '
        'TextBox_a
        '
        Me.TextBox_a.Location = New System.Drawing.Point(39, 31)
        Me.TextBox_a.Name = "TextBox_a"
        Me.TextBox_a.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_a.TabIndex = 15
        '
        'NumericUpDownRS
        '
        Me.NumericUpDownRS.Location = New System.Drawing.Point(414, 15)
        Me.NumericUpDownRS.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.NumericUpDownRS.Name = "NumericUpDownRS"
        Me.NumericUpDownRS.Size = New System.Drawing.Size(92, 19)
        Me.NumericUpDownRS.TabIndex = 5
        Me.NumericUpDownRS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox_z)
        Me.GroupBox1.Controls.Add(Me.TextBox_y)
        Me.GroupBox1.Controls.Add(Me.TextBox_x)
        Me.GroupBox1.Controls.Add(Me.Label_z)
        Me.GroupBox1.Controls.Add(Me.Label_y)
        Me.GroupBox1.Controls.Add(Me.Label_x)
        Me.GroupBox1.Location = New System.Drawing.Point(21, 48)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(506, 120)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "式"
        '
        'ButtonExit
        '
        Me.ButtonExit.Location = New System.Drawing.Point(433, 440)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(73, 23)
        Me.ButtonExit.TabIndex = 41
        Me.ButtonExit.Text = "終了"
        Me.ButtonExit.UseVisualStyleBackColor = True
        '
        'ButtonCopy
        '
        Me.ButtonCopy.Location = New System.Drawing.Point(271, 440)
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.Size = New System.Drawing.Size(73, 23)
        Me.ButtonCopy.TabIndex = 39
        Me.ButtonCopy.Text = "複写"
        Me.ButtonCopy.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.ButtonInCapture)
        Me.GroupBox3.Controls.Add(Me.ComboBoxInMode)
        Me.GroupBox3.Location = New System.Drawing.Point(23, 287)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(350, 59)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "入力"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 12)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "モード"
        '
        'ButtonInCapture
        '
        Me.ButtonInCapture.Location = New System.Drawing.Point(210, 21)
        Me.ButtonInCapture.Name = "ButtonInCapture"
        Me.ButtonInCapture.Size = New System.Drawing.Size(100, 23)
        Me.ButtonInCapture.TabIndex = 29
        Me.ButtonInCapture.Text = "3Dカーソルを記憶"
        Me.ButtonInCapture.UseVisualStyleBackColor = True
        '
        'ComboBoxInMode
        '
        Me.ComboBoxInMode.FormattingEnabled = True
        Me.ComboBoxInMode.Items.AddRange(New Object() {"ワールド", "３Ｄカーソル", "記憶"})
        Me.ComboBoxInMode.Location = New System.Drawing.Point(61, 23)
        Me.ComboBoxInMode.Name = "ComboBoxInMode"
        Me.ComboBoxInMode.Size = New System.Drawing.Size(123, 20)
        Me.ComboBoxInMode.TabIndex = 28
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.ButtonOutCapture)
        Me.GroupBox4.Controls.Add(Me.ComboBoxOutMode)
        Me.GroupBox4.Location = New System.Drawing.Point(21, 352)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(350, 59)
        Me.GroupBox4.TabIndex = 30
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "出力"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(18, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 12)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "モード"
        '
        'ButtonOutCapture
        '
        Me.ButtonOutCapture.Location = New System.Drawing.Point(210, 21)
        Me.ButtonOutCapture.Name = "ButtonOutCapture"
        Me.ButtonOutCapture.Size = New System.Drawing.Size(100, 23)
        Me.ButtonOutCapture.TabIndex = 33
        Me.ButtonOutCapture.Text = "3Dカーソルを記憶"
        Me.ButtonOutCapture.UseVisualStyleBackColor = True
        '
        'ComboBoxOutMode
        '
        Me.ComboBoxOutMode.FormattingEnabled = True
        Me.ComboBoxOutMode.Items.AddRange(New Object() {"ワールド", "３Ｄカーソル", "記憶"})
        Me.ComboBoxOutMode.Location = New System.Drawing.Point(61, 23)
        Me.ComboBoxOutMode.Name = "ComboBoxOutMode"
        Me.ComboBoxOutMode.Size = New System.Drawing.Size(123, 20)
        Me.ComboBoxOutMode.TabIndex = 32
        '
        'ButtonExec
        '
        Me.ButtonExec.Location = New System.Drawing.Point(192, 440)
        Me.ButtonExec.Name = "ButtonExec"
        Me.ButtonExec.Size = New System.Drawing.Size(73, 23)
        Me.ButtonExec.TabIndex = 38
        Me.ButtonExec.Text = "変形"
        Me.ButtonExec.UseVisualStyleBackColor = True
        '
        'ButtonGen
        '
        Me.ButtonGen.Location = New System.Drawing.Point(350, 440)
        Me.ButtonGen.Name = "ButtonGen"
        Me.ButtonGen.Size = New System.Drawing.Size(73, 23)
        Me.ButtonGen.TabIndex = 40
        Me.ButtonGen.Text = "生成"
        Me.ButtonGen.UseVisualStyleBackColor = True
        '
        'ButtonUtil
        '
        Me.ButtonUtil.Location = New System.Drawing.Point(62, 440)
        Me.ButtonUtil.Name = "ButtonUtil"
        Me.ButtonUtil.Size = New System.Drawing.Size(75, 23)
        Me.ButtonUtil.TabIndex = 37
        Me.ButtonUtil.Text = "ユーティリティ"
        Me.ButtonUtil.UseVisualStyleBackColor = True
        '
        'ButtonHint
        '
        Me.ButtonHint.Location = New System.Drawing.Point(29, 440)
        Me.ButtonHint.Name = "ButtonHint"
        Me.ButtonHint.Size = New System.Drawing.Size(26, 23)
        Me.ButtonHint.TabIndex = 36
        Me.ButtonHint.Text = "?"
        Me.ButtonHint.UseVisualStyleBackColor = True
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(548, 487)
        Me.Controls.Add(Me.ButtonHint)
        Me.Controls.Add(Me.ButtonUtil)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonLoad)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.ComboBoxCoMode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxModConst)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.NumericUpDownRS)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.ButtonExec)
        Me.Controls.Add(Me.ButtonGen)
        Me.Controls.Add(Me.ButtonCopy)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainWindow"
        Me.Text = "式変形"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.NumericUpDownRS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_z As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_y As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_x As System.Windows.Forms.TextBox
    Friend WithEvents Label_z As System.Windows.Forms.Label
    Friend WithEvents Label_y As System.Windows.Forms.Label
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents ButtonLoad As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCoMode As System.Windows.Forms.ComboBox
    Friend WithEvents LoadDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxModConst As System.Windows.Forms.TextBox
    Friend WithEvents Label_x As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox_f As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_e As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_d As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_c As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_b As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_a As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDownRS As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonExit As System.Windows.Forms.Button
    Friend WithEvents ButtonCopy As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonInCapture As System.Windows.Forms.Button
    Friend WithEvents ComboBoxInMode As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ButtonOutCapture As System.Windows.Forms.Button
    Friend WithEvents ComboBoxOutMode As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonExec As System.Windows.Forms.Button
    Friend WithEvents ButtonGen As System.Windows.Forms.Button
    Friend WithEvents ButtonUtil As System.Windows.Forms.Button
    Friend WithEvents ButtonHint As System.Windows.Forms.Button

End Class
