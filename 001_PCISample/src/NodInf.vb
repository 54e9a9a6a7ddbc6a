Option Strict Off
Option Explicit On
Friend Class NodInf
    Inherits System.Windows.Forms.Form

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim node_tbl As New NodeInfo
        Dim ret As Short

        node_tbl.Initialize()
        ret = GetNodeInfo(CShort(Text1.Text), node_tbl, dev_no)
        If ret = 0 Then
            Text2.Text = "Sanka = " & node_tbl.sanka & vbCrLf & _
                "Upper Layer Status = " & Hex(node_tbl.uls) & "H" & vbCrLf & _
                "Common1_addr = " & node_tbl.cmn1_addr & vbCrLf & _
                "Common1_size = " & node_tbl.cmn1_size & vbCrLf & _
                "Common2_addr = " & node_tbl.cmn2_addr & vbCrLf & _
                "Common2_size = " & node_tbl.cmn2_size & vbCrLf & _
                "RCT = " & node_tbl.rct & vbCrLf & _
                "TW = " & node_tbl.tw & vbCrLf & _
                "MFT = " & node_tbl.mft & vbCrLf & _
                "Link Status = " & Hex(node_tbl.link_status) & "H" & vbCrLf & _
                "My Status = " & Hex(node_tbl.my_status) & "H" & vbCrLf & _
                "Vender Name = " & name_str(node_tbl.vender) & vbCrLf & _
                "Maker Name = " & name_str(node_tbl.maker) & vbCrLf & _
                "Node Name = " & name_str(node_tbl.node_name)
        End If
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

    ' The text before the first 0 byte.
    Private Function name_str(ByVal b() As Byte) As String
        Return System.Text.Encoding.ASCII.GetString(b).Split(Chr(0))(0)
    End Function
End Class
