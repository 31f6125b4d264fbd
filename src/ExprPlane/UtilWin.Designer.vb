<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UtilWin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UtilWin))
        Me.ButtonPar1Read = New System.Windows.Forms.Button()
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxPar1Cnt = New System.Windows.Forms.TextBox()
        Me.ButtonPar1Get = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OpenFileDialogPoints = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ButtonPar2Get = New System.Windows.Forms.Button()
        Me.TextBoxPar2Cnt = New System.Windows.Forms.TextBox()
        Me.ButtonPar2Read = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonPar1Read
        '
        Me.ButtonPar1Read.Location = New System.Drawing.Point(29, 66)
        Me.ButtonPar1Read.Name = "ButtonPar1Read"
        Me.ButtonPar1Read.Size = New System.Drawing.Size(75, 23)
        Me.ButtonPar1Read.TabIndex = 3
        Me.ButtonPar1Read.Tag = "0"
        Me.ButtonPar1Read.Text = "読込"
        Me.ButtonPar1Read.UseVisualStyleBackColor = True
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(382, 149)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(75, 23)
        Me.ButtonClose.TabIndex = 10
        Me.ButtonClose.Text = "閉じる"
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "頂点数"
        '
        'TextBoxPar1Cnt
        '
        Me.TextBoxPar1Cnt.Location = New System.Drawing.Point(116, 30)
        Me.TextBoxPar1Cnt.Name = "TextBoxPar1Cnt"
        Me.TextBoxPar1Cnt.ReadOnly = True
        Me.TextBoxPar1Cnt.Size = New System.Drawing.Size(75, 19)
        Me.TextBoxPar1Cnt.TabIndex = 2
        Me.TextBoxPar1Cnt.TabStop = False
        Me.TextBoxPar1Cnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ButtonPar1Get
        '
        Me.ButtonPar1Get.Location = New System.Drawing.Point(116, 66)
        Me.ButtonPar1Get.Name = "ButtonPar1Get"
        Me.ButtonPar1Get.Size = New System.Drawing.Size(75, 23)
        Me.ButtonPar1Get.TabIndex = 4
        Me.ButtonPar1Get.Tag = "0"
        Me.ButtonPar1Get.Text = "取得"
        Me.ButtonPar1Get.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ButtonPar1Get)
        Me.GroupBox1.Controls.Add(Me.TextBoxPar1Cnt)
        Me.GroupBox1.Controls.Add(Me.ButtonPar1Read)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 122)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "点列1"
        '
        'OpenFileDialogPoints
        '
        Me.OpenFileDialogPoints.DefaultExt = "csv"
        Me.OpenFileDialogPoints.FileName = "Points.csv"
        Me.OpenFileDialogPoints.Filter = "Text(*.txt)|*.txt|CSV(*.csv)|*.csv|All files (*.*)|*.*"
        Me.OpenFileDialogPoints.Title = "点列読込"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.ButtonPar2Get)
        Me.GroupBox2.Controls.Add(Me.TextBoxPar2Cnt)
        Me.GroupBox2.Controls.Add(Me.ButtonPar2Read)
        Me.GroupBox2.Location = New System.Drawing.Point(243, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(214, 122)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "点列2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "頂点数"
        '
        'ButtonPar2Get
        '
        Me.ButtonPar2Get.Location = New System.Drawing.Point(115, 66)
        Me.ButtonPar2Get.Name = "ButtonPar2Get"
        Me.ButtonPar2Get.Size = New System.Drawing.Size(75, 23)
        Me.ButtonPar2Get.TabIndex = 9
        Me.ButtonPar2Get.Tag = "1"
        Me.ButtonPar2Get.Text = "取得"
        Me.ButtonPar2Get.UseVisualStyleBackColor = True
        '
        'TextBoxPar2Cnt
        '
        Me.TextBoxPar2Cnt.Location = New System.Drawing.Point(116, 30)
        Me.TextBoxPar2Cnt.Name = "TextBoxPar2Cnt"
        Me.TextBoxPar2Cnt.ReadOnly = True
        Me.TextBoxPar2Cnt.Size = New System.Drawing.Size(75, 19)
        Me.TextBoxPar2Cnt.TabIndex = 7
        Me.TextBoxPar2Cnt.TabStop = False
        Me.TextBoxPar2Cnt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ButtonPar2Read
        '
        Me.ButtonPar2Read.Location = New System.Drawing.Point(29, 66)
        Me.ButtonPar2Read.Name = "ButtonPar2Read"
        Me.ButtonPar2Read.Size = New System.Drawing.Size(75, 23)
        Me.ButtonPar2Read.TabIndex = 8
        Me.ButtonPar2Read.Tag = "1"
        Me.ButtonPar2Read.Text = "読込"
        Me.ButtonPar2Read.UseVisualStyleBackColor = True
        '
        'UtilWin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(469, 192)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonClose)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "UtilWin"
        Me.Text = "ユーティリティ"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonPar1Read As System.Windows.Forms.Button
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPar1Cnt As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPar1Get As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OpenFileDialogPoints As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonPar2Get As System.Windows.Forms.Button
    Friend WithEvents TextBoxPar2Cnt As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPar2Read As System.Windows.Forms.Button
End Class
