<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonQuad = New System.Windows.Forms.RadioButton()
        Me.RadioButtonTri = New System.Windows.Forms.RadioButton()
        Me.ButtonNormal = New System.Windows.Forms.Button()
        Me.NumericUpRank = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonReverse = New System.Windows.Forms.Button()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.TextBoxX = New System.Windows.Forms.TextBox()
        Me.TextBoxY = New System.Windows.Forms.TextBox()
        Me.TextBoxZ = New System.Windows.Forms.TextBox()
        Me.ButtonPick = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpRank, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButtonQuad)
        Me.GroupBox1.Controls.Add(Me.RadioButtonTri)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(192, 49)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "タイプ"
        '
        'RadioButtonQuad
        '
        Me.RadioButtonQuad.AutoSize = True
        Me.RadioButtonQuad.Location = New System.Drawing.Point(102, 18)
        Me.RadioButtonQuad.Name = "RadioButtonQuad"
        Me.RadioButtonQuad.Size = New System.Drawing.Size(83, 16)
        Me.RadioButtonQuad.TabIndex = 1
        Me.RadioButtonQuad.Text = "細分割曲面"
        Me.RadioButtonQuad.UseVisualStyleBackColor = True
        '
        'RadioButtonTri
        '
        Me.RadioButtonTri.AutoSize = True
        Me.RadioButtonTri.Checked = True
        Me.RadioButtonTri.Location = New System.Drawing.Point(6, 18)
        Me.RadioButtonTri.Name = "RadioButtonTri"
        Me.RadioButtonTri.Size = New System.Drawing.Size(80, 16)
        Me.RadioButtonTri.TabIndex = 0
        Me.RadioButtonTri.TabStop = True
        Me.RadioButtonTri.Text = "三角メッシュ"
        Me.RadioButtonTri.UseVisualStyleBackColor = True
        '
        'ButtonNormal
        '
        Me.ButtonNormal.Location = New System.Drawing.Point(14, 224)
        Me.ButtonNormal.Name = "ButtonNormal"
        Me.ButtonNormal.Size = New System.Drawing.Size(186, 23)
        Me.ButtonNormal.TabIndex = 1
        Me.ButtonNormal.Text = "順ロフト"
        Me.ButtonNormal.UseVisualStyleBackColor = True
        '
        'NumericUpRank
        '
        Me.NumericUpRank.Location = New System.Drawing.Point(100, 7)
        Me.NumericUpRank.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpRank.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpRank.Name = "NumericUpRank"
        Me.NumericUpRank.Size = New System.Drawing.Size(83, 19)
        Me.NumericUpRank.TabIndex = 3
        Me.NumericUpRank.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpRank.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "階数"
        '
        'ButtonReverse
        '
        Me.ButtonReverse.Location = New System.Drawing.Point(14, 253)
        Me.ButtonReverse.Name = "ButtonReverse"
        Me.ButtonReverse.Size = New System.Drawing.Size(186, 23)
        Me.ButtonReverse.TabIndex = 1
        Me.ButtonReverse.Text = "逆ロフト"
        Me.ButtonReverse.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(12, 300)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(186, 23)
        Me.ButtonEnd.TabIndex = 1
        Me.ButtonEnd.Text = "終了"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'TextBoxX
        '
        Me.TextBoxX.Location = New System.Drawing.Point(50, 87)
        Me.TextBoxX.Name = "TextBoxX"
        Me.TextBoxX.Size = New System.Drawing.Size(150, 19)
        Me.TextBoxX.TabIndex = 5
        Me.TextBoxX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxY
        '
        Me.TextBoxY.Location = New System.Drawing.Point(50, 112)
        Me.TextBoxY.Name = "TextBoxY"
        Me.TextBoxY.Size = New System.Drawing.Size(150, 19)
        Me.TextBoxY.TabIndex = 5
        Me.TextBoxY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxZ
        '
        Me.TextBoxZ.Location = New System.Drawing.Point(50, 137)
        Me.TextBoxZ.Name = "TextBoxZ"
        Me.TextBoxZ.Size = New System.Drawing.Size(149, 19)
        Me.TextBoxZ.TabIndex = 5
        Me.TextBoxZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ButtonPick
        '
        Me.ButtonPick.Location = New System.Drawing.Point(100, 172)
        Me.ButtonPick.Name = "ButtonPick"
        Me.ButtonPick.Size = New System.Drawing.Size(99, 23)
        Me.ButtonPick.TabIndex = 6
        Me.ButtonPick.Text = "座標指定"
        Me.ButtonPick.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 94)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 12)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "X"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 119)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(12, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Y"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(12, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Z"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(233, 335)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButtonPick)
        Me.Controls.Add(Me.TextBoxZ)
        Me.Controls.Add(Me.TextBoxY)
        Me.Controls.Add(Me.TextBoxX)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumericUpRank)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.ButtonReverse)
        Me.Controls.Add(Me.ButtonNormal)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.Text = "PointLoft"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpRank, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonQuad As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonTri As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonNormal As System.Windows.Forms.Button
    Friend WithEvents NumericUpRank As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonReverse As System.Windows.Forms.Button
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents TextBoxX As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxY As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxZ As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPick As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
