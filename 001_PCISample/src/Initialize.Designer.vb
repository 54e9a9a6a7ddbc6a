<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Initialize
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Text3 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Text4 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Text5 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Text6 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Text7 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Text8 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Text9 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Text10 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Text11 = New System.Windows.Forms.TextBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(24, 22)
        Me.Label1.Size = New System.Drawing.Size(170, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "ＩＰアドレス"
        Me.Text1.Location = New System.Drawing.Point(200, 20)
        Me.Text1.Size = New System.Drawing.Size(137, 19)
        Me.Text1.Name = "Text1"
        Me.Text1.TabIndex = 0
        Me.Text1.Text = "192.168.250.1"
        Me.Label2.Location = New System.Drawing.Point(24, 50)
        Me.Label2.Size = New System.Drawing.Size(170, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "ボード番号"
        Me.Text2.Location = New System.Drawing.Point(200, 48)
        Me.Text2.Size = New System.Drawing.Size(137, 19)
        Me.Text2.Name = "Text2"
        Me.Text2.TabIndex = 1
        Me.Text2.Text = "1"
        Me.Label3.Location = New System.Drawing.Point(24, 78)
        Me.Label3.Size = New System.Drawing.Size(170, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "コモンメモリ１ アドレス"
        Me.Text3.Location = New System.Drawing.Point(200, 76)
        Me.Text3.Size = New System.Drawing.Size(137, 19)
        Me.Text3.Name = "Text3"
        Me.Text3.TabIndex = 2
        Me.Text3.Text = "0"
        Me.Label4.Location = New System.Drawing.Point(24, 106)
        Me.Label4.Size = New System.Drawing.Size(170, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "コモンメモリ１ サイズ"
        Me.Text4.Location = New System.Drawing.Point(200, 104)
        Me.Text4.Size = New System.Drawing.Size(137, 19)
        Me.Text4.Name = "Text4"
        Me.Text4.TabIndex = 3
        Me.Text4.Text = "8"
        Me.Label5.Location = New System.Drawing.Point(24, 134)
        Me.Label5.Size = New System.Drawing.Size(170, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "コモンメモリ２ アドレス"
        Me.Text5.Location = New System.Drawing.Point(200, 132)
        Me.Text5.Size = New System.Drawing.Size(137, 19)
        Me.Text5.Name = "Text5"
        Me.Text5.TabIndex = 4
        Me.Text5.Text = "0"
        Me.Label6.Location = New System.Drawing.Point(24, 162)
        Me.Label6.Size = New System.Drawing.Size(170, 17)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "コモンメモリ２ サイズ"
        Me.Text6.Location = New System.Drawing.Point(200, 160)
        Me.Text6.Size = New System.Drawing.Size(137, 19)
        Me.Text6.Name = "Text6"
        Me.Text6.TabIndex = 5
        Me.Text6.Text = "64"
        Me.Label7.Location = New System.Drawing.Point(24, 190)
        Me.Label7.Size = New System.Drawing.Size(170, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "トークン監視時間 (TW)"
        Me.Text7.Location = New System.Drawing.Point(200, 188)
        Me.Text7.Size = New System.Drawing.Size(137, 19)
        Me.Text7.Name = "Text7"
        Me.Text7.TabIndex = 6
        Me.Text7.Text = "50"
        Me.Label8.Location = New System.Drawing.Point(24, 218)
        Me.Label8.Size = New System.Drawing.Size(170, 17)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "最小許容フレーム間隔 (MFT)"
        Me.Text8.Location = New System.Drawing.Point(200, 216)
        Me.Text8.Size = New System.Drawing.Size(137, 19)
        Me.Text8.Name = "Text8"
        Me.Text8.TabIndex = 7
        Me.Text8.Text = "0"
        Me.Label9.Location = New System.Drawing.Point(24, 246)
        Me.Label9.Size = New System.Drawing.Size(170, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "ノード名"
        Me.Text9.Location = New System.Drawing.Point(200, 244)
        Me.Text9.Size = New System.Drawing.Size(137, 19)
        Me.Text9.Name = "Text9"
        Me.Text9.TabIndex = 8
        Me.Text9.Text = "NODE1"
        Me.Label10.Location = New System.Drawing.Point(24, 274)
        Me.Label10.Size = New System.Drawing.Size(170, 17)
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "ベンダー名"
        Me.Text10.Location = New System.Drawing.Point(200, 272)
        Me.Text10.Size = New System.Drawing.Size(137, 19)
        Me.Text10.Name = "Text10"
        Me.Text10.TabIndex = 9
        Me.Text10.Text = "VENDOR"
        Me.Label11.Location = New System.Drawing.Point(24, 302)
        Me.Label11.Size = New System.Drawing.Size(170, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "メーカー名"
        Me.Text11.Location = New System.Drawing.Point(200, 300)
        Me.Text11.Size = New System.Drawing.Size(137, 19)
        Me.Text11.Name = "Text11"
        Me.Text11.TabIndex = 10
        Me.Text11.Text = "MAKER"
        Me.Command1.Location = New System.Drawing.Point(200, 332)
        Me.Command1.Size = New System.Drawing.Size(137, 25)
        Me.Command1.Name = "Command1"
        Me.Command1.TabIndex = 11
        Me.Command1.Text = "初期化"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(370, 372)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Text3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Text4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Text5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Text6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Text7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Text8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Text9)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Text10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Text11)
        Me.Controls.Add(Me.Command1)
        Me.Name = "Initialize"
        Me.Text = "初期化"
        Me.ResumeLayout(False)
    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Text3 As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Text4 As System.Windows.Forms.TextBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Text5 As System.Windows.Forms.TextBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Text6 As System.Windows.Forms.TextBox
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Text7 As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Text8 As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Text9 As System.Windows.Forms.TextBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Text10 As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Text11 As System.Windows.Forms.TextBox
    Public WithEvents Command1 As System.Windows.Forms.Button
#End Region
End Class
