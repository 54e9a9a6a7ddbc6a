<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class smpl_mnu
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Command1 = New System.Windows.Forms.Button
        Me.Command2 = New System.Windows.Forms.Button
        Me.Command3 = New System.Windows.Forms.Button
        Me.Command4 = New System.Windows.Forms.Button
        Me.Command5 = New System.Windows.Forms.Button
        Me.Command6 = New System.Windows.Forms.Button
        Me.Command7 = New System.Windows.Forms.Button
        Me.Command8 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(24, 12)
        Me.Label1.Size = New System.Drawing.Size(220, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "FL-net サンプル メニュー"
        Me.Command1.Location = New System.Drawing.Point(40, 40)
        Me.Command1.Size = New System.Drawing.Size(185, 25)
        Me.Command1.Name = "Command1"
        Me.Command1.TabIndex = 0
        Me.Command1.Text = "初期化"
        Me.Command2.Location = New System.Drawing.Point(40, 72)
        Me.Command2.Size = New System.Drawing.Size(185, 25)
        Me.Command2.Name = "Command2"
        Me.Command2.TabIndex = 1
        Me.Command2.Text = "ノード情報"
        Me.Command3.Location = New System.Drawing.Point(40, 104)
        Me.Command3.Size = New System.Drawing.Size(185, 25)
        Me.Command3.Name = "Command3"
        Me.Command3.TabIndex = 2
        Me.Command3.Text = "ネットワーク情報"
        Me.Command4.Location = New System.Drawing.Point(40, 136)
        Me.Command4.Size = New System.Drawing.Size(185, 25)
        Me.Command4.Name = "Command4"
        Me.Command4.TabIndex = 3
        Me.Command4.Text = "ログ情報"
        Me.Command5.Location = New System.Drawing.Point(40, 168)
        Me.Command5.Size = New System.Drawing.Size(185, 25)
        Me.Command5.Name = "Command5"
        Me.Command5.TabIndex = 4
        Me.Command5.Text = "上位層ステータス設定"
        Me.Command6.Location = New System.Drawing.Point(40, 200)
        Me.Command6.Size = New System.Drawing.Size(185, 25)
        Me.Command6.Name = "Command6"
        Me.Command6.TabIndex = 5
        Me.Command6.Text = "メッセージ送信"
        Me.Command7.Location = New System.Drawing.Point(40, 232)
        Me.Command7.Size = New System.Drawing.Size(185, 25)
        Me.Command7.Name = "Command7"
        Me.Command7.TabIndex = 6
        Me.Command7.Text = "メッセージ受信"
        Me.Command8.Location = New System.Drawing.Point(40, 264)
        Me.Command8.Size = New System.Drawing.Size(185, 25)
        Me.Command8.Name = "Command8"
        Me.Command8.TabIndex = 7
        Me.Command8.Text = "終了"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(265, 300)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.Command5)
        Me.Controls.Add(Me.Command6)
        Me.Controls.Add(Me.Command7)
        Me.Controls.Add(Me.Command8)
        Me.Name = "smpl_mnu"
        Me.Text = "PCI Sample"
        Me.ResumeLayout(False)
    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Command6 As System.Windows.Forms.Button
    Public WithEvents Command7 As System.Windows.Forms.Button
    Public WithEvents Command8 As System.Windows.Forms.Button
#End Region
End Class
