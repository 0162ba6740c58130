<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShowBase
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelBase0 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelBase1 As System.Windows.Forms.Label
    Friend WithEvents LabelBase2 As System.Windows.Forms.Label
    Friend WithEvents LabelBase3 As System.Windows.Forms.Label
    Friend WithEvents LabelBase4 As System.Windows.Forms.Label
    Friend WithEvents LabelBase5 As System.Windows.Forms.Label
    Friend WithEvents LabelBase6 As System.Windows.Forms.Label
    Friend WithEvents LabelBase7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LabelBase8 As System.Windows.Forms.Label
    Friend WithEvents LabelBase9 As System.Windows.Forms.Label
    Friend WithEvents LabelBase10 As System.Windows.Forms.Label
    Friend WithEvents LabelBase11 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelBase0 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelBase1 = New System.Windows.Forms.Label()
        Me.LabelBase2 = New System.Windows.Forms.Label()
        Me.LabelBase3 = New System.Windows.Forms.Label()
        Me.LabelBase4 = New System.Windows.Forms.Label()
        Me.LabelBase5 = New System.Windows.Forms.Label()
        Me.LabelBase6 = New System.Windows.Forms.Label()
        Me.LabelBase7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LabelBase8 = New System.Windows.Forms.Label()
        Me.LabelBase9 = New System.Windows.Forms.Label()
        Me.LabelBase10 = New System.Windows.Forms.Label()
        Me.LabelBase11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "柱脚形式 ："
        '
        'LabelBase0
        '
        Me.LabelBase0.Location = New System.Drawing.Point(80, 12)
        Me.LabelBase0.Name = "LabelBase0"
        Me.LabelBase0.Size = New System.Drawing.Size(132, 16)
        Me.LabelBase0.TabIndex = 2
        Me.LabelBase0.Text = "Base0"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.LabelBase7)
        Me.GroupBox1.Controls.Add(Me.LabelBase6)
        Me.GroupBox1.Controls.Add(Me.LabelBase5)
        Me.GroupBox1.Controls.Add(Me.LabelBase4)
        Me.GroupBox1.Controls.Add(Me.LabelBase3)
        Me.GroupBox1.Controls.Add(Me.LabelBase2)
        Me.GroupBox1.Controls.Add(Me.LabelBase1)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(252, 128)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "形状"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(156, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "X方向"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(204, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 15)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Y方向"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 15)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "ベースプレートの寸法"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 60)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 15)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "アンカーボルトの間隔"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 15)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "アンカーボルトの本数"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(94, 15)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "アンカーボルトの径"
        '
        'LabelBase1
        '
        Me.LabelBase1.Location = New System.Drawing.Point(144, 40)
        Me.LabelBase1.Name = "LabelBase1"
        Me.LabelBase1.Size = New System.Drawing.Size(48, 16)
        Me.LabelBase1.TabIndex = 3
        Me.LabelBase1.Text = "Base1"
        Me.LabelBase1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelBase2
        '
        Me.LabelBase2.Location = New System.Drawing.Point(192, 40)
        Me.LabelBase2.Name = "LabelBase2"
        Me.LabelBase2.Size = New System.Drawing.Size(48, 16)
        Me.LabelBase2.TabIndex = 4
        Me.LabelBase2.Text = "Base2"
        Me.LabelBase2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelBase3
        '
        Me.LabelBase3.Location = New System.Drawing.Point(144, 60)
        Me.LabelBase3.Name = "LabelBase3"
        Me.LabelBase3.Size = New System.Drawing.Size(48, 16)
        Me.LabelBase3.TabIndex = 6
        Me.LabelBase3.Text = "Base3"
        Me.LabelBase3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelBase4
        '
        Me.LabelBase4.Location = New System.Drawing.Point(192, 60)
        Me.LabelBase4.Name = "LabelBase4"
        Me.LabelBase4.Size = New System.Drawing.Size(48, 16)
        Me.LabelBase4.TabIndex = 7
        Me.LabelBase4.Text = "Base4"
        Me.LabelBase4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelBase5
        '
        Me.LabelBase5.Location = New System.Drawing.Point(144, 80)
        Me.LabelBase5.Name = "LabelBase5"
        Me.LabelBase5.Size = New System.Drawing.Size(48, 16)
        Me.LabelBase5.TabIndex = 9
        Me.LabelBase5.Text = "Base5"
        Me.LabelBase5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelBase6
        '
        Me.LabelBase6.Location = New System.Drawing.Point(192, 80)
        Me.LabelBase6.Name = "LabelBase6"
        Me.LabelBase6.Size = New System.Drawing.Size(48, 16)
        Me.LabelBase6.TabIndex = 10
        Me.LabelBase6.Text = "Base6"
        Me.LabelBase6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelBase7
        '
        Me.LabelBase7.Location = New System.Drawing.Point(136, 104)
        Me.LabelBase7.Name = "LabelBase7"
        Me.LabelBase7.Size = New System.Drawing.Size(48, 16)
        Me.LabelBase7.TabIndex = 12
        Me.LabelBase7.Text = "Base7"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.LabelBase11)
        Me.GroupBox2.Controls.Add(Me.LabelBase10)
        Me.GroupBox2.Controls.Add(Me.LabelBase9)
        Me.GroupBox2.Controls.Add(Me.LabelBase8)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 168)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(252, 104)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "埋込み型柱脚の場合"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(108, 15)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "柱鉄骨の埋込み長さ"
        '
        'LabelBase8
        '
        Me.LabelBase8.Location = New System.Drawing.Point(148, 24)
        Me.LabelBase8.Name = "LabelBase8"
        Me.LabelBase8.Size = New System.Drawing.Size(60, 16)
        Me.LabelBase8.TabIndex = 2
        Me.LabelBase8.Text = "Base8"
        '
        'LabelBase9
        '
        Me.LabelBase9.Location = New System.Drawing.Point(168, 44)
        Me.LabelBase9.Name = "LabelBase9"
        Me.LabelBase9.Size = New System.Drawing.Size(60, 16)
        Me.LabelBase9.TabIndex = 5
        Me.LabelBase9.Text = "Base9"
        '
        'LabelBase10
        '
        Me.LabelBase10.Location = New System.Drawing.Point(152, 64)
        Me.LabelBase10.Name = "LabelBase10"
        Me.LabelBase10.Size = New System.Drawing.Size(76, 16)
        Me.LabelBase10.TabIndex = 8
        Me.LabelBase10.Text = "Base10"
        '
        'LabelBase11
        '
        Me.LabelBase11.Location = New System.Drawing.Point(152, 80)
        Me.LabelBase11.Name = "LabelBase11"
        Me.LabelBase11.Size = New System.Drawing.Size(76, 16)
        Me.LabelBase11.TabIndex = 10
        Me.LabelBase11.Text = "Base11"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 44)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 15)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "埋込み部のHOOP間隔"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 15)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "中柱・側柱の別"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(100, 64)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 15)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "X方向 ："
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(100, 80)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 15)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "Y方向 ："
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.Purple
        Me.Label13.Location = New System.Drawing.Point(124, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(14, 15)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "m"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Purple
        Me.Label14.Location = New System.Drawing.Point(136, 44)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(23, 15)
        Me.Label14.TabIndex = 4
        Me.Label14.Text = "mm"
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(96, 280)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(76, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "閉じる"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.Purple
        Me.Label15.Location = New System.Drawing.Point(120, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(23, 15)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "mm"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.Purple
        Me.Label16.Location = New System.Drawing.Point(120, 60)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(23, 15)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "mm"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.Purple
        Me.Label17.Location = New System.Drawing.Point(108, 104)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(23, 15)
        Me.Label17.TabIndex = 15
        Me.Label17.Text = "mm"
        '
        'frmShowBase
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(270, 316)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LabelBase0)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShowBase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = " 柱脚データの表示"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
