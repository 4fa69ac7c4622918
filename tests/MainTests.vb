Imports Software

''' <summary>frmMain's menus, status bar, exit, about box and history purge.</summary>
Public Class MainTests

    ''' <summary>
    ''' Each test instance gets its own copy of the seed database.
    ''' </summary>
    Private ReadOnly Database As String = FreshDatabase()

    ''' <summary>
    ''' UserName and Language are set before Show so the form's load uses them; DoEvents lets the
    ''' queued load work run before any menu is checked.
    ''' </summary>
    Private Function Open() As frmMain
        Dim Main As New frmMain With {.UserName = "Admin", .Language = "PORTUGUES"}
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    ''' <summary>
    ''' Menu items are private fields named ToolStripMenuItem followed by a numbered path such as
    ''' 5_1 or 6_1_2.
    ''' </summary>
    Private Function Item(ByVal Main As frmMain, ByVal Name As String) As ToolStripMenuItem
        Return Field(Of ToolStripMenuItem)(Main, "ToolStripMenuItem" & Name)
    End Function

    <Fact>
    Public Sub MenusFollowTheUsersPrivileges()
        UI(Sub()
            ' Viewing of frmRELOGIO and frmAMC is turned off in every privilege row, so Admin
            ' loses exactly the entries for those two forms.
            Execute(Database, "UPDATE T004_PRIVILEGIOS_DE_ACESSO SET T004_B_VISUALIZAR = 0 WHERE T001_I_CODIGO IN (SELECT T001_I_CODIGO FROM T001_FORMULARIOS WHERE T001_S_NOME IN ('frmRELOGIO', 'frmAMC'))")
            Dim Main As frmMain = Open()
            Assert.False(Item(Main, "5_1").Available)
            Assert.True(Item(Main, "5_3").Available And Item(Main, "5_4").Available And Item(Main, "5_2").Available)
            Assert.False(Item(Main, "6_1_2").Available)
            Assert.True(Item(Main, "6_1_1").Available)
            ' A hidden item still has its Portuguese caption set.
            Assert.Equal("Relógio", Item(Main, "5_1").Text)
           End Sub)
    End Sub

    <Fact>
    Public Sub StatusBarToggleAndExit()
        UI(Sub()
            Dim Main As frmMain = Open()
            Dim Status As StatusStrip = Field(Of StatusStrip)(Main, "StatusStrip")
            ' The first status panel shows the company name from the seed configuration.
            Assert.Equal("Empresa", Status.Items(0).Text)
            ' Item 2_1 toggles the status bar, so two clicks bring it back.
            Item(Main, "2_1").PerformClick()
            Assert.False(Status.Visible)
            Item(Main, "2_1").PerformClick()
            Assert.True(Status.Visible)
            ' Item 1_1 exits, which disposes the main form.
            Item(Main, "1_1").PerformClick()
            Assert.True(WaitUntil(Function() Main.IsDisposed))
           End Sub)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        UI(Sub()
            Dim Main As frmMain = Open()
            Dim Seen As String = Nothing
            Using D As New Dialogs
                ' The handler runs while frmSOBRE is still open, so the caption and Label3 are
                ' read before the dialog closes.
                D.Handlers("frmSOBRE") = Sub(About) Seen = About.Text & "|" & FindControl(Of Label)(About, "Label3").Text
                Item(Main, "7").PerformClick()
            End Using
            ' The version that Software's build declares.
            Assert.Equal("Sobre|Versão 1.0.0.0", Seen)
           End Sub)
    End Sub

    <Fact>
    Public Sub RedrawingTheViewsReleasesWhatTheyDrewBefore()
        UI(Sub()
            Dim Main As frmMain = Open()
            Dim Tiles As Panel = Field(Of Panel)(Main, "Panel1")
            Dim Supervisory As Object = Field(Of Object)(Main, "Supervisory")
            ' Announcer 1 is registered so that the view has a tile with a buzzer image to draw.
            Supervisory.StartSupervisingAnnouncer(1, "AN01", "Anunciador 01")
            Supervisory.UpdateAnnouncersView(Tiles)
            Dim Tile As Control = Tiles.Controls(0)
            Dim Buzzer As PictureBox = Tile.Controls.OfType(Of PictureBox)().First()
            Dim Image As Image = Buzzer.Image
            ' A second update must draw a new buzzer image and dispose the old one; GDI+ raises
            ' ArgumentException when a disposed Image is read.
            Supervisory.UpdateAnnouncersView(Tiles)
            Assert.NotSame(Image, Buzzer.Image)
            Assert.ThrowsAny(Of ArgumentException)(Function() Image.Width)
            ' Drawn again, as a resize does.
            Supervisory.CreateAnnouncersView(Tiles)
            ' Creating the view again disposes the old tiles and builds 32 new ones, one for each
            ' announcer address from 1 to 32.
            Assert.True(Tile.IsDisposed)
            Assert.Equal(32, Tiles.Controls.Count)
           End Sub)
    End Sub

    <Fact>
    Public Sub HistoryFiltersByDateAnnouncerAndAlarm()
        UI(Sub()
               ' Rows 2 and 3 share the value 2 in the third column; row 3 alone has 7 in the
               ' fourth and comes a day after row 2.
               Execute(Database, "INSERT INTO T010_HISTORICO VALUES (1, 1, 1, 2, '2026-01-02 03:04:05', '2026-01-02 03:05:00', NULL, NULL, 0)")
               Execute(Database, "INSERT INTO T010_HISTORICO VALUES (2, 1, 2, 2, '2026-02-03 03:04:05', '2026-02-03 03:05:00', NULL, NULL, 0)")
               Execute(Database, "INSERT INTO T010_HISTORICO VALUES (3, 1, 2, 7, '2026-02-04 03:04:05', '2026-02-04 03:05:00', NULL, NULL, 0)")
               Dim Main As frmMain = Open()
               Dim Rows As BindingSource = Field(Of BindingSource)(Main, "bsMain")
               Assert.Equal(3, Rows.Count)
               ' Announcer index 1 with CheckBox3 on keeps rows 2 and 3.
               Field(Of ComboBox)(Main, "ComboBox1").SelectedIndex = 1
               Field(Of CheckBox)(Main, "CheckBox3").Checked = True
               Assert.Equal(2, Rows.Count)
               ' Alarm index 6 with CheckBox4 on leaves row 3 alone.
               Field(Of ComboBox)(Main, "ComboBox2").SelectedIndex = 6
               Field(Of CheckBox)(Main, "CheckBox4").Checked = True
               Assert.Equal(1, Rows.Count)
               Field(Of CheckBox)(Main, "CheckBox4").Checked = False
               ' With the alarm filter off, an end date on row 2's day and CheckBox2 on drops row
               ' 3, the later one, so only row 2 is left.
               Field(Of DateTimePicker)(Main, "DateTimePicker2").Value = New DateTime(2026, 2, 3)
               Field(Of CheckBox)(Main, "CheckBox2").Checked = True
               Assert.Equal(1, Rows.Count)
               Assert.Equal(2L, CLng(Rows(0)("T010_I_CODIGO")))
           End Sub)
    End Sub

    <Fact>
    Public Sub ClearingTheHistoryAsksFirst()
        UI(Sub()
            Execute(Database, "INSERT INTO T010_HISTORICO VALUES (1, 1, 1, 2, '2026-01-02 03:04:05', '2026-01-02 03:05:00', NULL, NULL, 0)")
            Dim Main As frmMain = Open()
            ' Dialogs answers every question with No, so the purge is declined and the row
            ' survives.
            Using D As New Dialogs(DialogResult.No)
                Item(Main, "6_2_1").PerformClick()
                Assert.Contains("Deseja apagar", D.Messages(0))
            End Using
            Assert.Equal(1, Query(Database, "SELECT * FROM T010_HISTORICO").Rows.Count)
            Using D As New Dialogs(DialogResult.Yes)
                Item(Main, "6_2_1").PerformClick()
                ' Messages(0) is the question asked again; the confirmation of the purge is the
                ' second message.
                Assert.Contains("Histórico apagado.", D.Messages(1))
            End Using
            Assert.Equal(0, Query(Database, "SELECT * FROM T010_HISTORICO").Rows.Count)
           End Sub)
    End Sub

End Class
