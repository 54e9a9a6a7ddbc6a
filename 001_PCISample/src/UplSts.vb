Option Strict Off
Option Explicit On
Friend Class UplSts
	Inherits System.Windows.Forms.Form
	
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim ret_cd As Int16
        ' Val reads hex up to the first non-hex character, so "1G" sends 1 and empty text sends 0;
        ' a value past 16 bits is a parameter error.
        Try
            ret_cd = SetUplStatus(CType(Val("&H" & Text1.Text), Short), dev_no)
        Catch ex As OverflowException
            MsgBox("パラメタエラー")
            Exit Sub
        End Try
        ' Any other return code shows no message.
        Select Case ret_cd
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

    '***************************************************************************************
    '*   機能      :  閉じるボタン
    '*   返り値    :  なし
    '*   機能説明  :  上位層ステータスを入力するためのダイアログを閉じます
    '*   備考      :
    '***************************************************************************************
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        UplSts_dsp.Close()
    End Sub
End Class
