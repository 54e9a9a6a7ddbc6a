<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class net_prm
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Command1 = New System.Windows.Forms.Button
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        Me.Command1.Location = New System.Drawing.Point(200, 16)
        Me.Command1.Size = New System.Drawing.Size(137, 25)
        Me.Command1.Name = "Command1"
        Me.Command1.TabIndex = 0
        Me.Command1.Text = "取得"
        Me.Text1.Location = New System.Drawing.Point(24, 52)
        Me.Text1.Size = New System.Drawing.Size(313, 160)
        Me.Text1.Name = "Text1"
        Me.Text1.TabIndex = 1
        Me.Text1.Multiline = True
        Me.Text1.ReadOnly = True
        Me.Text1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Text1.Text = ""
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(361, 232)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Text1)
        Me.Name = "net_prm"
        Me.Text = "ネットワーク情報"
        Me.ResumeLayout(False)
    End Sub
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Text1 As System.Windows.Forms.TextBox
#End Region
End Class
