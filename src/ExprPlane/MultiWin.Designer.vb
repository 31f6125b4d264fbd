<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiWin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MultiWin))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.CheckBox_T_Dec = New System.Windows.Forms.CheckBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.NumericUpDown_T_Count = New System.Windows.Forms.NumericUpDown
        Me.TextBox_T_End = New System.Windows.Forms.TextBox
        Me.TextBox_T_Start = New System.Windows.Forms.TextBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonExec = New System.Windows.Forms.Button
        Me.ButtonClose = New System.Windows.Forms.Button
        Me.GroupBox4.SuspendLayout()
        CType(Me.NumericUpDown_T_Count, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CheckBox_T_Dec)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.NumericUpDown_T_Count)
        Me.GroupBox4.Controls.Add(Me.TextBox_T_End)
        Me.GroupBox4.Controls.Add(Me.TextBox_T_Start)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(492, 88)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "変数 t"
        '
        'CheckBox_T_Dec
        '
        Me.CheckBox_T_Dec.AutoSize = True
        Me.CheckBox_T_Dec.Location = New System.Drawing.Point(334, 56)
        Me.CheckBox_T_Dec.Name = "CheckBox_T_Dec"
        Me.CheckBox_T_Dec.Size = New System.Drawing.Size(93, 16)
        Me.CheckBox_T_Dec.TabIndex = 6
        Me.CheckBox_T_Dec.Text = "終了値を省略"
        Me.CheckBox_T_Dec.UseVisualStyleBackColor = True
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
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(174, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 12)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "終了値"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 23)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(41, 12)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "開始値"
        '
        'NumericUpDown_T_Count
        '
        Me.NumericUpDown_T_Count.Location = New System.Drawing.Point(379, 23)
        Me.NumericUpDown_T_Count.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.NumericUpDown_T_Count.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown_T_Count.Name = "NumericUpDown_T_Count"
        Me.NumericUpDown_T_Count.Size = New System.Drawing.Size(92, 19)
        Me.NumericUpDown_T_Count.TabIndex = 5
        Me.NumericUpDown_T_Count.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown_T_Count.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'TextBox_T_End
        '
        Me.TextBox_T_End.Location = New System.Drawing.Point(217, 20)
        Me.TextBox_T_End.Name = "TextBox_T_End"
        Me.TextBox_T_End.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_T_End.TabIndex = 4
        '
        'TextBox_T_Start
        '
        Me.TextBox_T_Start.Location = New System.Drawing.Point(50, 20)
        Me.TextBox_T_Start.Name = "TextBox_T_Start"
        Me.TextBox_T_Start.Size = New System.Drawing.Size(100, 19)
        Me.TextBox_T_Start.TabIndex = 2
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(346, 115)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 8
        Me.ButtonCancel.Text = "キャンセル"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonExec
        '
        Me.ButtonExec.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.ButtonExec.Location = New System.Drawing.Point(254, 115)
        Me.ButtonExec.Name = "ButtonExec"
        Me.ButtonExec.Size = New System.Drawing.Size(75, 23)
        Me.ButtonExec.TabIndex = 7
        Me.ButtonExec.Text = "生成"
        Me.ButtonExec.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.DialogResult = System.Windows.Forms.DialogResult.No
        Me.ButtonClose.Location = New System.Drawing.Point(431, 115)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 23)
        Me.ButtonClose.TabIndex = 9
        Me.ButtonClose.Text = "閉じる"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'MultiWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(518, 152)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.ButtonExec)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBox4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MultiWin"
        Me.Text = "マルチ生成"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.NumericUpDown_T_Count, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_T_Dec As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown_T_Count As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox_T_End As System.Windows.Forms.TextBox
    Friend WithEvents TextBox_T_Start As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonExec As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
End Class
