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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonPut9 = New System.Windows.Forms.Button()
        Me.ButtonPut8 = New System.Windows.Forms.Button()
        Me.ButtonPut7 = New System.Windows.Forms.Button()
        Me.ButtonPut6 = New System.Windows.Forms.Button()
        Me.ButtonPut5 = New System.Windows.Forms.Button()
        Me.ButtonPut4 = New System.Windows.Forms.Button()
        Me.ButtonPut3 = New System.Windows.Forms.Button()
        Me.ButtonPut2 = New System.Windows.Forms.Button()
        Me.ButtonPut1 = New System.Windows.Forms.Button()
        Me.ButtonMem9 = New System.Windows.Forms.Button()
        Me.ButtonMem8 = New System.Windows.Forms.Button()
        Me.ButtonMem7 = New System.Windows.Forms.Button()
        Me.ButtonMem6 = New System.Windows.Forms.Button()
        Me.ButtonMem5 = New System.Windows.Forms.Button()
        Me.ButtonMem4 = New System.Windows.Forms.Button()
        Me.ButtonMem3 = New System.Windows.Forms.Button()
        Me.ButtonMem2 = New System.Windows.Forms.Button()
        Me.ButtonMem1 = New System.Windows.Forms.Button()
        Me.ButtonMem0 = New System.Windows.Forms.Button()
        Me.ButtonPut0 = New System.Windows.Forms.Button()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "記憶"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "設定"
        '
        'ButtonPut9
        '
        Me.ButtonPut9.Location = New System.Drawing.Point(317, 18)
        Me.ButtonPut9.Name = "ButtonPut9"
        Me.ButtonPut9.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut9.TabIndex = 10
        Me.ButtonPut9.Tag = "9"
        Me.ButtonPut9.Text = "10"
        Me.ButtonPut9.UseVisualStyleBackColor = True
        '
        'ButtonPut8
        '
        Me.ButtonPut8.Location = New System.Drawing.Point(287, 18)
        Me.ButtonPut8.Name = "ButtonPut8"
        Me.ButtonPut8.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut8.TabIndex = 9
        Me.ButtonPut8.Tag = "8"
        Me.ButtonPut8.Text = "9"
        Me.ButtonPut8.UseVisualStyleBackColor = True
        '
        'ButtonPut7
        '
        Me.ButtonPut7.Location = New System.Drawing.Point(257, 18)
        Me.ButtonPut7.Name = "ButtonPut7"
        Me.ButtonPut7.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut7.TabIndex = 8
        Me.ButtonPut7.Tag = "7"
        Me.ButtonPut7.Text = "8"
        Me.ButtonPut7.UseVisualStyleBackColor = True
        '
        'ButtonPut6
        '
        Me.ButtonPut6.Location = New System.Drawing.Point(227, 18)
        Me.ButtonPut6.Name = "ButtonPut6"
        Me.ButtonPut6.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut6.TabIndex = 7
        Me.ButtonPut6.Tag = "6"
        Me.ButtonPut6.Text = "7"
        Me.ButtonPut6.UseVisualStyleBackColor = True
        '
        'ButtonPut5
        '
        Me.ButtonPut5.Location = New System.Drawing.Point(197, 18)
        Me.ButtonPut5.Name = "ButtonPut5"
        Me.ButtonPut5.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut5.TabIndex = 6
        Me.ButtonPut5.Tag = "5"
        Me.ButtonPut5.Text = "6"
        Me.ButtonPut5.UseVisualStyleBackColor = True
        '
        'ButtonPut4
        '
        Me.ButtonPut4.Location = New System.Drawing.Point(167, 18)
        Me.ButtonPut4.Name = "ButtonPut4"
        Me.ButtonPut4.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut4.TabIndex = 5
        Me.ButtonPut4.Tag = "4"
        Me.ButtonPut4.Text = "5"
        Me.ButtonPut4.UseVisualStyleBackColor = True
        '
        'ButtonPut3
        '
        Me.ButtonPut3.Location = New System.Drawing.Point(137, 18)
        Me.ButtonPut3.Name = "ButtonPut3"
        Me.ButtonPut3.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut3.TabIndex = 4
        Me.ButtonPut3.Tag = "3"
        Me.ButtonPut3.Text = "4"
        Me.ButtonPut3.UseVisualStyleBackColor = True
        '
        'ButtonPut2
        '
        Me.ButtonPut2.Location = New System.Drawing.Point(107, 18)
        Me.ButtonPut2.Name = "ButtonPut2"
        Me.ButtonPut2.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut2.TabIndex = 3
        Me.ButtonPut2.Tag = "2"
        Me.ButtonPut2.Text = "3"
        Me.ButtonPut2.UseVisualStyleBackColor = True
        '
        'ButtonPut1
        '
        Me.ButtonPut1.Location = New System.Drawing.Point(77, 18)
        Me.ButtonPut1.Name = "ButtonPut1"
        Me.ButtonPut1.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut1.TabIndex = 2
        Me.ButtonPut1.Tag = "1"
        Me.ButtonPut1.Text = "2"
        Me.ButtonPut1.UseVisualStyleBackColor = True
        '
        'ButtonMem9
        '
        Me.ButtonMem9.Location = New System.Drawing.Point(317, 49)
        Me.ButtonMem9.Name = "ButtonMem9"
        Me.ButtonMem9.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem9.TabIndex = 21
        Me.ButtonMem9.Tag = "9"
        Me.ButtonMem9.Text = "10"
        Me.ButtonMem9.UseVisualStyleBackColor = True
        '
        'ButtonMem8
        '
        Me.ButtonMem8.Location = New System.Drawing.Point(287, 49)
        Me.ButtonMem8.Name = "ButtonMem8"
        Me.ButtonMem8.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem8.TabIndex = 20
        Me.ButtonMem8.Tag = "8"
        Me.ButtonMem8.Text = "9"
        Me.ButtonMem8.UseVisualStyleBackColor = True
        '
        'ButtonMem7
        '
        Me.ButtonMem7.Location = New System.Drawing.Point(257, 49)
        Me.ButtonMem7.Name = "ButtonMem7"
        Me.ButtonMem7.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem7.TabIndex = 19
        Me.ButtonMem7.Tag = "7"
        Me.ButtonMem7.Text = "8"
        Me.ButtonMem7.UseVisualStyleBackColor = True
        '
        'ButtonMem6
        '
        Me.ButtonMem6.Location = New System.Drawing.Point(227, 49)
        Me.ButtonMem6.Name = "ButtonMem6"
        Me.ButtonMem6.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem6.TabIndex = 18
        Me.ButtonMem6.Tag = "6"
        Me.ButtonMem6.Text = "7"
        Me.ButtonMem6.UseVisualStyleBackColor = True
        '
        'ButtonMem5
        '
        Me.ButtonMem5.Location = New System.Drawing.Point(197, 49)
        Me.ButtonMem5.Name = "ButtonMem5"
        Me.ButtonMem5.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem5.TabIndex = 17
        Me.ButtonMem5.Tag = "5"
        Me.ButtonMem5.Text = "6"
        Me.ButtonMem5.UseVisualStyleBackColor = True
        '
        'ButtonMem4
        '
        Me.ButtonMem4.Location = New System.Drawing.Point(167, 49)
        Me.ButtonMem4.Name = "ButtonMem4"
        Me.ButtonMem4.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem4.TabIndex = 16
        Me.ButtonMem4.Tag = "4"
        Me.ButtonMem4.Text = "5"
        Me.ButtonMem4.UseVisualStyleBackColor = True
        '
        'ButtonMem3
        '
        Me.ButtonMem3.Location = New System.Drawing.Point(137, 49)
        Me.ButtonMem3.Name = "ButtonMem3"
        Me.ButtonMem3.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem3.TabIndex = 15
        Me.ButtonMem3.Tag = "3"
        Me.ButtonMem3.Text = "4"
        Me.ButtonMem3.UseVisualStyleBackColor = True
        '
        'ButtonMem2
        '
        Me.ButtonMem2.Location = New System.Drawing.Point(107, 49)
        Me.ButtonMem2.Name = "ButtonMem2"
        Me.ButtonMem2.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem2.TabIndex = 14
        Me.ButtonMem2.Tag = "2"
        Me.ButtonMem2.Text = "3"
        Me.ButtonMem2.UseVisualStyleBackColor = True
        '
        'ButtonMem1
        '
        Me.ButtonMem1.Location = New System.Drawing.Point(77, 49)
        Me.ButtonMem1.Name = "ButtonMem1"
        Me.ButtonMem1.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem1.TabIndex = 13
        Me.ButtonMem1.Tag = "1"
        Me.ButtonMem1.Text = "2"
        Me.ButtonMem1.UseVisualStyleBackColor = True
        '
        'ButtonMem0
        '
        Me.ButtonMem0.Location = New System.Drawing.Point(47, 49)
        Me.ButtonMem0.Name = "ButtonMem0"
        Me.ButtonMem0.Size = New System.Drawing.Size(25, 23)
        Me.ButtonMem0.TabIndex = 12
        Me.ButtonMem0.Tag = "0"
        Me.ButtonMem0.Text = "1"
        Me.ButtonMem0.UseVisualStyleBackColor = True
        '
        'ButtonPut0
        '
        Me.ButtonPut0.Location = New System.Drawing.Point(47, 18)
        Me.ButtonPut0.Name = "ButtonPut0"
        Me.ButtonPut0.Size = New System.Drawing.Size(25, 23)
        Me.ButtonPut0.TabIndex = 1
        Me.ButtonPut0.Tag = "0"
        Me.ButtonPut0.Text = "1"
        Me.ButtonPut0.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(267, 96)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEnd.TabIndex = 22
        Me.ButtonEnd.Text = "終了"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'MainWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(355, 141)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonPut9)
        Me.Controls.Add(Me.ButtonPut8)
        Me.Controls.Add(Me.ButtonPut7)
        Me.Controls.Add(Me.ButtonPut6)
        Me.Controls.Add(Me.ButtonPut5)
        Me.Controls.Add(Me.ButtonPut4)
        Me.Controls.Add(Me.ButtonPut3)
        Me.Controls.Add(Me.ButtonPut2)
        Me.Controls.Add(Me.ButtonPut1)
        Me.Controls.Add(Me.ButtonMem9)
        Me.Controls.Add(Me.ButtonMem8)
        Me.Controls.Add(Me.ButtonMem7)
        Me.Controls.Add(Me.ButtonMem6)
        Me.Controls.Add(Me.ButtonMem5)
        Me.Controls.Add(Me.ButtonMem4)
        Me.Controls.Add(Me.ButtonMem3)
        Me.Controls.Add(Me.ButtonMem2)
        Me.Controls.Add(Me.ButtonMem1)
        Me.Controls.Add(Me.ButtonMem0)
        Me.Controls.Add(Me.ButtonPut0)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainWindow"
        Me.Text = "グリッドパネル"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonPut9 As System.Windows.Forms.Button
    Friend WithEvents ButtonPut8 As System.Windows.Forms.Button
    Friend WithEvents ButtonPut7 As System.Windows.Forms.Button
    Friend WithEvents ButtonPut6 As System.Windows.Forms.Button
    Friend WithEvents ButtonPut5 As System.Windows.Forms.Button
    Friend WithEvents ButtonPut4 As System.Windows.Forms.Button
    Friend WithEvents ButtonPut3 As System.Windows.Forms.Button
    Friend WithEvents ButtonPut2 As System.Windows.Forms.Button
    Friend WithEvents ButtonPut1 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem9 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem8 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem7 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem6 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem5 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem4 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem3 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem2 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem1 As System.Windows.Forms.Button
    Friend WithEvents ButtonMem0 As System.Windows.Forms.Button
    Friend WithEvents ButtonPut0 As System.Windows.Forms.Button
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button

End Class
