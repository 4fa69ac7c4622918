Imports Software

''' <summary>The panel programming forms and the two test benches against the panel stand-in.</summary>
Public Class PanelFormTests

    ''' <summary>
    ''' Each test instance works on its own copy of the seed database.
    ''' </summary>
    Private ReadOnly Database As String = FreshDatabase()

    ''' <summary>
    ''' Points every interface row at the panel's port with the given protocol, which the theory
    ''' data pairs as 0 for native and 1 for Modbus.
    ''' </summary>
    Private Sub UsePanel(ByVal Panel As PanelStandIn, ByVal Protocol As Integer)
        Execute(Database, String.Format("UPDATE T006_INTERFACES SET T006_S_PORT = '{0}', T006_I_PROTOCOLO = {1}", Panel.PortName, Protocol))
    End Sub

    ''' <summary>
    ''' Clicks a tool strip button found by field name without pumping messages; callers wait with
    ''' WaitUntil for the exchange to finish.
    ''' </summary>
    Private Sub Click(ByVal Form As Form, ByVal Button As String)
        Field(Of ToolStripButton)(Form, Button).PerformClick()
    End Sub

    <Theory>
    <InlineData("native", 0)>
    <InlineData("modbus", 1)>
    Public Sub ClockIsWrittenReadBackAndRunsPastMidnight(ByVal StandIn As String, ByVal Protocol As Integer)
        UI(Sub()
               ' Dialogs records every message box, and the panel and the recorder are both
               ' disposed when the block ends.
               Using Panel As New PanelStandIn(StandIn), D As New Dialogs
                   UsePanel(Panel, Protocol)
                   Dim Clock As New frmRELOGIO
                   Clock.Show()
                   Dim Picker As DateTimePicker = FindControl(Of DateTimePicker)(Clock, "DateTimePicker1")
                   ' Three seconds before midnight, so the panel's clock has to roll into the next
                   ' day while the test watches.
                   Picker.Value = New DateTime(2030, 5, 6, 23, 59, 57)
                   FindControl(Of ComboBox)(Clock, "ComboBox2").SelectedIndex = 1
                   FindControl(Of TextBox)(Clock, "TextBox1").Text = "7"
                   Click(Clock, "ToolStripButton2")
                   Assert.True(WaitUntil(Function() D.Messages.Count = 1))
                   Assert.Contains("Escrita realizada com sucesso.", D.Messages(0))

                   ' The picker and ComboBox2 are moved away from the written values so the read
                   ' below has to restore them.
                   Picker.Value = New DateTime(2001, 1, 1)
                   FindControl(Of ComboBox)(Clock, "ComboBox2").SelectedIndex = 0
                   Click(Clock, "ToolStripButton1")
                   Assert.True(WaitUntil(Function() D.Messages.Count = 2))
                   Assert.Contains("Leitura realizada com sucesso.", D.Messages(1))
                   Assert.Equal(1, FindControl(Of ComboBox)(Clock, "ComboBox2").SelectedIndex)
                   Assert.Equal("7", FindControl(Of TextBox)(Clock, "TextBox1").Text)
                   ' The displayed time has up to eight seconds to pass midnight by a second,
                   ' which shows the form keeps the read clock running; staying under a minute
                   ' past shows it did not jump.
                   Assert.True(WaitUntil(Function() Picker.Value >= New DateTime(2030, 5, 7, 0, 0, 1), 8), Picker.Value.ToString())
                   Assert.True(Picker.Value < New DateTime(2030, 5, 7, 0, 1, 0), Picker.Value.ToString())

                   ' A write whose clock frame goes unanswered fails, though the frames after it
                   ' answer: 3 tries of 500 ms drop it, and the panel is back within the next frame's.
                   Execute(Database, "UPDATE T006_INTERFACES SET T006_I_TIMEOUT = 500")
                   ' The form is reopened so that it takes the shorter timeout from the interface
                   ' row.
                   Clock.Close()
                   Clock = New frmRELOGIO
                   Clock.Show()
                   Panel.Send("off 1")
                   Click(Clock, "ToolStripButton2")
                   ' 2.2 seconds outlasts the first frame's three tries of 500 ms each, 1.5 s in
                   ' all, and the panel answers again within the following frame's tries.
                   Pump(2.2)
                   Panel.Send("on 1")
                   ' Up to ten seconds for the write to give up and report its failure.
                   Assert.True(WaitUntil(Function() D.Messages.Count = 3, 10))
                   Assert.Contains("Falha na escrita", D.Messages(2))
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub PolarityIsWrittenAndReadBackAndASilentPanelFails()
        UI(Sub()
               Using Panel As New PanelStandIn("native"), D As New Dialogs
                   UsePanel(Panel, 0)
                   Dim Polarity As New frmPOLARIDADE
                   Polarity.Show()
                   ' Index 3 selects the fourth of the twelve boards.
                   FindControl(Of ComboBox)(Polarity, "ComboBox2").SelectedIndex = 3
                   Assert.Equal("Placa 4 de 12", Field(Of ToolStripLabel)(Polarity, "ToolStripLabel1").Text)
                   FindControl(Of RadioButton)(Polarity, "RadioButton18").Checked = True
                   Click(Polarity, "ToolStripButton2")
                   Assert.True(WaitUntil(Function() D.Messages.Count = 1))
                   ' The panel keeps one polarity byte per board: the fourth entry, for board 4,
                   ' is 0 while its neighbours stay 255.
                   Assert.Contains("""polarity"": [255, 255, 255, 0, 255,", Panel.State(1))

                   ' RadioButton17 is checked before the read, so RadioButton18 being checked
                   ' afterwards shows the value came from the panel.
                   FindControl(Of RadioButton)(Polarity, "RadioButton17").Checked = True
                   Click(Polarity, "ToolStripButton1")
                   Assert.True(WaitUntil(Function() D.Messages.Count = 2))
                   Assert.True(FindControl(Of RadioButton)(Polarity, "RadioButton18").Checked)

                   Panel.Send("off 1")
                   Click(Polarity, "ToolStripButton1")
                   Assert.True(WaitUntil(Function() D.Messages.Count = 3))
                   Assert.Contains("Falha na leitura", D.Messages(2))
                   ' After a failed read the form must be enabled again.
                   Assert.True(Polarity.Enabled)
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub SequencesAreWrittenAndReadBack()
        UI(Sub()
               Using Panel As New PanelStandIn("modbus"), D As New Dialogs
                   UsePanel(Panel, 1)
                   Dim Sequence As New frmSEQUENCIA
                   Sequence.Show()
                   Click(Sequence, "ToolStripButton1")
                   Assert.True(WaitUntil(Function() D.Messages.Count = 1))
                   Assert.Contains("Leitura realizada com sucesso.", D.Messages(0))
                   ' ComboBox2 index 2 is board 3; ComboBox4 index 9 is the sequence value written
                   ' for the current point.
                   FindControl(Of ComboBox)(Sequence, "ComboBox2").SelectedIndex = 2
                   FindControl(Of ComboBox)(Sequence, "ComboBox4").SelectedIndex = 9
                   Click(Sequence, "ToolStripButton2")
                   Assert.True(WaitUntil(Function() D.Messages.Count = 2))
                   Assert.Contains("Escrita realizada com sucesso.", D.Messages(1))
                   ' Board 3, point 2 is alarm 18 (index 17).
                   Assert.Contains("""sequence"": [" & String.Join(", ", Enumerable.Repeat("0", 17)) & ", 9, 0,", Panel.State(1))
                   ' Reset to 0, so the read below has to bring 9 back from the panel.
                   FindControl(Of ComboBox)(Sequence, "ComboBox4").SelectedIndex = 0
                   Click(Sequence, "ToolStripButton1")
                   Assert.True(WaitUntil(Function() D.Messages.Count = 3))
                   Assert.Equal(9, FindControl(Of ComboBox)(Sequence, "ComboBox4").SelectedIndex)

                   ' Boards that go unanswered fail the read, even when the last ones answer.
                   Panel.Send("off 1")
                   Click(Sequence, "ToolStripButton1")
                   ' The panel stays silent for 1.5 s, long enough for the first boards' frames to
                   ' go unanswered, and then it answers again.
                   Pump(1.5)
                   Panel.Send("on 1")
                   ' Up to fifteen seconds, since the read goes through the boards one after
                   ' another.
                   Assert.True(WaitUntil(Function() D.Messages.Count = 4, 15))
                   Assert.Contains("Falha na leitura", D.Messages(3))
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub AMissingPortGivesAMessage()
        UI(Sub()
               ' A path that does not exist as a port, so opening it fails.
               Execute(Database, "UPDATE T006_INTERFACES SET T006_S_PORT = '/tmp/no-such-port'")
               Using D As New Dialogs
                   Dim Polarity As New frmPOLARIDADE
                   Polarity.Show()
                   Click(Polarity, "ToolStripButton1")
                   Assert.True(WaitUntil(Function() D.Messages.Count = 1))
                   ' The error message names the class and the handler in which the error was
                   ' caught.
                   Assert.Contains("Class frmPOLARIDADE: Sub ToolStripButton1_Click", D.Messages(0))
                   Assert.True(Polarity.Enabled)
               End Using
           End Sub)
    End Sub

    <Theory>
    <InlineData("frmANC", "native")>
    <InlineData("frmAMC", "modbus")>
    Public Sub TestBenchSendsACommandAndLogsTheFrames(ByVal FormName As String, ByVal StandIn As String)
        UI(Sub()
               ' The third argument is the port path the panel takes, one for each bench.
               Using Panel As New PanelStandIn(StandIn, "1", "/dev/ttyUSB" & If(StandIn = "native", "7", "8")), D As New Dialogs
                   Dim Bench As Form = If(FormName = "frmANC", CType(New frmANC, Form), New frmAMC)
                   Bench.Show()
                   Dim Ports As ComboBox = FindControl(Of ComboBox)(Bench, "ComboBox1")
                   ' The bench lists the ports, and ToolStripButton1 connects to the one selected.
                   Ports.SelectedItem = Panel.PortName
                   Click(Bench, "ToolStripButton1")
                   Try
                       ' Index 5 of ListBox2 picks a command, which ToolStripButton3 sends.
                       FindControl(Of ListBox)(Bench, "ListBox2").SelectedIndex = 5
                       Click(Bench, "ToolStripButton3")
                       Dim Log As ListBox = FindControl(Of ListBox)(Bench, "ListBox3")
                       ' Sent frames are logged as -> TxD and answers as <- RxD, each in hex; on a
                       ' timeout the recorded messages are printed with the failure.
                       Assert.True(WaitUntil(Function() Log.Items.Cast(Of String)().Any(Function(l) l.Contains("<- RxD - 0x"))), String.Join("|", D.Messages))
                       Assert.Contains(Log.Items.Cast(Of String)(), Function(l) l.Contains("-> TxD - 0x"))
                       ' ToolStripButton4 clears the log.
                       Click(Bench, "ToolStripButton4")
                       Assert.Empty(Log.Items)
                   Finally
                       ' The bench keeps its port open when it is closed while connected.
                       Click(Bench, "ToolStripButton2")
                   End Try
                   ' No step of the exchange may raise a message box.
                   Assert.Empty(D.Messages)
               End Using
           End Sub)
    End Sub

End Class
