Imports Software

''' <summary>Supervision > Start against the panel stand-in: views, commands, history, display.</summary>
Public Class SupervisionTests

    ''' <summary>
    ''' Each test gets its own database, so the history rows counted below come only from this test.
    ''' </summary>
    Private ReadOnly Database As String = FreshDatabase()

    ''' <summary>
    ''' Opaque light red, compared with tile BackColor to detect an announcer in alarm.
    ''' </summary>
    Private Shared ReadOnly Alarmed As Color = Color.FromArgb(255, 255, 128, 128)

    <Theory>
    <InlineData("native", 0)>
    <InlineData("modbus", 1)>
    Public Sub AlarmsReachTheViewsTheHistoryAndThePanelCommands(ByVal StandIn As String, ByVal Protocol As Integer)
        UI(Sub()
               Using Panel As New PanelStandIn(StandIn)
                   Execute(Database, String.Format("UPDATE T006_INTERFACES SET T006_S_PORT = '{0}', T006_I_PROTOCOLO = {1}, T006_I_WAKE = 1", Panel.PortName, Protocol))
                   Execute(Database, "UPDATE T011_CONFIGURACOES SET T011_S_AUTO_SWITCH = 1")
                   ' An alarm of an earlier session, finished yesterday.
                   Execute(Database, String.Format("INSERT INTO T010_HISTORICO VALUES (1, 1, 1, 1, '{0:yyyy-MM-dd} 10:00:00', '{0:yyyy-MM-dd} 10:05:00', '{0:yyyy-MM-dd} 10:01:00', NULL, 0)", Today.AddDays(-1)))
                   ' Display is kept as a function and called again at each check, so later text
                   ' sent to the display is searched too.
                   Dim Display As Func(Of String) = DisplayMessages()
                   Dim Exceptions As String = IO.Path.Combine(Environment.CurrentDirectory, "Exception.txt")
                   If IO.File.Exists(Exceptions) Then IO.File.Delete(Exceptions)
                   ' frmMain is opened directly with a user and language, skipping the login form.
                   Dim Main As New frmMain With {.UserName = "Admin", .Language = "PORTUGUES"}
                   Main.Show()
                   ' Item turns a suffix into the menu field, e.g. "3_1" gives
                   ' ToolStripMenuItem3_1, which starts supervision.
                   Dim Item = Function(Name As String) Field(Of ToolStripMenuItem)(Main, "ToolStripMenuItem" & Name)
                   Item("3_1").PerformClick()
                   Try
                       ' Item 4 is disabled while supervision runs and is expected enabled again
                       ' once it stops.
                       Assert.False(Item("4").Enabled)
                       Assert.True(WaitUntil(Function() Tiles(Main).Where(Function(t) t.BackColor = Online).Count() = 2))

                       ' Tab 3 is selected first, so finding index 0 after the alarm proves the
                       ' auto switch moved the view.
                       Field(Of TabControl)(Main, "TabControl1").SelectedIndex = 3
                       ' Raises alarm 5 on announcer 1; the display expects it packed as (1 << 16)
                       ' Or (5 << 8) Or 1 = 65536 + 1280 + 1 = 66817, between spaces.
                       Panel.Send("raise 1 5")
                       Assert.True(WaitUntil(Function() Tiles(Main).Any(Function(t) t.BackColor = Alarmed)))
                       ' Auto switch brings the announcers forward on a new alarm.
                       Assert.Equal(0, Field(Of TabControl)(Main, "TabControl1").SelectedIndex)
                       ' The display hears announcer 1, alarm 5 in logical state 1.
                       Assert.True(WaitUntil(Function() Display().Contains(" " & ((1 << 16) Or (5 << 8) Or 1).ToString() & " ")))
                       Pump(1.1)
                       Panel.Send("raise 1 6")

                       ' Acknowledge and rearm from the announcer's right-click menu: the panel
                       ' logs the finished alarm, and the history gets it once, with its times.
                       Dim Supervisory As Object = Field(Of Object)(Main, "Supervisory")
                       ' AnnouncerSelection is private, so it is set by reflection to announcer 1,
                       ' as a right click on its tile would do before the menu opens.
                       Supervisory.GetType().GetField("AnnouncerSelection", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Supervisory, CByte(1))
                       Dim Menu As ContextMenuStrip = Tiles(Main)(0).ContextMenuStrip
                       ' The Portuguese text shows the menu follows the Language set on the form.
                       Assert.Equal("Reconhecer alarme", Menu.Items("AcknowledgeAlarm").Text)
                       Menu.Items("AcknowledgeAlarm").PerformClick()
                       Assert.True(WaitUntil(Function() Panel.State(1).Contains("""acknowledged"": [5, 6]")))
                       ' Both alarms are cleared before rearming, so the rearm finishes them and
                       ' the history can record a normalisation time.
                       Panel.Send("clear 1 5")
                       Panel.Send("clear 1 6")
                       Menu.Items("RearmAlarm").PerformClick()
                       ' Three rows are yesterday's plus one per finished alarm.
                       Assert.True(WaitUntil(Function() Query(Database, "SELECT * FROM T010_HISTORICO").Rows.Count = 3))
                       ' Extra polling before re-reading shows the rows are written once and not
                       ' duplicated.
                       Pump(2)
                       Dim Rows As DataTable = Query(Database, "SELECT * FROM T010_HISTORICO WHERE T010_I_CODIGO > 1 ORDER BY T008_I_CODIGO")
                       Assert.Equal(2, Rows.Rows.Count)
                       Assert.Equal(3, Field(Of DataGridView)(Main, "dgvMain").Rows.Count)
                       Dim Row As DataRow = Rows.Rows(0)
                       ' The first new row, ordered by alarm code, is announcer 1, alarm 5,
                       ' sequence 0.
                       Assert.Equal({1L, 5L, 0L}, {CLng(Row("T007_I_CODIGO")), CLng(Row("T008_I_CODIGO")), CLng(Row("T010_I_SEQUENCIA"))})
                       Assert.Equal(Today, CDate(Row("T010_D_DATA_ALARME")).Date)
                       ' Times must run alarm, then acknowledge, then normalisation, each no
                       ' earlier than the one before.
                       Assert.True(CDate(Row("T010_D_DATA_CONHECIMENTO")) >= CDate(Row("T010_D_DATA_ALARME")))
                       Assert.True(CDate(Row("T010_D_DATA_NORMALIZACAO")) >= CDate(Row("T010_D_DATA_CONHECIMENTO")))
                       ' Exception.txt may not exist, so an empty text is checked instead; no
                       ' logged entry may mention DateTime.
                       Assert.DoesNotContain("DateTime", If(IO.File.Exists(Exceptions), IO.File.ReadAllText(Exceptions), ""))

                       ' The display's request for the state is answered with every announcer.
                       Dim Request As Message = Message.Create(Main.Handle, &H2710, IntPtr.Zero, IntPtr.Zero)
                       ' WndProc is protected, so the display's request, message &H2710, is
                       ' delivered through reflection.
                       GetType(frmMain).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Main, New Object() {Request})
                       ' By the same packing, (2 << 16) Or 1 = 131073 carries announcer 2 in the
                       ' top field and 1 in the low byte.
                       Assert.Contains(" " & ((2 << 16) Or 1).ToString() & " ", Display())

                       ' Stopped and started again, the history shows the same rows, newest first,
                       ' and paints them.
                       Using D As New Dialogs
                           ' The history tab is shown before stop and restart, so the grid is
                           ' refilled from the database on start.
                           Field(Of TabControl)(Main, "TabControl1").SelectedIndex = 3
                           Pump(0.5)
                           Item("3_2").PerformClick()
                           Item("3_1").PerformClick()
                           Pump(1)
                           Dim Grid As DataGridView = Field(Of DataGridView)(Main, "dgvMain")
                           ' Newest first: alarms 6 and 5 of today come before alarm 1 of
                           ' yesterday.
                           Assert.Equal({"6", "5", "1"}, Grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("T008_I_CODIGO").Value)).ToArray())
                           Assert.Empty(D.Messages)
                       End Using
                       Field(Of TabControl)(Main, "TabControl1").SelectedIndex = 0
                       Assert.True(WaitUntil(Function() Tiles(Main).Where(Function(t) t.BackColor = Online).Count() = 2))
                       ' The restart must not add rows to the history.
                       Assert.Equal(3, Query(Database, "SELECT * FROM T010_HISTORICO").Rows.Count)

                       ' Silencing announcer 2 leaves one tile online; this wait gets a larger
                       ' second argument than the others.
                       Panel.Send("off 2")
                       Assert.True(WaitUntil(Function() Tiles(Main).Where(Function(t) t.BackColor = Online).Count() = 1, 20))
                       ' The time-outs of the silent panel are written to Exception.txt.
                       Assert.Contains("Timeout", IO.File.ReadAllText(Exceptions))
                   Finally
                       ' Stopping here releases the port whether or not the assertions passed.
                       Item("3_2").PerformClick()
                   End Try
                   Assert.True(Item("4").Enabled)
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub TheSelectedAnnouncerIsShownByItsAddress()
        UI(Sub()
               Using Panel As New PanelStandIn("native", "1,5")
                   Execute(Database, String.Format("UPDATE T006_INTERFACES SET T006_S_PORT = '{0}', T006_I_WAKE = 1", Panel.PortName))
                   ' Announcer and alarm tables are both changed, so the alarms keep pointing at
                   ' their announcer.
                   Execute(Database, "UPDATE T007_ANUNCIADORES SET T007_I_CODIGO = 5 WHERE T007_I_CODIGO = 2")
                   Execute(Database, "UPDATE T008_ALARMES SET T007_I_CODIGO = 5 WHERE T007_I_CODIGO = 2")
                   Dim Main As New frmMain With {.UserName = "Admin", .Language = "PORTUGUES"}
                   Main.Show()
                   Field(Of ToolStripMenuItem)(Main, "ToolStripMenuItem3_1").PerformClick()
                   Try
                       Assert.True(WaitUntil(Function() Tiles(Main).Where(Function(t) t.BackColor = Online).Count() = 2))
                       Dim Combo As ToolStripComboBox = Field(Of ToolStripComboBox)(Main, "ToolStripComboBox1")
                       ' The combo names the announcer by its address in two digits, "05", not by
                       ' its list position.
                       Assert.Equal("Anunciador 05", Combo.Items(1))
                       ' Double-clicking announcer 5's tile selects it and shows its alarms.
                       Dim Tile As Control = Tiles(Main).Single(Function(t) t.Name.EndsWith("05"))
                       ' OnMouseDoubleClick is protected, so a left double click (clicks 2) at 5,5
                       ' is raised through reflection.
                       GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Tile, New Object() {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)})
                       Assert.True(WaitUntil(Function() Combo.SelectedIndex = 1))
                       Assert.Equal(1, Field(Of TabControl)(Main, "TabControl1").SelectedIndex)
                       ' Pending events are processed so the visibility changes are applied before
                       ' Panel2 is read.
                       Application.DoEvents()
                       Dim Shown = Field(Of Panel)(Main, "Panel2").Controls.Cast(Of Control)().Where(Function(c) c.Visible).Select(Function(c) c.Name).ToList()
                       Assert.NotEmpty(Shown)
                       ' Every visible control in Panel2 must belong to announcer 05.
                       Assert.All(Shown, Sub(Name) Assert.EndsWith("05", Name))
                   Finally
                       Field(Of ToolStripMenuItem)(Main, "ToolStripMenuItem3_2").PerformClick()
                   End Try
               End Using
           End Sub)
    End Sub

End Class
