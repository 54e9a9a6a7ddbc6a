Imports System.Reflection
Imports System.Windows.Forms
Imports PCI_Sample
Imports Xunit

' Forms, GDI+ and the stand-in's one network are not used from two threads at once.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormsTests
    Private menu As smpl_mnu

    ' Runs a test's steps with a fresh main form, all on this thread (Mono's forms belong to the
    ' thread that made them), then closes every form and leaves boards 1 and 2 closed and reset.
    Private Sub Run(ByVal steps As Action)
        menu = New smpl_mnu
        menu.Show()
        Try
            steps()
        Finally
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                f.Close()
            Next
            DeviceClose(1, 1)
            DeviceClose(2, 1)
        End Try
    End Sub

    ' Clicks b as a user would and answers each message box it opens; returns their texts.
    Private Shared Function Click(ByVal b As Button) As List(Of String)
        Dim seen As New List(Of String)
        Dim t As New Timer With {.Interval = 20}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   Dim txt = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   If txt IsNot Nothing AndAlso f.Visible Then
                                       seen.Add(CStr(txt.GetValue(f)))
                                       f.Close()
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            b.PerformClick()
        Finally
            t.Dispose()
        End Try
        Return seen
    End Function

    ' Initialises board as node (IP 192.168.250.node) with its own common areas.
    Private Function Init(ByVal board As Integer, ByVal node As Integer) As List(Of String)
        menu.Command1.PerformClick()
        Init_dsp.Text1.Text = "192.168.250." & node
        Init_dsp.Text2.Text = CStr(board)
        Init_dsp.Text3.Text = CStr(8 * (node - 1))
        Init_dsp.Text5.Text = CStr(64 * (node - 1))
        Return Click(Init_dsp.Command1)
    End Function

    Private Function Send(ByVal node As String, ByVal tcd As String, ByVal bc As String) As List(Of String)
        menu.Command6.PerformClick()
        MsgEnt_dsp.Text1.Text = node
        MsgEnt_dsp.Text2.Text = tcd
        MsgEnt_dsp.Text5.Text = bc
        Return Click(MsgEnt_dsp.Command1)
    End Function

    <Fact>
    Public Sub Initialise_opens_the_board_and_keeps_its_parameters()
        Run(Sub()
                Assert.Equal({"Normal End"}, Init(1, 3))
                Assert.Equal({1S, 3S, 16S, 8S, 128S, 64S}, {dev_no, my_node, c1_adr, c1_siz, c2_adr, c2_siz})
            End Sub)
    End Sub

    <Fact>
    Public Sub Node_information_shows_the_joined_node()
        Run(Sub()
                Init(1, 1)
                menu.Command2.PerformClick()
                Assert.Equal({"Normal End"}, Click(NodInf_dsp.Command1))
                Assert.Equal("Sanka = 1|Upper Layer Status = 0H|Common1_addr = 0|Common1_size = 8|Common2_addr = 0|" &
                             "Common2_size = 64|RCT = 3|TW = 50|MFT = 0|Link Status = 61H|My Status = 2H|" &
                             "Vender Name = VENDOR|Maker Name = MAKER|Node Name = NODE1",
                             NodInf_dsp.Text2.Text.Replace(vbCrLf, "|"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Network_information_shows_times_and_the_other_nodes()
        Run(Sub()
                Init(1, 1)
                Init(2, 2)
                menu.Command3.PerformClick()
                Assert.Equal({"Normal End"}, Click(prm_dsp.Command1))
                Assert.Equal("RCT = 5|RCM = 4|RCM max = 4|RCM min = 4|Link Status = 61H|Sanka Node = 1",
                             prm_dsp.Text1.Text.Replace(vbCrLf, "|"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Log_information_lists_the_128_counters_and_closes()
        Run(Sub()
                Init(1, 1)
                Assert.Equal({"Normal End"}, Click(menu.Command4))
                Dim lines = LogInf_dsp.Text1.Lines
                Assert.Equal(128, lines.Length)
                Assert.Equal("074 : 1", lines(74))
                LogInf_dsp.Command7.PerformClick()
                Assert.True(LogInf_dsp.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub Upper_layer_status_is_set_and_the_screen_closes()
        Run(Sub()
                Init(1, 1)
                menu.Command5.PerformClick()
                UplSts_dsp.Text1.Text = "8001"
                Assert.Equal({"Normal End"}, Click(UplSts_dsp.Command1))
                UplSts_dsp.Text1.Text = "10000"
                Assert.Equal({"パラメタエラー"}, Click(UplSts_dsp.Command1))
                UplSts_dsp.Command2.PerformClick()
                Assert.True(UplSts_dsp.IsDisposed)
                menu.Command2.PerformClick()
                Click(NodInf_dsp.Command1)
                Assert.Contains("Upper Layer Status = 8001H", NodInf_dsp.Text2.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Transparent_message_to_the_own_node_is_received_and_compares()
        Run(Sub()
                Init(1, 1)
                Assert.Equal({"Normal End"}, Send("1", "100", "300"))
                menu.Command7.PerformClick()
                Assert.Equal({"Receive Normal End"}, Click(MsgReceive_dsp.Command3))
                Assert.Equal({"100H", " 1", " 300"}, {MsgReceive_dsp.Text1.Text, MsgReceive_dsp.Text2.Text, MsgReceive_dsp.Text6.Text})
                Assert.Equal({"Data Compre OK"}, Click(MsgReceive_dsp.Command1))
                MsgReceive_dsp.Command4.PerformClick()
                Assert.True(MsgReceive_dsp.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub Loopback_answer_is_shown()
        Run(Sub()
                Init(1, 1)
                Send("1", "FDF7", "4")
                menu.Command7.PerformClick()
                Click(MsgReceive_dsp.Command3)
                Assert.Equal({"FEBFH", "  1112H 1314H"}, {MsgReceive_dsp.Text1.Text, MsgReceive_dsp.Text7.Text})
            End Sub)
    End Sub

    ' A byte count that is not a whole number of words or longwords: the last one is shown and
    ' formatted for printing with the byte that follows, and the loops stop.
    <Fact>
    Public Sub Odd_byte_counts_are_shown_and_formatted_for_print()
        Run(Sub()
                Dim prn As Func(Of String, String) = Function(name)
                                                         MsgReceive_dsp.prn_str = ""
                                                         GetType(MsgReceive).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MsgReceive_dsp, Nothing)
                                                         Return MsgReceive_dsp.prn_str
                                                     End Function
                Init(1, 1)
                menu.Command7.PerformClick()
                Send("1", "100", "3")
                Click(MsgReceive_dsp.Command3)
                Assert.Matches("^  1112H 13[0-9A-F]{2}H$", MsgReceive_dsp.Text7.Text)
                Assert.Matches("^1112 13[0-9A-F]{2} $", prn("w_prn"))
                Send("1", "FEBD", "6")
                Click(MsgReceive_dsp.Command3)
                Assert.Matches("^  11121314H 1516[0-9A-F]{4}H$", MsgReceive_dsp.Text7.Text)
                Assert.Matches("^11121314 1516[0-9A-F]{4} $", prn("l_prn"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Network_parameter_answer_shows_ten_character_names()
        Run(Sub()
                menu.Command1.PerformClick()
                Init_dsp.Text9.Text = "NODE012345"
                Init_dsp.Text10.Text = "VENDOR6789"
                Init_dsp.Text11.Text = "MAKER01234"
                Click(Init_dsp.Command1)
                Send("1", "FDEF", "0")
                menu.Command7.PerformClick()
                Click(MsgReceive_dsp.Command3)
                Assert.StartsWith("Node Name = NODE012345" & vbCrLf & "Vender Name = VENDOR6789" & vbCrLf & "Maker Name = MAKER01234" & vbCrLf,
                                  MsgReceive_dsp.Text7.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub End_closes_the_board_and_the_main_form()
        Run(Sub()
                Init(1, 1)
                menu.Command8.PerformClick()
                Assert.Equal(14S, SetUplStatus(0, dev_no))
                Assert.True(menu.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub Second_board_with_the_same_node_shows_the_error()
        Run(Sub()
                Init(1, 1)
                Assert.Equal({"Error Information Normal End", "重大エラー＝1 node number already in use"}, Init(2, 1))
            End Sub)
    End Sub
End Class
