<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NodInf
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Text1 = New System.Windows.Forms.TextBox
        Me.Command1 = New System.Windows.Forms.Button
        Me.Text2 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(24, 22)
        Me.Label1.Size = New System.Drawing.Size(170, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "ノード番号"
        Me.Text1.Location = New System.Drawing.Point(200, 20)
        Me.Text1.Size = New System.Drawing.Size(137, 19)
        Me.Text1.Name = "Text1"
        Me.Text1.TabIndex = 0
        Me.Text1.Text = "1"
        Me.Command1.Location = New System.Drawing.Point(200, 50)
        Me.Command1.Size = New System.Drawing.Size(137, 25)
        Me.Command1.Name = "Command1"
        Me.Command1.TabIndex = 1
        Me.Command1.Text = "取得"
        Me.Text2.Location = New System.Drawing.Point(24, 86)
        Me.Text2.Size = New System.Drawing.Size(313, 250)
        Me.Text2.Name = "Text2"
        Me.Text2.TabIndex = 2
        Me.Text2.Multiline = True
        Me.Text2.ReadOnly = True
        Me.Text2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Text2.Text = ""
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(361, 356)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.Text2)
        Me.Name = "NodInf"
        Me.Text = "ノード情報"
        Me.ResumeLayout(False)
    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Text2 As System.Windows.Forms.TextBox
#End Region
End Class
