Option Strict Off
Option Explicit On
Friend Class MsgEnt
    Inherits System.Windows.Forms.Form

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim k As Short
        Dim wd As Short
        Dim ret As Short

        msg_prm.msg_node = CByte(Text1.Text)
        msg_prm.msg_result = 0
        msg_prm.msg_tcd = Convert.ToInt32(Text2.Text, 16)
        msg_prm.msg_adr = CInt(Text3.Text)
        msg_prm.msg_lng = CShort(Text4.Text)
        msg_prm.msg_bc = CShort(Text5.Text)

        ' The pattern MsgReceive's compare expects: 11h, 12h, ..., 255 wrapping to 0.
        msgsnd.Initialize()
        wd = &H11S
        For k = 0 To Math.Min(msg_prm.msg_bc, 1024) - 1
            msgsnd.msg_buf(k) = wd
            wd = (wd + 1) And &HFF
        Next k

        ret = WriteMessage(msg_prm, msgsnd, 1, dev_no)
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
End Class
