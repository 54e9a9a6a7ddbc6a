' Declares the shared state, native entry points and fixed-layout structures a PCI board program
' uses, plus an error display routine and a page print handler. Each Declare maps to a stdcall
' export of the flpci_mul library, and structures are passed to it ByRef with sequential layout so
' their fields line up with the native memory. Structures holding arrays must have Initialize
' called before a native call so the arrays exist at their declared lengths. dev_no selects the
' device for library calls, and the print fields carry text from LogInf's print button through
' pd_PrintPage across pages.
Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Module Module1

	'----------------------------------------------
	'    ȪPROGRAM DATA DEFINITIONȪ
	'----------------------------------------------

	'----------------------------------------------
	'    ȪRWWCM265 CONSTANTȪ
	'----------------------------------------------

	'----- MESSAGE REQUEST TCD -----
	'----------------------------------------------
	Public Const BBR_REQ As Integer = &HFDEB
	Public Const BBW_REQ As Integer = &HFDEC
	Public Const BWR_REQ As Integer = &HFDED
	Public Const BWW_REQ As Integer = &HFDEE
	Public Const NTR_REQ As Integer = &HFDEF
	Public Const NTW_REQ As Integer = &HFDF0
	Public Const STP_REQ As Integer = &HFDF1
	Public Const RUN_REQ As Integer = &HFDF2
	Public Const PFR_REQ As Integer = &HFDF3
	'----------------------------------------------
	Public Const LGR_REQ As Integer = &HFDF5
	Public Const LGC_REQ As Integer = &HFDF6
	Public Const LPB_REQ As Integer = &HFDF7
	'----------------------------------------------

	'----- MESSAGE RESPONSE TCD -----
	'----------------------------------------------
	Public Const BBR_RSP As Integer = &HFEB3
	''' <summary>
	''' Each response code is the request code with the same prefix plus &amp;HC8, for example
	''' &amp;HFDEC + &amp;HC8 = &amp;HFEB4. Both tables skip one value between PFR and LGR.
	''' </summary>
	Public Const BBW_RSP As Integer = &HFEB4
	Public Const BWR_RSP As Integer = &HFEB5
	Public Const BWW_RSP As Integer = &HFEB6
	Public Const NTR_RSP As Integer = &HFEB7
	Public Const NTW_RSP As Integer = &HFEB8
	Public Const STP_RSP As Integer = &HFEB9
	Public Const RUN_RSP As Integer = &HFEBA
	Public Const PFR_RSP As Integer = &HFEBB
	'----------------------------------------------
	Public Const LGR_RSP As Integer = &HFEBD
	Public Const LGC_RSP As Integer = &HFEBE
	Public Const LPB_RSP As Integer = &HFEBF
	'----------------------------------------------

	Public Const THR_MSG_MAX As Integer = 59999

	'----------------------------------------------
	'    ȪMESSAGE DATAȪ
	'----------------------------------------------

	Public hDevice0 As Integer

    Public lBdno As Integer

    ''' <summary>
    ''' Passed as the dev_no argument to library calls, including GetErrInfo in F_err_dsp, so it
    ''' selects which device those calls act on.
    ''' </summary>
    Public dev_no As Short

	Public my_node As Short
	Public c1_adr As Short
	Public c1_siz As Short
	Public c2_adr As Short
	Public c2_siz As Short

	Public msgsnd As MsgData
	Public msgrcv As MsgData
	Public msg_prm As MessageInfo

    Public Init_dsp As Initialize
	Public NodInf_dsp As NodInf
    Public LogInf_dsp As LogInf
	Public MsgEnt_dsp As MsgEnt
    Public MsgReceive_dsp As MsgReceive
	Public UplSts_dsp As UplSts
	Public prm_dsp As net_prm

	Public Declare Function FL_Initialize Lib "flpci_mul" Alias "_FL_Initialize@4" (ByRef init_prm As InitInfo) As Short
	Public Declare Function WriteCyclic_ALL Lib "flpci_mul" Alias "_WriteCyclic_ALL@8" (ByRef flbuf As CmnStruct, ByVal dev_no As Short) As Short
	Public Declare Function WriteCyclic_Rel Lib "flpci_mul" Alias "_WriteCyclic_Rel@20" (ByVal comn As Short, ByVal rel_adr As Short, ByVal size As Short, ByRef flbuf As CmnStruct, ByVal dev_no As Short) As Short
	Public Declare Function ReadCyclic_Rel Lib "flpci_mul" Alias "_ReadCyclic_Rel@24" (ByVal node As Short, ByVal comn As Short, ByVal rel_adr As Short, ByVal size As Short, ByRef flbuf As CmnStruct, ByVal dev_no As Short) As Short
	Public Declare Function ReadCyclic_Abs Lib "flpci_mul" Alias "_ReadCyclic_Abs@20" (ByVal comn As Short, ByVal abs_adr As Short, ByVal size As Short, ByRef flbuf As CmnStruct, ByVal dev_no As Short) As Short
	Public Declare Function ReadCyclic_ALL Lib "flpci_mul" Alias "_ReadCyclic_ALL@12" (ByVal node As Short, ByRef flbuf As CmnStruct, ByVal dev_no As Short) As Short
	Public Declare Function WriteMessage Lib "flpci_mul" Alias "_WriteMessage@16" (ByRef msg_prm As MessageInfo, ByRef msgbuf As MsgData, ByVal wait_flg As Short, ByVal dev_no As Short) As Short
	Public Declare Function CheckMessageEnd Lib "flpci_mul" Alias "_CheckMessageEnd@12" (ByRef node As Short, ByRef tcd As Short, ByVal dev_no As Short) As Short
	Public Declare Function ReadMessage Lib "flpci_mul" Alias "_ReadMessage@16" (ByRef msg_prm As MessageInfo, ByRef msgbuf As MsgData, ByVal wait_flg As Short, ByVal dev_no As Short) As Short
	Public Declare Function GetRingInfo Lib "flpci_mul" Alias "_GetRingInfo@8" (ByRef sanka_tbl As SankaReqTable, ByVal dev_no As Short) As Short
	Public Declare Function GetNodeInfo Lib "flpci_mul" Alias "_GetNodeInfo@12" (ByVal node As Short, ByRef node_tbl As NodeInfo, ByVal dev_no As Short) As Short
	Public Declare Function GetNetInfo Lib "flpci_mul" Alias "_GetNetInfo@8" (ByRef net_tbl As NetInfo, ByVal dev_no As Short) As Short
	Public Declare Function GetLogInfo Lib "flpci_mul" Alias "_GetLogInfo@8" (ByRef logbuf As LogInfo, ByVal dev_no As Short) As Short
	Public Declare Function SetUplStatus Lib "flpci_mul" Alias "_SetUplStatus@8" (ByVal uplstatus As Short, ByVal dev_no As Short) As Short
	Public Declare Function GetErrInfo Lib "flpci_mul" Alias "_GetErrInfo@8" (ByRef err_tbl As ErrInfo, ByVal dev_no As Short) As Short
	Public Declare Function DeviceClose Lib "flpci_mul" Alias "_DeviceClose@8" (ByVal dev_no As Short, ByVal reset_f As Short) As Short
	Public Declare Function DeviceOpen Lib "flpci_mul" Alias "_DeviceOpen@4" (ByVal dev_no As Short) As Short
	Public Declare Function ReadUls_All Lib "flpci_mul" Alias "_ReadUls_All@8" (ByRef uls_info As UlsLks, ByVal dev_no As Short) As Short
	Public Declare Function Dll_Version Lib "flpci_mul" Alias "_Dll_Version@0" () As Short
	Public Declare Function Firmware_Version Lib "flpci_mul" Alias "_Firmware_Version@8" (ByRef version As Short, ByVal dev_no As Short) As Short
	Public Declare Function Set_Speed Lib "flpci_mul" Alias "_Set_Speed@8" (ByVal speed As Integer, ByVal dev_no As Short) As Short
	Public Declare Function Get_Speed Lib "flpci_mul" Alias "_Get_Speed@12" (ByRef speed As Integer, ByRef duplex As Integer, ByVal dev_no As Short) As Short

	''' <summary>
	''' The two fixed arrays marshal back to back as 512 and 8192 Shorts, 17408 bytes in all.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Structure CmnStruct
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=512)> Dim common1_buf() As Short
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=8192)> Dim common2_buf() As Short

		''' <summary>
		''' Array fields are Nothing in a new structure. Initialize allocates each one at exactly
		''' its SizeConst length so the managed value matches the fixed native layout, and every
		''' structure below that holds an array repeats this pattern.
		''' </summary>
		Public Sub Initialize()
			ReDim common1_buf(511)
			ReDim common2_buf(8191)
		End Sub
	End Structure

	''' <summary>
	''' node_cnt comes first and node_no follows with 255 bytes, so the table is 256 bytes.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Structure SankaReqTable
		Dim node_cnt As Byte
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=255)> Dim node_no() As Byte

		Public Sub Initialize()
			ReDim node_no(254)
		End Sub
	End Structure

	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Structure ErrInfo
		Dim err_code As Short
		Dim length As Short
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> Dim err_msg() As Byte

		Public Sub Initialize()
			ReDim err_msg(127)
		End Sub
	End Structure

	''' <summary>
	''' Parameter block for FL_Initialize. The fields end after the three 11-byte name arrays at 49
	''' bytes, which is padded to 52 to keep ip_adr aligned.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Structure InitInfo
		Dim ip_adr As Integer
		Dim dev_no As Short
		Dim cmn1_adr As Short
		Dim cmn1_size As Short
		Dim cmn2_adr As Short
		Dim cmn2_size As Short
		Dim tw As Byte
		Dim mft As Byte
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Dim vender() As Byte
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Dim maker() As Byte
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Dim node_name() As Byte

		Public Sub Initialize()
			ReDim vender(10)
			ReDim maker(10)
			ReDim node_name(10)
		End Sub
	End Structure

	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Structure NodeInfo
		Dim sanka As Byte
        ''' <summary>
        ''' dummy1 fills the byte after sanka so uls starts at offset 2. dummy2 brings the total to
        ''' an even 52 bytes: 14 bytes up to rct, 4 status bytes, 33 bytes of names and dummy2.
        ''' </summary>
        Dim dummy1 As Byte
		Dim uls As Short
		Dim cmn1_addr As Short
		Dim cmn1_size As Short
		Dim cmn2_addr As Short
		Dim cmn2_size As Short
		Dim rct As Short
		Dim tw As Byte
		Dim mft As Byte
		Dim link_status As Byte
		Dim my_status As Byte
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Dim vender() As Byte
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Dim maker() As Byte
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=11)> Dim node_name() As Byte
        Dim dummy2 As Byte

		Public Sub Initialize()
			ReDim vender(10)
			ReDim maker(10)
			ReDim node_name(10)
		End Sub
	End Structure

	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Structure LogInfo
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> Dim Log_buf() As Integer

		Public Sub Initialize()
			ReDim Log_buf(127)
		End Sub
	End Structure

	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Structure MsgData
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=1024)> Dim msg_buf() As Byte

		Public Sub Initialize()
			ReDim msg_buf(1023)
		End Sub
	End Structure

	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Structure UlsLks
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=254)> Dim uls() As Short
		<MarshalAs(UnmanagedType.ByValArray, SizeConst:=254)> Dim lks() As Byte

		Public Sub Initialize()
			ReDim uls(253)
			ReDim lks(253)
		End Sub
	End Structure

	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Structure MessageInfo
		''' <summary>
		''' With default packing the marshaler aligns msg_tcd and msg_adr to 4 bytes, so the fields
		''' sit at offsets 0, 1, 4, 8, 12 and 16 and the structure is 20 bytes. Reordering a field
		''' or changing its type moves these offsets.
		''' </summary>
		Dim msg_node As Byte
		Dim msg_result As Byte
		Dim msg_tcd As Integer
		Dim msg_bc As Short
		Dim msg_adr As Integer
        Dim msg_lng As Short
	End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Structure NetInfo
        Dim rct As Short
        Dim rcm As Short
        Dim rcm_max As Short
        Dim rcm_min As Short
        ''' <summary>
        ''' Four Shorts and one Byte give 9 bytes, padded to 10 by the Short alignment.
        ''' </summary>
        Dim link_status As Byte
    End Structure

    ''' <summary>
    ''' Fetches error details for the device in dev_no with GetErrInfo and shows them in message
    ''' boxes.
    ''' </summary>
    Sub F_err_dsp()

        Dim i As Short
        Dim err_buf As ErrInfo
        Dim ret As Short
        Dim msgstr As String

        err_buf.Initialize()                 'ﬂ◊Ÿ default: Empty 
        ret = GetErrInfo(err_buf, dev_no)
        ' Only return values 0 and 14 get their own message, and any other value shows nothing
        ' here. The code and text built below are displayed in every case.
        Select Case ret
            Case 0
                MsgBox("Error Information Normal End")
            Case 14
                MsgBox("Device Not Open")
        End Select

        ' Hex gives the code without leading zeros: err_code 255 gives "FF" and -1 gives "FFFF".
        msgstr = "重大エラー＝" & Hex(err_buf.err_code) & " "
        If err_buf.length > 0 Then
            ' Copies the first length bytes of err_msg one character each through Chr, so length 3
            ' copies err_msg(0) to err_msg(2). A length of zero or less adds no text.
            For i = 0 To err_buf.length - 1
                msgstr = msgstr & Chr(err_buf.err_msg(i))
            Next i
        End If
        MsgBox(msgstr)

    End Sub

    ''' <summary>
    ''' Print job state shared with LogInf.Command8_Click, which sets all three fields before
    ''' printing. printPosition is the index of the next character to print and survives between
    ''' PrintPage calls, so each page resumes where the previous one stopped.
    ''' </summary>
    Public printText As String
    Public printFont As Font
    Public printPosition As Integer
    ''' <summary>
    ''' Called once per page by the PrintDocument. It draws lines of printText from printPosition
    ''' inside the margins and sets HasMorePages until the text is used up.
    ''' </summary>
    Sub pd_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim X As Integer = e.MarginBounds.Left
        Dim Y As Integer = e.MarginBounds.Top
        Dim Str As String

        ' PrintSettings‚ÉÀﬁÃﬂÕﬁ‰fiher–ÛŽﬂÆ∂∞›Â ›.....
        If printPosition = 0 Then
            ' Line breaks are reduced to a single vbLf only when the job starts, so a lone CR and
            ' a CRLF both end a line exactly once and later pages work on the same text.
            printText = printText.Replace(vbCrLf, vbLf)
            printText = printText.Replace(vbCr, vbLf)
        End If

        ' ÕﬁŸ›≤›.......
        While e.MarginBounds.Bottom > Y + printFont.Height AndAlso printPosition < printText.Length
            Str = ""
            ' Builds one line character by character. For "AB" & vbLf & "C", the first pass
            ' collects "AB", meets vbLf at index 2 and moves to 3. The second pass collects "C"
            ' and ends with printPosition at 5, past the length 4.
            While True
                ' Both the end of the text and a line feed end the line. The position is stepped
                ' past the terminator so the line feed is not printed on the next line.
                If printPosition >= printText.Length OrElse printText.Chars(printPosition) = vbLf Then
                    printPosition += 1
                    Exit While
                End If
                Str &= printText.Chars(printPosition)
                ' When the added character makes the line wider than the margin, it is dropped and
                ' printPosition stays on it, so it starts the next line.
                If e.Graphics.MeasureString(Str, printFont).Width > e.MarginBounds.Width Then
                    Str = Str.Substring(0, Str.Length - 1)
                    Exit While
                End If
                printPosition += 1
            End While
            e.Graphics.DrawString(Str, printFont, Brushes.Black, X, Y)
            ' GetHeight returns a Single, which Option Strict Off rounds into the Integer Y.
            Y += printFont.GetHeight(e.Graphics)
        End While
        ' Resetting printPosition to 0 after the last page lets the next job start afresh and
        ' normalize its text again.
        If printPosition >= printText.Length Then
            e.HasMorePages = False
            printPosition = 0
        Else
            e.HasMorePages = True
        End If
    End Sub

End Module
