Option Strict Off
Option Explicit On
Friend Class Initialize
    Inherits System.Windows.Forms.Form

    ' Opens the board and joins the network with the parameters entered.
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim init_prm As New InitInfo
        Dim ip() As Byte
        Dim ret As Short

        ' GetAddressBytes gives the octets in network order, as they lie in memory after inet_addr.
        ip = System.Net.IPAddress.Parse(Text1.Text).GetAddressBytes()
        dev_no = CShort(Text2.Text)
        my_node = ip(3)
        c1_adr = CShort(Text3.Text)
        c1_siz = CShort(Text4.Text)
        c2_adr = CShort(Text5.Text)
        c2_siz = CShort(Text6.Text)

        init_prm.Initialize()
        init_prm.ip_adr = BitConverter.ToInt32(ip, 0)
        init_prm.dev_no = dev_no
        init_prm.cmn1_adr = c1_adr
        init_prm.cmn1_size = c1_siz
        init_prm.cmn2_adr = c2_adr
        init_prm.cmn2_size = c2_siz
        init_prm.tw = CByte(Text7.Text)
        init_prm.mft = CByte(Text8.Text)
        put_name(Text9.Text, init_prm.node_name)
        put_name(Text10.Text, init_prm.vender)
        put_name(Text11.Text, init_prm.maker)

        ret = DeviceOpen(dev_no)
        If ret = 0 Then ret = FL_Initialize(init_prm)
        Select Case ret
            Case 0 '                処理終了
                MsgBox("Normal End")
            Case 2 '                パラメタエラー
                MsgBox("パラメタエラー")
            Case 8 '                タイムアウト
                MsgBox("タイムアウト")
            Case 9 '                エラー発生
                F_err_dsp()
            Case 14 '                ｵｰﾌﾟﾝされていないﾃﾞﾊﾞｲｽであると返します
                MsgBox("Device Not Open")
        End Select
    End Sub

    ' Up to 10 ASCII characters; the 11th byte stays 0.
    Private Sub put_name(ByVal s As String, ByVal buf() As Byte)
        Dim b() As Byte = System.Text.Encoding.ASCII.GetBytes(s)
        Array.Copy(b, buf, Math.Min(b.Length, 10))
    End Sub
End Class
