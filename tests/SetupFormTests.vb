Imports System.IO
Imports Software

''' <summary>frmALARMES, frmCONFIGURACOES and frmReport.</summary>
Public Class SetupFormTests

    ''' <summary>
    ''' Each test instance works on its own copy of the seed database.
    ''' </summary>
    Private ReadOnly Database As String = FreshDatabase()

    ''' <summary>
    ''' Clicks a tool strip item found by field name, then pumps once so the binding changes from
    ''' the click are done before the next assertion.
    ''' </summary>
    Private Sub Click(ByVal Form As Form, ByVal Button As String)
        Field(Of ToolStripItem)(Form, Button).PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub AlarmsAreAddedWithTheNextNumberAndDeletedAfterConfirmation()
        ' Adds announcer 1 of interface 2 with one alarm, numbered 1, beside the seed's announcers
        ' of interface 1.
        Execute(Database, "INSERT INTO T007_ANUNCIADORES VALUES (2, 1, 'Bombas', 'BB', 'Casa de bombas', 1)")
        Execute(Database, "INSERT INTO T008_ALARMES VALUES (2, 1, 1, 1, 'Nível baixo', 'NB', 'Nível baixo')")
        UI(Sub()
               ' Every question is answered Yes, which lets the delete below go through.
               Using D As New Dialogs(DialogResult.Yes)
                   Dim Alarms As New frmALARMES
                   Alarms.Show()
                   Application.DoEvents()
                   Click(Alarms, "tsbAdd")
                   Dim Detail As BindingSource = Field(Of BindingSource)(Alarms, "bsDetail")
                   ' The new alarm takes the next number under announcer 1 of interface 1, which
                   ' holds 96 alarms, so it gets 97.
                   Assert.Equal(97L, CLng(Detail.Current("T008_I_CODIGO")))
                   FindControl(Of TextBox)(Alarms, "TextBox3").Text = "Bomba parada"
                   FindControl(Of ComboBox)(Alarms, "ComboBox1").SelectedIndex = 3
                   Click(Alarms, "tsbSave")
                   Dim Saved As DataTable = Query(Database, "SELECT * FROM T008_ALARMES WHERE T007_I_CODIGO = 1 AND T008_I_CODIGO = 97")
                   Assert.Equal("Bomba parada", Saved.Rows(0)("T008_S_NOME"))
                   ' List index 3 is saved as code 4, one above the index.
                   Assert.Equal(4L, Saved.Rows(0)("T009_I_CODIGO"))

                   Click(Alarms, "tsbDelete")
                   ' The last message is the removal question, and the Yes answer removes the row
                   ' from the table.
                   Assert.Contains("remover", D.Messages.Last())
                   Assert.Equal(0, Query(Database, "SELECT * FROM T008_ALARMES WHERE T007_I_CODIGO = 1 AND T008_I_CODIGO = 97").Rows.Count)

                   ' Announcer 1 of interface 2 numbers its alarms on its own.
                   Field(Of BindingSource)(Alarms, "bsMaster").Position = 2
                   Click(Alarms, "tsbAdd")
                   ' This announcer's only alarm is 1, so its next number is 2, counted apart from
                   ' interface 1's alarms.
                   Assert.Equal(2L, CLng(Detail.Current("T008_I_CODIGO")))
                   FindControl(Of TextBox)(Alarms, "TextBox3").Text = "Nível alto"
                   Click(Alarms, "tsbSave")
                   Assert.Equal("Nível alto", Query(Database, "SELECT * FROM T008_ALARMES WHERE T006_I_CODIGO = 2 AND T007_I_CODIGO = 1 AND T008_I_CODIGO = 2").Rows(0)("T008_S_NOME"))
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub TheNameFiltersFollowALaterRow()
        ' Adds announcer 3 of interface 1, named Bombas, with one alarm, so the master list holds
        ' three rows.
        Execute(Database, "INSERT INTO T007_ANUNCIADORES VALUES (1, 3, 'Bombas', 'BB', 'Casa de bombas', 1)")
        Execute(Database, "INSERT INTO T008_ALARMES VALUES (1, 3, 1, 1, 'Nível baixo', 'NB', 'Nível baixo')")
        UI(Sub()
               Using D As New Dialogs
                   Dim Alarms As New frmALARMES
                   Alarms.Show()
                   Application.DoEvents()
                   Dim Master As BindingSource = Field(Of BindingSource)(Alarms, "bsMaster")
                   Dim Detail As BindingSource = Field(Of BindingSource)(Alarms, "bsDetail")
                   Dim Grid As DataGridView = FindControl(Of DataGridView)(Alarms, "dgvMaster")
                   ' The cursor starts on a row other than the one the filter will keep.
                   Master.Position = 1
                   FindControl(Of TextBox)(Alarms, "TextBox2").Text = "Bom"
                   ' The filter on Bom leaves only Bombas, and the detail has to follow it to its
                   ' single alarm rather than keep the earlier row's alarms.
                   Assert.True(WaitUntil(Function() Master.Count = 1 AndAlso Detail.Count = 1, 5))
                   Assert.Equal("Bombas", Master.Current("T007_S_NOME"))
                   Assert.Equal("Nível baixo", Detail.Current("T008_S_NOME"))
                   ' A click on the filtered row, as the mouse gives it.
                   Dim Cell As Rectangle = Grid.GetCellDisplayRectangle(1, 0, False)
                   ' OnMouseDown is protected, so it is invoked through reflection at a point five
                   ' pixels inside the cell in column 1, row 0.
                   GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, Cell.X + 5, Cell.Y + 5, 0)})

                   ' No announcer matches: no alarm either, and nothing to edit.
                   FindControl(Of TextBox)(Alarms, "TextBox2").Text = "zzz"
                   Assert.True(WaitUntil(Function() Master.Count = 0 AndAlso Detail.Count = 0, 5))
                   Application.DoEvents()
                   ' With no current alarm the edit button must be off.
                   Assert.False(Field(Of ToolStripItem)(Alarms, "tsbEdit").Enabled)
                   ' Incluir fails with no announcer, leaves no row pending, and a later Cancelar keeps
                   ' every alarm.
                   Click(Alarms, "tsbAdd")
                   ' The add raises exactly one message naming tsbAdd_Click; the list is cleared
                   ' so the final check sees only later messages.
                   Assert.Contains("tsbAdd_Click", D.Messages.Single())
                   D.Messages.Clear()
                   Assert.False(Field(Of ToolStripItem)(Alarms, "tsbEdit").Enabled)

                   ' The alarm filter, with the last alarm of announcer 1 current.
                   FindControl(Of TextBox)(Alarms, "TextBox2").Text = ""
                   ' Clearing the announcer filter brings back all three announcers.
                   Assert.True(WaitUntil(Function() Master.Count = 3, 5))
                   Master.Position = 0
                   Click(Alarms, "tsbEdit")
                   Click(Alarms, "tsbCancel")
                   ' Edit followed by Cancel must not remove any alarm from the table.
                   Assert.Equal(193, Query(Database, "SELECT * FROM T008_ALARMES").Rows.Count)
                   ' Moves to the last alarm of announcer 1 before filtering its alarms by name.
                   Click(Alarms, "tsbMoveLast")
                   FindControl(Of TextBox)(Alarms, "TextBox6").Text = "Alarme 1"
                   ' Ten of its alarms match, and the current one has to be among them.
                   Assert.True(WaitUntil(Function() Detail.Count = 10, 5))
                   Assert.StartsWith("Alarme 1", CStr(Detail.Current("T008_S_NOME")))
                   Click(Alarms, "tsbMoveFirst")
                   FindControl(Of TextBox)(Alarms, "TextBox6").Text = "zzz"
                   Assert.True(WaitUntil(Function() Detail.Count = 0, 5))
                   Application.DoEvents()
                   Assert.False(Field(Of ToolStripItem)(Alarms, "tsbEdit").Enabled)
                   Assert.False(Field(Of ToolStripItem)(Alarms, "tsbMoveLast").Enabled)
                   ' An empty result turns off editing and navigation, and the record label reads
                   ' 0 of 0.
                   Assert.Equal("Registro 0 de 0", Field(Of ToolStripItem)(Alarms, "tslCurrentRecord").Text)
                   FindControl(Of TextBox)(Alarms, "TextBox6").Text = ""
                   ' Clearing the alarm filter brings back all 96 alarms of announcer 1.
                   Assert.True(WaitUntil(Function() Detail.Count = 96, 5))
                   Assert.True(Field(Of ToolStripItem)(Alarms, "tsbEdit").Enabled)
                   ' Any message raised after the list was cleared fails the test here, with its
                   ' text.
                   Assert.True(D.Messages.Count = 0, String.Join("|", D.Messages))
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub CompanyReachesTheStatusBarAndAutoStartWritesTheShortcut()
        UI(Sub()
               ' The Startup folder path is empty on a platform without one, and then shortcuts
               ' are counted at the root instead.
               Dim Startup As String = Environment.GetFolderPath(Environment.SpecialFolder.Startup)
               Dim Folder As String = If(Startup = "", "/", Startup)
               ' Shortcuts already present are counted so the checks below see only the change.
               Dim Before As Integer = Directory.GetFiles(Folder, "*.lnk").Length
               Dim Main As New frmMain With {.UserName = "Admin", .Language = "PORTUGUES"}
               Main.Show()
               ' Opens frmCONFIGURACOES from item 4_4; the handler edits the company and
               ' auto-start and saves them while the dialog is open.
               Dim Configure = Sub(Company As String, AutoStart As Boolean)
                                   Using D As New Dialogs
                                       D.Handlers("frmCONFIGURACOES") = Sub(F)
                                                                          Click(F, "tsbEdit")
                                                                          FindControl(Of TextBox)(F, "TextBox1").Text = Company
                                                                          FindControl(Of CheckBox)(F, "CheckBox1").Checked = AutoStart
                                                                          Click(F, "tsbSave")
                                                                      End Sub
                                       Field(Of ToolStripMenuItem)(Main, "ToolStripMenuItem4_4").PerformClick()
                                   End Using
                               End Sub
               Configure("Usina Norte", True)
               ' The saved company reaches the main form's first status panel without a restart.
               Assert.Equal("Usina Norte", Field(Of StatusStrip)(Main, "StatusStrip").Items(0).Text)
               Assert.Equal(True, Query(Database, "SELECT T011_S_AUTO_START FROM T011_CONFIGURACOES").Rows(0)(0))
               Dim Shortcuts As String() = Directory.GetFiles(Folder, "*.lnk")
               ' Turning auto-start on adds one shortcut, and its content names Software.exe.
               Assert.Equal(Before + 1, Shortcuts.Length)
               Assert.Contains("Software.exe", String.Join("", Shortcuts.Select(Function(s) File.ReadAllText(s))))
               Configure("Usina Sul", False)
               Assert.Equal("Usina Sul", Field(Of StatusStrip)(Main, "StatusStrip").Items(0).Text)
               ' Turning auto-start off removes it again, leaving the count as it was before.
               Assert.Equal(Before, Directory.GetFiles(Folder, "*.lnk").Length)
           End Sub)
    End Sub

    <Fact>
    Public Sub ReportViewerPagesZoomsPrintsAndExports()
        UI(Sub()
               Dim Report As New frmReport
               Dim Viewer As CrystalDecisions.Windows.Forms.CrystalReportViewer = Field(Of Object)(Report, "crvReport")
               ' Three pages, so the label can be driven to the last page and past it.
               Viewer.Document.PageCount = 3
               Report.PageText = "Página"
               Report.OfText = "de"
               Report.Show()
               ' The label is built from PageText, the page number, OfText and the page count;
               ' Initialize sets it to the first page.
               Report.Initialize()
               Dim Label As ToolStripItem = Field(Of ToolStripItem)(Report, "tslCurrentPage")
               Assert.Equal("Página 1 de 3", Label.Text)
               Click(Report, "tsbNextPage")
               Assert.Equal("Página 2 de 3", Label.Text)
               Click(Report, "tsbLastPage")
               ' Next on the last page stays on page 3.
               Click(Report, "tsbNextPage")
               Assert.Equal("Página 3 de 3", Label.Text)
               ' Zoom item 3 sets the viewer to 200 percent.
               Click(Report, "tsmiZoom3")
               Assert.Equal(200, Viewer.ZoomLevel)
               Click(Report, "tsbPrint")
               Click(Report, "tsbExport")
               ' Print and export each reach the viewer exactly once.
               Assert.Equal({1, 1}, {Viewer.PrintCount, Viewer.ExportCount})
           End Sub)
    End Sub

End Class
