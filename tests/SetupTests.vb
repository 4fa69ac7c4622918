Imports System.IO
Imports Software

''' <summary>frmINTERFACES, frmANUNCIADORES and frmEXISTENCIA, opened from frmMain's menus.</summary>
Public Class SetupTests

    ''' <summary>
    ''' Each test instance works on its own copy of the seed database.
    ''' </summary>
    Private ReadOnly Database As String = FreshDatabase()

    ''' <summary>
    ''' User and language are set before Show; DoEvents lets the load finish before any menu is
    ''' used.
    ''' </summary>
    Private Function OpenMain() As frmMain
        Dim Main As New frmMain With {.UserName = "Admin", .Language = "PORTUGUES"}
        Main.Show()
        Application.DoEvents()
        Return Main
    End Function

    ''' <summary>
    ''' Menu item fields are named ToolStripMenuItem followed by a numbered path.
    ''' </summary>
    Private Function Item(ByVal Main As frmMain, ByVal Name As String) As ToolStripMenuItem
        Return Field(Of ToolStripMenuItem)(Main, "ToolStripMenuItem" & Name)
    End Function

    ''' <summary>
    ''' Clicks a ToolStripButton field by name and pumps once so the form has handled the click.
    ''' </summary>
    Private Sub Click(ByVal Form As Form, ByVal Button As String)
        Field(Of ToolStripButton)(Form, Button).PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub InterfaceChangesAreUsedByTheNextStart()
        UI(Sub()
               Using Panel As New PanelStandIn("modbus")
                   ' DisplayMessages is called before the main form opens and returns a reader of
                   ' what has been sent to the display since then.
                   Dim Display As Func(Of String) = DisplayMessages()
                   Dim Main As frmMain = OpenMain()
                   Using D As New Dialogs
                       ' Menu 4_1 opens the interfaces form; while it is open, the handler sets
                       ' the panel's port, protocol index 1 and a wake value of 1.
                       D.Handlers("frmINTERFACES") = Sub(F)
                                                        Assert.Equal("Interfaces seriais", F.Text)
                                                        Click(F, "tsbEdit")
                                                        FindControl(Of TextBox)(F, "TextBox1").Text = Panel.PortName
                                                        FindControl(Of ComboBox)(F, "ComboBox5").SelectedIndex = 1
                                                        FindControl(Of TextBox)(F, "TextBox5").Text = "1"
                                                        Click(F, "tsbSave")
                                                    End Sub
                       Item(Main, "4_1").PerformClick()
                   End Using
                   ' The saved row holds the port, protocol 1 and wake 1.
                   Dim Row As DataRow = Query(Database, "SELECT * FROM T006_INTERFACES").Rows(0)
                   Assert.Equal(Panel.PortName, Row("T006_S_PORT"))
                   Assert.Equal(1L, Row("T006_I_PROTOCOLO"))
                   Assert.Equal(1L, Row("T006_I_WAKE"))

                   ' Item 3_1 starts supervision, which reads the interface as it was saved above.
                   Item(Main, "3_1").PerformClick()
                   Try
                       ' Announcer 1 online, reported to the display as (1 << 16) | 1.
                       Assert.True(WaitUntil(Function() Display().Contains(" 65537 ")))
                   Finally
                       ' Item 3_2 stops supervision even when the wait fails, so supervision has
                       ' ended before the panel is disposed.
                       Item(Main, "3_2").PerformClick()
                   End Try
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub AnnouncersAreAddedEditedAndDeleted()
        UI(Sub()
               Dim Main As frmMain = OpenMain()
               Using D As New Dialogs
                   D.Handlers("frmANUNCIADORES") = Sub(F)
                                                      Dim Record As ToolStripLabel = Field(Of ToolStripLabel)(F, "tslCurrentRecord")
                                                      ' The seed holds two announcers.
                                                      Assert.Equal("Registro 1 de 2", Record.Text)
                                                      Click(F, "tsbAdd")
                                                      ' Add proposes 3, the next address after the two in
                                                      ' the seed.
                                                      Assert.Equal("3", FindControl(Of TextBox)(F, "TextBox1").Text)
                                                      FindControl(Of TextBox)(F, "TextBox2").Text = "Subestação"
                                                      FindControl(Of TextBox)(F, "TextBox3").Text = "SE"
                                                      Click(F, "tsbSave")
                                                      ' The saved announcer becomes the third record and
                                                      ' the current one.
                                                      Assert.Equal("Registro 3 de 3", Record.Text)

                                                      Click(F, "tsbMoveFirst")
                                                      Click(F, "tsbEdit")
                                                      FindControl(Of TextBox)(F, "TextBox2").Text = "Descartado"
                                                      FindControl(Of CheckBox)(F, "CheckBox1").CheckState = CheckState.Unchecked
                                                      ' Cancel must restore the name and the supervise box
                                                      ' from the stored row.
                                                      Click(F, "tsbCancel")
                                                      Assert.Equal("Anunciador 01", FindControl(Of TextBox)(F, "TextBox2").Text)
                                                      Assert.True(FindControl(Of CheckBox)(F, "CheckBox1").Checked)
                                                      ' Unticked and saved with no other click.
                                                      Click(F, "tsbEdit")
                                                      FindControl(Of CheckBox)(F, "CheckBox1").CheckState = CheckState.Unchecked
                                                      Click(F, "tsbSave")

                                                      Click(F, "tsbMoveNext")
                                                      ' Deleting announcer 2 leaves two records, with the
                                                      ' second one current.
                                                      Click(F, "tsbDelete")
                                                      Assert.Equal("Registro 2 de 2", Record.Text)

                                                      Click(F, "tsbAdd")
                                                      ' 40 is outside the address range of 1 to 32, so the
                                                      ' save is refused with the message that is checked
                                                      ' after the form closes.
                                                      FindControl(Of TextBox)(F, "TextBox1").Text = "40"
                                                      Click(F, "tsbSave")
                                                  End Sub
                   Item(Main, "4_2").PerformClick()
                   Assert.Contains("O endereço deve estar entre 1 e 32.", D.Messages.Single())
               End Using
               Dim Rows As DataTable = Query(Database, "SELECT * FROM T007_ANUNCIADORES ORDER BY T007_I_CODIGO")
               ' Announcers 1 and 3 remain, and only 3 is still supervised, because 1 was unticked
               ' and saved.
               Assert.Equal({1L, 3L}, Rows.Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("T007_I_CODIGO"))).ToArray())
               Assert.Equal("Subestação", Rows.Rows(1)("T007_S_NOME"))
               Assert.Equal({False, True}, Rows.Rows.Cast(Of DataRow)().Select(Function(r) CBool(r("T007_B_SUPERVISIONAR"))).ToArray())
           End Sub)
    End Sub

    <Theory>
    <InlineData("native", 0)>
    <InlineData("modbus", 1)>
    Public Sub ExistenceIsReadAndWrittenBoardByBoard(ByVal StandIn As String, ByVal Protocol As Integer)
        UI(Sub()
               Using Panel As New PanelStandIn(StandIn)
                   ' Points the interface at the panel's port with the protocol of this case.
                   Execute(Database, String.Format("UPDATE T006_INTERFACES SET T006_S_PORT = '{0}', T006_I_PROTOCOLO = {1}", Panel.PortName, Protocol))
                   Dim Main As frmMain = OpenMain()
                   Using D As New Dialogs
                       D.Handlers("frmEXISTENCIA") = Sub(F)
                                                        Assert.Equal("Existência", F.Text)
                                                        ' ToolStripButton1 reads from the panel, and
                                                        ' RadioButton17 has to be checked afterwards.
                                                        Click(F, "ToolStripButton1")
                                                        Assert.True(WaitUntil(Function() D.Messages.Count = 1))
                                                        Assert.True(FindControl(Of RadioButton)(F, "RadioButton17").Checked)
                                                        ' Board 2: alarm 2 (bit 1) not fitted.
                                                        FindControl(Of ComboBox)(F, "ComboBox2").SelectedIndex = 1
                                                        FindControl(Of RadioButton)(F, "RadioButton4").Checked = True
                                                        ' ToolStripButton2 writes board 2 to the panel.
                                                        Click(F, "ToolStripButton2")
                                                        Assert.True(WaitUntil(Function() D.Messages.Count = 2))
                                                        ' RadioButton3 is checked before the read, so
                                                        ' RadioButton4 being checked afterwards shows the
                                                        ' value came back from the panel.
                                                        FindControl(Of RadioButton)(F, "RadioButton3").Checked = True
                                                        Click(F, "ToolStripButton1")
                                                        Assert.True(WaitUntil(Function() D.Messages.Count = 3))
                                                        Assert.True(FindControl(Of RadioButton)(F, "RadioButton4").Checked)
                                                    End Sub
                       Item(Main, "5_2").PerformClick()
                       ' The messages are checked after the form closes: the first read and the
                       ' write each reported success.
                       Assert.Contains("Leitura realizada com sucesso.", D.Messages(0))
                       Assert.Contains("Escrita realizada com sucesso.", D.Messages(1))
                   End Using
                   ' The panel keeps one existence byte per board: board 2's is 255 with bit 1
                   ' cleared, 255 - 2 = 253, and its neighbours stay 255.
                   Assert.Contains("""existence"": [255, 253, 255,", Panel.State(1))
               End Using
           End Sub)
    End Sub

End Class
