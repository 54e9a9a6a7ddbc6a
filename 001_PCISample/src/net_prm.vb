Option Strict Off
Option Explicit On
Friend Class net_prm
    Inherits System.Windows.Forms.Form

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim net_tbl As NetInfo
        Dim sanka_tbl As New SankaReqTable
        Dim ret As Short
        Dim i As Short
        Dim s As String = ""

        sanka_tbl.Initialize()
        ret = GetNetInfo(net_tbl, dev_no)
        If ret = 0 Then
            s = "RCT = " & net_tbl.rct & vbCrLf & _
                "RCM = " & net_tbl.rcm & vbCrLf & _
                "RCM max = " & net_tbl.rcm_max & vbCrLf & _
                "RCM min = " & net_tbl.rcm_min & vbCrLf & _
                "Link Status = " & Hex(net_tbl.link_status) & "H" & vbCrLf & _
                "Sanka Node ="
            ret = GetRingInfo(sanka_tbl, dev_no)
        End If
        If ret = 0 Then
            For i = 0 To sanka_tbl.node_cnt - 1
                s = s & " " & sanka_tbl.node_no(i)
            Next i
            Text1.Text = s
        End If
        Select Case ret
            Case 0 '                処理終了
                MsgBox("Normal End")
            Case 8 '                タイムアウト
                MsgBox("タイムアウト")
            Case 9 '                エラー発生
                F_err_dsp()
            Case 14 '                ｵｰﾌﾟﾝされていないﾃﾞﾊﾞｲｽであると返します
                MsgBox("Device Not Open")
        End Select
    End Sub
End Class
