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
        Me.CheckBox_U_Dec = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.NumericUpDown_U_Count = New System.Windows.Forms.NumericUpDown()
        Me.TextBox_U_End = New System.Windows.Forms.TextBox()
        Me.TextBox_U_Start = New System.Windows.Forms.TextBox()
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox_z = New System.Windows.Forms.TextBox()
        Me.TextBox_y = New System.Windows.Forms.TextBox()
        Me.TextBox_x = New System.Windows.Forms.TextBox()
        Me.Label_z = New System.Windows.Forms.Label()
        Me.Label_y = New System.Windows.Forms.Label()
        Me.Label_x = New System.Windows.Forms.Label()
        Me.ButtonExit = New System.Windows.Forms.Button()
        Me.ButtonExec = New System.Windows.Forms.Button()
        Me.CheckBox_U_Close = New System.Windows.Forms.CheckBox()
        Me.CheckBox_V_Close = New System.Windows.Forms.CheckBox()
        Me.TextBox_V_Start = New System.Windows.Forms.TextBox()
        Me.TextBox_V_End = New System.Windows.Forms.TextBox()
        Me.NumericUpDown_V_Count = New System.Windows.Forms.NumericUpDown()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CheckBox_V_Dec = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBoxType = New System.Windows.Forms.ComboBox()
        Me.CheckBoxRev = New System.Windows.Forms.CheckBox()
        Me.ComboBoxCoMode = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ButtonLoad = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.LoadDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.TextBoxModConst = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumericUpDownRS = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxU3D = New System.Windows.Forms.CheckBox()
        Me.ButtonMulti = New System.Windows.Forms.Button()
        Me.ButtonUtil = New System.Windows.Forms.Button()
        Me.ButtonHint = New System.Windows.Forms.Button()
        CType(Me.NumericUpDown_U_Count, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown_V_Count, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDownRS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBox_U_Dec
        '
        Me.CheckBox_U_Dec.AutoSize = True
        Me.CheckBox_U_Dec.Location = New System.Drawing.Point(340, 54)
        Me.CheckBox_U_Dec.Name = "CheckBox_U_Dec"
        Me.CheckBox_U_Dec.Size = New System.Drawing.Size(93, 16)
        Me.CheckBox_U_Dec.TabIndex = 34
        Me.CheckBox_U_Dec.Text = "終了値を省略"
        Me.CheckBox_U_Dec.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(338, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 12)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "分割数"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(180, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 12)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "終了値"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 21)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 27
        Me.Label10.Text = "開始値"
        '
        'NumericUpDown_U_Count
        '
        Me.NumericUpDown_U_Count.Location = New System.Drawing.Point(385, 21)
        Me.NumericUpDown_U_Count.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumericUpDown_U_Count.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_U_Count.Name = "NumericUpDown_U_Count"
        Me.NumericUpDown_U_Count.Size = New System.Drawing.Size(92, 19)
        Me.NumericUpDown_U_Count.TabIndex = 32
        Me.NumericUpDown_U_Count.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_U_Count.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'TextBox_U_End
        '
        Me.TextBox_U_End.Location = New System.Drawing.Point(223, 18)
        Me.TextBox_U_End.Name = "TextBox_U_End"
        Me.TextBox_U_End.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_U_End.TabIndex = 30
        '
        'TextBox_U_Start
        '
        Me.TextBox_U_Start.Location = New System.Drawing.Point(56, 18)
        Me.TextBox_U_Start.Name = "TextBox_U_Start"
        Me.TextBox_U_Start.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_U_Start.TabIndex = 28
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
        Me.GroupBox2.Location = New System.Drawing.Point(26, 165)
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox_z)
        Me.GroupBox1.Controls.Add(Me.TextBox_y)
        Me.GroupBox1.Controls.Add(Me.TextBox_x)
        Me.GroupBox1.Controls.Add(Me.Label_z)
        Me.GroupBox1.Controls.Add(Me.Label_y)
        Me.GroupBox1.Controls.Add(Me.Label_x)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 39)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(506, 120)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "式"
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
        'Label_x
        '
        Me.Label_x.AutoSize = True
        Me.Label_x.Location = New System.Drawing.Point(18, 28)
        Me.Label_x.Name = "Label_x"
        Me.Label_x.Size = New System.Drawing.Size(17, 12)
        Me.Label_x.TabIndex = 7
        Me.Label_x.Text = "x="
        '
        'ButtonExit
        '
        Me.ButtonExit.Location = New System.Drawing.Point(435, 516)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(73, 23)
        Me.ButtonExit.TabIndex = 54
        Me.ButtonExit.Text = "終了"
        Me.ButtonExit.UseVisualStyleBackColor = True
        '
        'ButtonExec
        '
        Me.ButtonExec.Location = New System.Drawing.Point(274, 516)
        Me.ButtonExec.Name = "ButtonExec"
        Me.ButtonExec.Size = New System.Drawing.Size(73, 23)
        Me.ButtonExec.TabIndex = 52
        Me.ButtonExec.Text = "生成(&G)"
        Me.ButtonExec.UseVisualStyleBackColor = True
        '
        'CheckBox_U_Close
        '
        Me.CheckBox_U_Close.AutoSize = True
        Me.CheckBox_U_Close.Location = New System.Drawing.Point(182, 54)
        Me.CheckBox_U_Close.Name = "CheckBox_U_Close"
        Me.CheckBox_U_Close.Size = New System.Drawing.Size(54, 16)
        Me.CheckBox_U_Close.TabIndex = 33
        Me.CheckBox_U_Close.Text = "閉じる"
        Me.CheckBox_U_Close.UseVisualStyleBackColor = True
        '
        'CheckBox_V_Close
        '
        Me.CheckBox_V_Close.AutoSize = True
        Me.CheckBox_V_Close.Location = New System.Drawing.Point(176, 56)
        Me.CheckBox_V_Close.Name = "CheckBox_V_Close"
        Me.CheckBox_V_Close.Size = New System.Drawing.Size(54, 16)
        Me.CheckBox_V_Close.TabIndex = 42
        Me.CheckBox_V_Close.Text = "閉じる"
        Me.CheckBox_V_Close.UseVisualStyleBackColor = True
        '
        'TextBox_V_Start
        '
        Me.TextBox_V_Start.Location = New System.Drawing.Point(50, 20)
        Me.TextBox_V_Start.Name = "TextBox_V_Start"
        Me.TextBox_V_Start.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_V_Start.TabIndex = 37
        '
        'TextBox_V_End
        '
        Me.TextBox_V_End.Location = New System.Drawing.Point(217, 20)
        Me.TextBox_V_End.Name = "TextBox_V_End"
        Me.TextBox_V_End.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_V_End.TabIndex = 39
        '
        'NumericUpDown_V_Count
        '
        Me.NumericUpDown_V_Count.Location = New System.Drawing.Point(379, 23)
        Me.NumericUpDown_V_Count.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumericUpDown_V_Count.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_V_Count.Name = "NumericUpDown_V_Count"
        Me.NumericUpDown_V_Count.Size = New System.Drawing.Size(92, 19)
        Me.NumericUpDown_V_Count.TabIndex = 41
        Me.NumericUpDown_V_Count.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_V_Count.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 23)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 36
        Me.Label13.Text = "開始値"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(174, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 12)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "終了値"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(332, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 12)
        Me.Label15.TabIndex = 40
        Me.Label15.Text = "分割数"
        '
        'CheckBox_V_Dec
        '
        Me.CheckBox_V_Dec.AutoSize = True
        Me.CheckBox_V_Dec.Location = New System.Drawing.Point(334, 56)
        Me.CheckBox_V_Dec.Name = "CheckBox_V_Dec"
        Me.CheckBox_V_Dec.Size = New System.Drawing.Size(93, 16)
        Me.CheckBox_V_Dec.TabIndex = 43
        Me.CheckBox_V_Dec.Text = "終了値を省略"
        Me.CheckBox_V_Dec.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CheckBox_U_Dec)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.NumericUpDown_U_Count)
        Me.GroupBox3.Controls.Add(Me.TextBox_U_End)
        Me.GroupBox3.Controls.Add(Me.TextBox_U_Start)
        Me.GroupBox3.Controls.Add(Me.CheckBox_U_Close)
        Me.GroupBox3.Location = New System.Drawing.Point(32, 289)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(498, 81)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "変数 u"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckBox_V_Dec)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_V_Count)
        Me.GroupBox4.Controls.Add(Me.TextBox_V_End)
        Me.GroupBox4.Controls.Add(Me.TextBox_V_Start)
        Me.GroupBox4.Controls.Add(Me.CheckBox_V_Close)
        Me.GroupBox4.Location = New System.Drawing.Point(37, 383)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(492, 88)
        Me.GroupBox4.TabIndex = 35
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "変数 v"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(50, 485)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(31, 12)
        Me.Label16.TabIndex = 44
        Me.Label16.Text = "タイプ"
        '
        'ComboBoxType
        '
        Me.ComboBoxType.FormattingEnabled = True
        Me.ComboBoxType.Items.AddRange(New Object() {"三角メッシュ1", "三角メッシュ２", "細分割曲面", "Ｕライン", "Ｖライン", "頂点"})
        Me.ComboBoxType.Location = New System.Drawing.Point(87, 477)
        Me.ComboBoxType.Name = "ComboBoxType"
        Me.ComboBoxType.Size = New System.Drawing.Size(121, 20)
        Me.ComboBoxType.TabIndex = 45
        '
        'CheckBoxRev
        '
        Me.CheckBoxRev.AutoSize = True
        Me.CheckBoxRev.Location = New System.Drawing.Point(223, 479)
        Me.CheckBoxRev.Name = "CheckBoxRev"
        Me.CheckBoxRev.Size = New System.Drawing.Size(57, 16)
        Me.CheckBoxRev.TabIndex = 46
        Me.CheckBoxRev.Text = "裏返し"
        Me.CheckBoxRev.UseVisualStyleBackColor = True
        '
        'ComboBoxCoMode
        '
        Me.ComboBoxCoMode.FormattingEnabled = True
        Me.ComboBoxCoMode.Items.AddRange(New Object() {"直交座標", "円筒座標", "球座標", "回転座標", "放物柱座標", "楕円柱座標", "回転放物面座標", "扁長回転楕円面座標", "扁平回転楕円面座標", "双極座標", "円環座標", "等角写像０１", "等角写像０２", "等角写像０３", "等角写像０４", "等角写像０５", "等角写像０６", "等角写像０７", "等角写像０８", "等角写像０９", "等角写像１０", "等角写像１１", "等角写像１２", "等角写像１３", "等角写像１４", "等角写像１５", "等角写像１６", "等角写像１７"})
        Me.ComboBoxCoMode.Location = New System.Drawing.Point(87, 6)
        Me.ComboBoxCoMode.Name = "ComboBoxCoMode"
        Me.ComboBoxCoMode.Size = New System.Drawing.Size(121, 20)
        Me.ComboBoxCoMode.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(30, 9)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(57, 12)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "座標モード"
        '
        'ButtonLoad
        '
        Me.ButtonLoad.Location = New System.Drawing.Point(24, 516)
        Me.ButtonLoad.Name = "ButtonLoad"
        Me.ButtonLoad.Size = New System.Drawing.Size(75, 23)
        Me.ButtonLoad.TabIndex = 49
        Me.ButtonLoad.Text = "読込"
        Me.ButtonLoad.UseVisualStyleBackColor = True
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(106, 515)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(75, 23)
        Me.ButtonSave.TabIndex = 50
        Me.ButtonSave.Text = "保存"
        Me.ButtonSave.UseVisualStyleBackColor = True
        '
        'LoadDialog
        '
        Me.LoadDialog.FileName = "ExprPlane.txt"
        Me.LoadDialog.Filter = "Text Files(*.txt)|*.txt"
        '
        'SaveDialog
        '
        Me.SaveDialog.FileName = "ExprPlane.txt"
        Me.SaveDialog.Filter = "Text Files(*.txt)|*.txt"
        '
        'TextBoxModConst
        '
        Me.TextBoxModConst.Location = New System.Drawing.Point(274, 5)
        Me.TextBoxModConst.Name = "TextBoxModConst"
        Me.TextBoxModConst.Size = New System.Drawing.Size(90, 19)
        Me.TextBoxModConst.TabIndex = 3
        Me.TextBoxModConst.Text = "1.0"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(215, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "座標定数"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(370, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "乱数種"
        '
        'NumericUpDownRS
        '
        Me.NumericUpDownRS.Location = New System.Drawing.Point(417, 6)
        Me.NumericUpDownRS.Maximum = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.NumericUpDownRS.Name = "NumericUpDownRS"
        Me.NumericUpDownRS.Size = New System.Drawing.Size(92, 19)
        Me.NumericUpDownRS.TabIndex = 5
        Me.NumericUpDownRS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckBoxU3D
        '
        Me.CheckBoxU3D.AutoSize = True
        Me.CheckBoxU3D.Location = New System.Drawing.Point(287, 479)
        Me.CheckBoxU3D.Name = "CheckBoxU3D"
        Me.CheckBoxU3D.Size = New System.Drawing.Size(100, 16)
        Me.CheckBoxU3D.TabIndex = 47
        Me.CheckBoxU3D.Text = "3Dカーソル使用"
        Me.CheckBoxU3D.UseVisualStyleBackColor = True
        '
        'ButtonMulti
        '
        Me.ButtonMulti.Location = New System.Drawing.Point(354, 516)
        Me.ButtonMulti.Name = "ButtonMulti"
        Me.ButtonMulti.Size = New System.Drawing.Size(75, 23)
        Me.ButtonMulti.TabIndex = 53
        Me.ButtonMulti.Text = "マルチ生成"
        Me.ButtonMulti.UseVisualStyleBackColor = True
        '
        'ButtonUtil
        '
        Me.ButtonUtil.Location = New System.Drawing.Point(187, 516)
        Me.ButtonUtil.Name = "ButtonUtil"
        Me.ButtonUtil.Size = New System.Drawing.Size(75, 23)
        Me.ButtonUtil.TabIndex = 51
        Me.ButtonUtil.Text = "ユーティリティ"
        Me.ButtonUtil.UseVisualStyleBackColor = True
        '
        'ButtonHint
        '
        Me.ButtonHint.Location = New System.Drawing.Point(479, 475)
        Me.ButtonHint.Name = "ButtonHint"
        Me.ButtonHint.Size = New System.Drawing.Size(29, 23)
        Me.ButtonHint.TabIndex = 48
        Me.ButtonHint.Text = "?"
        Me.ButtonHint.UseVisualStyleBackColor = True
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 572)
        Me.Controls.Add(Me.ButtonHint)
        Me.Controls.Add(Me.ButtonUtil)
        Me.Controls.Add(Me.ButtonMulti)
        Me.Controls.Add(Me.CheckBoxU3D)
        Me.Controls.Add(Me.NumericUpDownRS)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBoxModConst)
        Me.Controls.Add(Me.ButtonSave)
        Me.Controls.Add(Me.ButtonLoad)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.ComboBoxCoMode)
        Me.Controls.Add(Me.CheckBoxRev)
        Me.Controls.Add(Me.ComboBoxType)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.ButtonExec)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainWindow"
        Me.Text = "式プレーン"
        CType(Me.NumericUpDown_U_Count, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpDown_V_Count, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDownRS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox_U_Dec As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_U_Count As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox_U_End As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_U_Start As System.Windows.Forms.TextBox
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox_z As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_y As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_x As System.Windows.Forms.TextBox
    Friend WithEvents Label_z As System.Windows.Forms.Label
    Friend WithEvents Label_y As System.Windows.Forms.Label
    Friend WithEvents Label_x As System.Windows.Forms.Label
    Friend WithEvents ButtonExit As System.Windows.Forms.Button
    Friend WithEvents ButtonExec As System.Windows.Forms.Button
    Friend WithEvents CheckBox_U_Close As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_V_Close As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox_V_Start As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_V_End As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDown_V_Count As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_V_Dec As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxType As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBoxRev As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxCoMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ButtonLoad As System.Windows.Forms.Button
    Friend WithEvents ButtonSave As System.Windows.Forms.Button
    Friend WithEvents LoadDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TextBoxModConst As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownRS As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxU3D As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonMulti As System.Windows.Forms.Button
    Friend WithEvents ButtonUtil As System.Windows.Forms.Button
    Friend WithEvents ButtonHint As System.Windows.Forms.Button

End Class
