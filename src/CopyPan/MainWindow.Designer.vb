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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWindow))
        Me.ButtonCopy = New System.Windows.Forms.Button
        Me.ButtonExit = New System.Windows.Forms.Button
        Me.CheckBoxGroup = New System.Windows.Forms.CheckBox
        Me.RadioOld = New System.Windows.Forms.RadioButton
        Me.RadioNew = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioOldHide = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBoxInMode = New System.Windows.Forms.ComboBox
        Me.ButtonInMem = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.ComboBoxOutMode = New System.Windows.Forms.ComboBox
        Me.ButtonOutMem = New System.Windows.Forms.Button
        Me.ButtonMove = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonCopy
        '
        Me.ButtonCopy.Location = New System.Drawing.Point(223, 139)
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCopy.TabIndex = 4
        Me.ButtonCopy.Text = "コピー"
        Me.ButtonCopy.UseVisualStyleBackColor = True
        '
        'ButtonExit
        '
        Me.ButtonExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonExit.Location = New System.Drawing.Point(397, 139)
        Me.ButtonExit.Name = "ButtonExit"
        Me.ButtonExit.Size = New System.Drawing.Size(75, 23)
        Me.ButtonExit.TabIndex = 5
        Me.ButtonExit.Text = "終了"
        Me.ButtonExit.UseVisualStyleBackColor = True
        '
        'CheckBoxGroup
        '
        Me.CheckBoxGroup.AutoSize = True
        Me.CheckBoxGroup.Location = New System.Drawing.Point(12, 109)
        Me.CheckBoxGroup.Name = "CheckBoxGroup"
        Me.CheckBoxGroup.Size = New System.Drawing.Size(117, 16)
        Me.CheckBoxGroup.TabIndex = 3
        Me.CheckBoxGroup.Text = "元のグループに格納"
        Me.CheckBoxGroup.UseVisualStyleBackColor = True
        '
        'RadioOld
        '
        Me.RadioOld.AutoSize = True
        Me.RadioOld.Location = New System.Drawing.Point(25, 18)
        Me.RadioOld.Name = "RadioOld"
        Me.RadioOld.Size = New System.Drawing.Size(102, 16)
        Me.RadioOld.TabIndex = 1
        Me.RadioOld.Text = "元の図形を選択"
        Me.RadioOld.UseVisualStyleBackColor = True
        '
        'RadioNew
        '
        Me.RadioNew.AutoSize = True
        Me.RadioNew.Checked = True
        Me.RadioNew.Location = New System.Drawing.Point(25, 39)
        Me.RadioNew.Name = "RadioNew"
        Me.RadioNew.Size = New System.Drawing.Size(111, 16)
        Me.RadioNew.TabIndex = 2
        Me.RadioNew.TabStop = True
        Me.RadioNew.Text = "新しい図形を選択"
        Me.RadioNew.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioOldHide)
        Me.GroupBox1.Controls.Add(Me.RadioOld)
        Me.GroupBox1.Controls.Add(Me.RadioNew)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(156, 82)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "コピー後の選択状態"
        '
        'RadioOldHide
        '
        Me.RadioOldHide.AutoSize = True
        Me.RadioOldHide.Location = New System.Drawing.Point(25, 62)
        Me.RadioOldHide.Name = "RadioOldHide"
        Me.RadioOldHide.Size = New System.Drawing.Size(100, 16)
        Me.RadioOldHide.TabIndex = 3
        Me.RadioOldHide.TabStop = True
        Me.RadioOldHide.Text = "元の図形を隠す"
        Me.RadioOldHide.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(187, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "読取座標系"
        '
        'ComboBoxInMode
        '
        Me.ComboBoxInMode.FormattingEnabled = True
        Me.ComboBoxInMode.Items.AddRange(New Object() {"ワールド", "３Ｄカーソル", "記憶"})
        Me.ComboBoxInMode.Location = New System.Drawing.Point(258, 30)
        Me.ComboBoxInMode.Name = "ComboBoxInMode"
        Me.ComboBoxInMode.Size = New System.Drawing.Size(121, 20)
        Me.ComboBoxInMode.TabIndex = 1
        '
        'ButtonInMem
        '
        Me.ButtonInMem.Location = New System.Drawing.Point(397, 27)
        Me.ButtonInMem.Name = "ButtonInMem"
        Me.ButtonInMem.Size = New System.Drawing.Size(75, 23)
        Me.ButtonInMem.TabIndex = 2
        Me.ButtonInMem.Text = "記憶"
        Me.ButtonInMem.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(187, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "書込座標系"
        '
        'ComboBoxOutMode
        '
        Me.ComboBoxOutMode.FormattingEnabled = True
        Me.ComboBoxOutMode.Items.AddRange(New Object() {"ワールド", "３Ｄカーソル", "記憶"})
        Me.ComboBoxOutMode.Location = New System.Drawing.Point(258, 70)
        Me.ComboBoxOutMode.Name = "ComboBoxOutMode"
        Me.ComboBoxOutMode.Size = New System.Drawing.Size(121, 20)
        Me.ComboBoxOutMode.TabIndex = 1
        '
        'ButtonOutMem
        '
        Me.ButtonOutMem.Location = New System.Drawing.Point(397, 67)
        Me.ButtonOutMem.Name = "ButtonOutMem"
        Me.ButtonOutMem.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOutMem.TabIndex = 2
        Me.ButtonOutMem.Text = "記憶"
        Me.ButtonOutMem.UseVisualStyleBackColor = True
        '
        'ButtonMove
        '
        Me.ButtonMove.Location = New System.Drawing.Point(304, 139)
        Me.ButtonMove.Name = "ButtonMove"
        Me.ButtonMove.Size = New System.Drawing.Size(75, 23)
        Me.ButtonMove.TabIndex = 4
        Me.ButtonMove.Text = "移動"
        Me.ButtonMove.UseVisualStyleBackColor = True
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(494, 182)
        Me.Controls.Add(Me.ButtonOutMem)
        Me.Controls.Add(Me.ButtonInMem)
        Me.Controls.Add(Me.ComboBoxOutMode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBoxInMode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CheckBoxGroup)
        Me.Controls.Add(Me.ButtonExit)
        Me.Controls.Add(Me.ButtonMove)
        Me.Controls.Add(Me.ButtonCopy)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainWindow"
        Me.Text = "コピーパネル"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonCopy As System.Windows.Forms.Button
    Friend WithEvents ButtonExit As System.Windows.Forms.Button
    Friend WithEvents CheckBoxGroup As System.Windows.Forms.CheckBox
    Friend WithEvents RadioOld As System.Windows.Forms.RadioButton
    Friend WithEvents RadioNew As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioOldHide As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxInMode As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonInMem As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOutMode As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonOutMem As System.Windows.Forms.Button
    Friend WithEvents ButtonMove As System.Windows.Forms.Button

End Class
