' Receives one message with ReadMessage, shows its header fields and data on the form, checks the
' data against a counting byte pattern, and prints the same content. The header sits in msg_prm
' and the data bytes in msgrcv.msg_buf, and every display and print helper reads msg_prm.msg_bc as
' the byte count. Printing reads that same state, and for NTW_REQ and NTR_RSP it copies Text7, so
' its output matches the last decode done by Command3. DefInstance creates a shared default form
' on first use.
Option Strict Off
Option Explicit On
Partial Friend Class MsgReceive
	Inherits System.Windows.Forms.Form
	
	' メッセージ受信結果の表示
	'
	
	Private Shared m_vb6FormDefInstance As MsgReceive
	''' <summary>
	''' True only while the DefInstance getter is building a form, so the constructor knows to
	''' register that new form as the default.
	''' </summary>
	Private Shared m_InitializingDefInstance As Boolean
	
	Public dsp_cnt As Short
	Public prn_str As String
	
	''' <summary>
	''' The first form built becomes the default when DefInstance is building it, or when this
	''' form's type declares the assembly's entry point.
	''' </summary>
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' Any exception, such as EntryPoint being Nothing, is swallowed and leaves the
				' default unset.
				Try
					' スタートアップフォームの場合、最初のインスタンスを既定のインスタンスにする
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		InitializeComponent()
	End Sub
	
	Public Shared Property DefInstance() As MsgReceive
		Get
			' A disposed default is replaced too, so using DefInstance after the form closes
			' returns a fresh form, not the dead one.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New MsgReceive()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As MsgReceive)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Dim k As Short
		Dim wd As Short
		
		
		' 受信データチェック
		wd = 17
		' Expects the bytes 17, 18, … 255, 0, 1, …; for example buf(238) must be 255 and buf(239)
		' must be 0. With msg_bc = 0 the loop does not run and OK is reported.
		For k = 0 To msg_prm.msg_bc - 1
			If msgrcv.msg_buf(k) <> wd Then
				MsgBox("Data Compare Fail")
				Exit Sub
			End If
			
			If wd = 255 Then
				wd = 0
			Else
				wd = wd + 1
			End If
		Next k
		MsgBox("Data Compre OK")
	End Sub
	
	
	' 受信メッセージに対応する受信関数をコールして受信する
	' 受信の各パラメタにフォームの表示項目を設定する
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		Dim x As Short
		Dim buf As Integer
		Dim ret As Short
		Dim msg_cnt As Short
		Dim d_name As String
		Dim v_name As String
		Dim k_name As String
		Dim val_buf As Integer
		
		' 受信
		msg_cnt = 1
		' The return code picks one message box below. Codes not listed, such as 3, show no box
		' but still stop at the ret <> 0 check.
		ret = ReadMessage(msg_prm, msgrcv, msg_cnt, dev_no)
		' 受信処理をコールする
		Select Case ret
			Case 0
				MsgBox("Receive Normal End")
				
			Case 2
				MsgBox("パラメタエラー")
				
			Case 4
				MsgBox("データなし")
				
			Case 8
				MsgBox("タイムアウト")
				
			Case 9
				F_err_dsp()
			Case 14
				MsgBox("Device Not Open")
		End Select
		
		If ret <> 0 Then ' エラーの場合
			Text7.Text = "No Receive Data"
			Exit Sub
		End If
		
		' Str puts a leading space before non-negative numbers, so these fields show as " 5",
		' while the TCD field uses hex, as in "1AH".
		Text1.Text = Hex(msg_prm.msg_tcd) & "H" ' TCDを表示
		Text2.Text = Str(msg_prm.msg_node) ' NODE噂を表示
		Text3.Text = Str(msg_prm.msg_result) ' RESULTを表示
		Text4.Text = Str(msg_prm.msg_adr) ' アドレスを表示
		Text5.Text = Str(msg_prm.msg_lng) ' 長さを表示
		Text6.Text = Str(msg_prm.msg_bc) ' 受信バイト長を表示
		
		' Cases are tested top-down, so Case Is <= THR_MSG_MAX is reached only by codes that match
		' none of the constants above it. Larger codes fall to Case Else, which blanks Text7.
		Select Case msg_prm.msg_tcd ' TCDに対応する表示ルーチンを呼ぶ
			Case BBW_REQ ' RD
				If msg_prm.msg_bc > 0 Then
					b_dsp() ' byte表示
				End If
			Case BWW_REQ ' WD
				If msg_prm.msg_bc > 0 Then
					w_dsp() ' word表示
				End If
			Case NTW_REQ
				' Fixed offsets are read here whatever msg_bc says: the flag is at 1, the
				' addresses and sizes are at 2 to 9, and the name is at 10 to 19.
				Text7.Text = "Parameter Flag = " & Str(msgrcv.msg_buf(1)) & vbCrLf ' 共通エリア
				Text7.Text = Text7.Text & "Common1_addr = "
				' Two-byte fields are little-endian: buf(2)=34h, buf(3)=12h gives 1234h = 4660.
				val_buf = msgrcv.msg_buf(3) * 256 + msgrcv.msg_buf(2)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				Text7.Text = Text7.Text & "Common1_size = "
				val_buf = msgrcv.msg_buf(5) * 256 + msgrcv.msg_buf(4)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				Text7.Text = Text7.Text & "Common2_addr = "
				val_buf = msgrcv.msg_buf(7) * 256 + msgrcv.msg_buf(6)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				Text7.Text = Text7.Text & "Common2_size = "
				val_buf = msgrcv.msg_buf(9) * 256 + msgrcv.msg_buf(8)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				
				Text7.Text = Text7.Text & "Node Name = "
				For x = 10 To 19
					' Each byte becomes one character through Chr. d_name starts as Nothing, which
					' & treats as an empty string.
					d_name = d_name & Chr(msgrcv.msg_buf(x))
				Next 
				Text7.Text = Text7.Text & d_name
				Text7.Text = Text7.Text & vbCrLf ' ノード名
				
			Case LPB_REQ ' W
				If msg_prm.msg_bc > 0 Then
					w_dsp() ' word表示
				End If
			Case BBR_RSP ' WR
				If msg_prm.msg_bc > 0 Then
					b_dsp() ' byte 表示
				End If
			Case BWR_RSP ' W
				If msg_prm.msg_bc > 0 Then
					w_dsp() ' word表示
				End If
			Case NTR_RSP
				Text7.Text = "Node Name = "
				' Names are 10 characters at offsets 0, 10 and 20.
				For x = 0 To 9
					d_name = d_name & Chr(msgrcv.msg_buf(x))
				Next 
				Text7.Text = Text7.Text & d_name
				Text7.Text = Text7.Text & vbCrLf ' ノード名
				
				Text7.Text = Text7.Text & "Vender Name = "
				For x = 10 To 19
					v_name = v_name & Chr(msgrcv.msg_buf(x))
				Next 
				Text7.Text = Text7.Text & v_name
				Text7.Text = Text7.Text & vbCrLf ' ベンダー名
				
				Text7.Text = Text7.Text & "Maker Name = "
				For x = 20 To 29
					k_name = k_name & Chr(msgrcv.msg_buf(x))
				Next 
				Text7.Text = Text7.Text & k_name
				Text7.Text = Text7.Text & vbCrLf ' メーカー名
				
				' 共通エリア
				Text7.Text = Text7.Text & "Common1_addr = "
				val_buf = msgrcv.msg_buf(31) * 256 + msgrcv.msg_buf(30)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				Text7.Text = Text7.Text & "Common1_size = "
				val_buf = msgrcv.msg_buf(33) * 256 + msgrcv.msg_buf(32)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				Text7.Text = Text7.Text & "Common2_addr = "
				val_buf = msgrcv.msg_buf(35) * 256 + msgrcv.msg_buf(34)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				Text7.Text = Text7.Text & "Common2_size = "
				val_buf = msgrcv.msg_buf(37) * 256 + msgrcv.msg_buf(36)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				' For TW, MFT, Link Status and Prot Ver, only the higher-offset byte of each
				' two-byte slot is read, for example buf(39) and not buf(38).
				Text7.Text = Text7.Text & "TW = " & Str(msgrcv.msg_buf(39)) & vbCrLf
				Text7.Text = Text7.Text & "MFT = " & Str(msgrcv.msg_buf(41)) & vbCrLf
				Text7.Text = Text7.Text & "Link Status = " & Str(msgrcv.msg_buf(43)) & vbCrLf
				Text7.Text = Text7.Text & "Prot Ver = " & Hex(msgrcv.msg_buf(45)) & "H" & vbCrLf
				Text7.Text = Text7.Text & "Upper Layer Status = "
				' The value is shown in hex: buf(47)=80h and buf(46)=01h give 8001h, shown as
				' "8001H".
				buf = msgrcv.msg_buf(47) * 256 + msgrcv.msg_buf(46)
				Text7.Text = Text7.Text & Hex(buf) & "H" & vbCrLf
				Text7.Text = Text7.Text & "RCT set value = "
				val_buf = msgrcv.msg_buf(49) * 256 + msgrcv.msg_buf(48)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				Text7.Text = Text7.Text & "RCT current = "
				val_buf = msgrcv.msg_buf(51) * 256 + msgrcv.msg_buf(50)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				Text7.Text = Text7.Text & "RCT max = "
				val_buf = msgrcv.msg_buf(53) * 256 + msgrcv.msg_buf(52)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				Text7.Text = Text7.Text & "RCT min = "
				val_buf = msgrcv.msg_buf(55) * 256 + msgrcv.msg_buf(54)
				Text7.Text = Text7.Text & Str(val_buf) & vbCrLf
				
			Case PFR_RSP
				If msg_prm.msg_bc > 0 Then
					w_dsp() ' word表示
				End If
			Case LPB_RSP
				If msg_prm.msg_bc > 0 Then
					w_dsp() ' word表示
				End If
				
			Case LGR_RSP
				If msg_prm.msg_bc > 0 Then
					l_dsp() ' longword表示
				End If
				
			Case Is <= THR_MSG_MAX ' ユーザーＭＲＭ通信の場合
				If msg_prm.msg_bc > 0 Then
					w_dsp() ' word表示
				End If
				
			Case Else
				Text7.Text = " "
		End Select
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		
		' Closes the form held by MsgReceive_dsp.
		MsgReceive_dsp.Close()
		
	End Sub
	
	' バイト単位で受信データを表示する
	Private Function b_dsp() As Integer
		Dim x As Short
		Dim y As Short
		
		' Do…Loop While x <> y runs the body before the test, so y = 0 would never stop it;
		' callers check msg_bc > 0 first.
		y = msg_prm.msg_bc
		
		Text7.Text = " "
		x = 0
		Do 
			' Hex is not padded here, so a byte 05h shows as "5H", not "05H".
			Text7.Text = Text7.Text & " " & Hex(msgrcv.msg_buf(x)) & "H"
			x = x + 1
		Loop While x <> y
		' Always returns 1, and callers ignore the value.
		b_dsp = 1
	End Function
	
	' ワード単位で受信データを表示する
	Private Function w_dsp() As Integer
		Dim x As Short
		Dim y As Short
		
		y = msg_prm.msg_bc
		
		Text7.Text = " "
		x = 0
		' Do...Loop While tests after the body, so it needs msg_bc > 0 (callers check this); with
		' an odd count the last word takes the byte that follows the data.
		Do 
			' Each byte shows as two hex digits, buf(x) first: bytes 0Ah, 05h show as "0A05H".
			Text7.Text = Text7.Text & " " & msgrcv.msg_buf(x).ToString("X2") & msgrcv.msg_buf(x + 1).ToString("X2") & "H"
			x = x + 2
		Loop While x < y
		w_dsp = 1
	End Function
	
	' ロングワード単位で受信データを表示する
	Private Function l_dsp() As Integer
		Dim x As Short
		Dim y As Short
		
		y = msg_prm.msg_bc
		
		Text7.Text = " "
		x = 0
		' Needs msg_bc > 0; a count that is not a multiple of 4 fills the last longword with the
		' bytes that follow the data.
		Do 
			' Bytes are joined in buffer order, unlike the little-endian header fields: 12h, 34h,
			' 56h, 78h show as "12345678H".
			Text7.Text = Text7.Text & " " & msgrcv.msg_buf(x).ToString("X2") & msgrcv.msg_buf(x + 1).ToString("X2") & msgrcv.msg_buf(x + 2).ToString("X2") & msgrcv.msg_buf(x + 3).ToString("X2") & "H"
			x = x + 4
		Loop While x < y
		l_dsp = 1
	End Function
	
	Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
		Dim pd As System.Drawing.Printing.PrintDocument
		
		' Resetting prn_str starts each print from scratch; b_prn, w_prn and l_prn then append to
		' it.
		prn_str = "＜ 受信メッセージ ＞" & vbCrLf
		
		prn_str = prn_str & "TCD    = " & Str(msg_prm.msg_tcd) & vbCrLf
		prn_str = prn_str & "NODE   = " & Str(msg_prm.msg_node) & vbCrLf
		prn_str = prn_str & "RESULT = " & Str(msg_prm.msg_result) & vbCrLf
		prn_str = prn_str & "IMAGE ADDRESS = " & Str(msg_prm.msg_adr) & vbCrLf
		prn_str = prn_str & "IMAGE LENGTH = " & Str(msg_prm.msg_lng) & vbCrLf
		prn_str = prn_str & "BYTE COUNT = " & Str(msg_prm.msg_bc) & vbCrLf
		
		Select Case msg_prm.msg_tcd '' TCDの内容によって処理が異なる
			Case BBW_REQ ' RD
				If msg_prm.msg_bc > 0 Then
					b_prn() ' byte表示
				End If
			Case BWW_REQ ' WD
				If msg_prm.msg_bc > 0 Then
					w_prn() ' word表示
				End If
			Case NTW_REQ ' プロトコール確認要求
				' Copies whatever Command3 last wrote to Text7, so Command3 must have run for this
				' message.
				prn_str = prn_str & Text7.Text
			Case LPB_REQ ' W
				If msg_prm.msg_bc > 0 Then
					w_prn() ' word表示
				End If
			Case BBR_RSP ' WR
				If msg_prm.msg_bc > 0 Then
					b_prn() ' byte 表示
				End If
			Case BWR_RSP ' W
				If msg_prm.msg_bc > 0 Then
					w_prn() ' word表示
				End If
			Case NTR_RSP ' ノード状態一括通告
				prn_str = prn_str & Text7.Text
				
			Case PFR_RSP ' リード
				If msg_prm.msg_bc > 0 Then
					w_prn()
				End If
				
			Case LPB_RSP ' ライト
				If msg_prm.msg_bc > 0 Then
					w_prn()
				End If
				
			Case LGR_RSP ' ロングワードリード
				If msg_prm.msg_bc > 0 Then
					l_prn()
				End If
				
			' There is no Case Else, so codes above THR_MSG_MAX print only the header lines.
			Case Is <= THR_MSG_MAX ' ユーザーＭＲＭ通信の場合
				If msg_prm.msg_bc > 0 Then
					w_prn() ' word印字
				End If
		End Select
		
		' printText, printPosition and printFont are set before Print, which raises PrintPage and
		' does not return until pd_PrintPage has run.
		printText = prn_str
		printPosition = 0
		printFont = New System.Drawing.Font("MS Pゴシック", 9)
		pd = New System.Drawing.Printing.PrintDocument
		
		' プリントイベントを登録
		AddHandler pd.PrintPage, AddressOf pd_PrintPage
		
		' 印刷処理
		pd.Print()
		' Disposing right after Print is possible because Print has already finished rendering the
		' pages.
		pd.Dispose()
		printFont.Dispose()
		
	End Sub
	
	Private Function b_prn() As Integer
		Dim x As Short
		Dim y As Short
		
		Dim w As Short
		Dim pstr As String
		
		w = 0
		x = 0
		' Needs msg_bc > 0, as in b_dsp. Values are unpadded hex with 16 per line: 40 bytes give
		' lines of 16, 16 and 8, with no line break after the last, partial line.
		y = msg_prm.msg_bc
		Do
			pstr = Hex(msgrcv.msg_buf(x)) & " "
			prn_str = prn_str & pstr
			w = w + 1
			If w = 16 Then
				prn_str = prn_str & vbCrLf
				w = 0
			End If
			x = x + 1
		Loop While x <> y
		
		b_prn = 1
	End Function
	
	
	Private Function w_prn() As Integer
		Dim x As Short
		Dim y As Short
		
		Dim w As Short
		Dim pstr As String
		
		w = 0
		x = 0
		y = msg_prm.msg_bc
		Do
			' Sixteen words per line covers 32 bytes. An odd msg_bc makes the last word take the
			' byte that follows the data.
			pstr = msgrcv.msg_buf(x).ToString("X2") & msgrcv.msg_buf(x + 1).ToString("X2") & " "
			prn_str = prn_str & pstr
			w = w + 1
			If w = 16 Then
				prn_str = prn_str & vbCrLf
				w = 0
			End If
			x = x + 2
		Loop While x < y
		
		w_prn = 1
	End Function
	
	Private Function l_prn() As Integer
		Dim x As Short
		Dim y As Short
		
		Dim w As Short
		Dim pstr As String
		
		w = 0
		x = 0
		y = msg_prm.msg_bc
		Do
			' Sixteen longwords per line covers 64 bytes. A count that is not a multiple of 4
			' fills the last group with the bytes that follow the data.
			pstr = msgrcv.msg_buf(x).ToString("X2") & msgrcv.msg_buf(x + 1).ToString("X2") & msgrcv.msg_buf(x + 2).ToString("X2") & msgrcv.msg_buf(x + 3).ToString("X2") & " "
			prn_str = prn_str & pstr
			w = w + 1
			If w = 16 Then
				prn_str = prn_str & vbCrLf
				w = 0
			End If
			x = x + 4
		Loop While x < y
		
		l_prn = 1
	End Function
End Class
