<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MsgEnt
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
        Me.Command1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(24, 22)
        Me.Label1.Size = New System.Drawing.Size(170, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "送信先ノード"
        Me.Text1.Location = New System.Drawing.Point(200, 20)
        Me.Text1.Size = New System.Drawing.Size(137, 19)
        Me.Text1.Name = "Text1"
        Me.Text1.TabIndex = 0
        Me.Text1.Text = "1"
        Me.Label2.Location = New System.Drawing.Point(24, 50)
        Me.Label2.Size = New System.Drawing.Size(170, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "ＴＣＤ（Ｈｅｘ）"
        Me.Text2.Location = New System.Drawing.Point(200, 48)
        Me.Text2.Size = New System.Drawing.Size(137, 19)
        Me.Text2.Name = "Text2"
        Me.Text2.TabIndex = 1
        Me.Text2.Text = "1"
        Me.Label3.Location = New System.Drawing.Point(24, 78)
        Me.Label3.Size = New System.Drawing.Size(170, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "仮想アドレス（１０進）"
        Me.Text3.Location = New System.Drawing.Point(200, 76)
        Me.Text3.Size = New System.Drawing.Size(137, 19)
        Me.Text3.Name = "Text3"
        Me.Text3.TabIndex = 2
        Me.Text3.Text = "0"
        Me.Label4.Location = New System.Drawing.Point(24, 106)
        Me.Label4.Size = New System.Drawing.Size(170, 17)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "仮想サイズ（１０進）"
        Me.Text4.Location = New System.Drawing.Point(200, 104)
        Me.Text4.Size = New System.Drawing.Size(137, 19)
        Me.Text4.Name = "Text4"
        Me.Text4.TabIndex = 3
        Me.Text4.Text = "0"
        Me.Label5.Location = New System.Drawing.Point(24, 134)
        Me.Label5.Size = New System.Drawing.Size(170, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "バイト長（１０進）"
        Me.Text5.Location = New System.Drawing.Point(200, 132)
        Me.Text5.Size = New System.Drawing.Size(137, 19)
        Me.Text5.Name = "Text5"
        Me.Text5.TabIndex = 4
        Me.Text5.Text = "16"
        Me.Command1.Location = New System.Drawing.Point(200, 164)
        Me.Command1.Size = New System.Drawing.Size(137, 25)
        Me.Command1.Name = "Command1"
        Me.Command1.TabIndex = 5
        Me.Command1.Text = "送信"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(361, 204)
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
        Me.Controls.Add(Me.Command1)
        Me.Name = "MsgEnt"
        Me.Text = "メッセージ送信"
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
    Public WithEvents Command1 As System.Windows.Forms.Button
#End Region
End Class
