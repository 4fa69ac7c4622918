' Sets up and drives the main window: loading, closing, resizing its tabs and answering menu
' commands. On load the form fills the screen's working area, builds the database object from the
' default connection string, then runs a fixed chain of Init steps before enabling the controls.
' The first three tab resize handlers resize a panel and rebuild a supervisory view, and the alarm
' tabs take the announcer from the toolbar combo. Most menu items open a modal dialog that
' receives the current Language and UserName and is disposed afterwards. Start and stop toggle the
' shared Running flag.
Imports Database_Interface.cssDI
Imports COM_Interface
Imports FenvaRio.cssACM
Imports SolreLix
Imports Graphic_Interface
Imports Graphic_Interface.cssGI
Imports Control_Engine.cssCE
Imports Enabling_Engine.cssEE
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Main Variables"
#End Region

#Region "Controls"
#End Region

#Region "Sub frmMain_Load"
    ''' <summary>
    ''' The steps run strictly in sequence inside one Try, so an exception in any step skips every
    ''' later one. That includes SetControlsEnabled(True), leaving the controls in their designer
    ''' state. The error text is shown in a message box.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Screen Initial Properties
            Location = New Point(My.Computer.Screen.WorkingArea.X, My.Computer.Screen.WorkingArea.Y)
            ' The working area is the screen minus taskbars and docked bars, so the window covers
            ' the usable desktop without hiding the taskbar.
            Size = New Size(My.Computer.Screen.WorkingArea.Width, My.Computer.Screen.WorkingArea.Height)
            'Database Object
            cdbiMain = New Database_Interface.cssDI(sttMain.Default.Default_ConnectionString)
            'Literals Initial Configuration
            InitLiteralDatabase()
            'Configuration Initial Configuration
            InitConfigDatabase()
            'Interface Initial Configuration
            InitInterfaceDatabase()
            'Announcer Initial Configuration
            InitAnnouncerDatabase()
            'Alarm Initial Configuration
            InitAlarmDatabase()
            'Event Initial Configuration
            InitEventDatabase()
            'Event Grid Data
            InitEventDataGridView()
            'Initial Configuration
            InitLabels()
            'DataGridViewMain Initial Check
            InitControls()
            'Enable Controls
            SetControlsEnabled(True)
        Catch ex As Exception
            ' The message box sits in its own Try so that a failure while reporting is swallowed
            ' and the Load handler never throws. Every handler in this class repeats this pattern,
            ' with the text "Class frmMain: Sub <name>", a line break and the exception message.
            Try
                MsgBox("Class frmMain: Sub frmMain_Load" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Sub frmMain_FormClosed"
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Application.Exit closes every open form and ends the message loop, so the process
            ' ends even if other windows are still open.
            Application.Exit()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub frmMain_FormClosed" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Sub TabPage1_Resize"
    ''' <summary>
    ''' The panel is kept 6 pixels smaller than the tab in each direction; a 806 x 606 tab gives an
    ''' 800 x 600 panel. The announcer view is created and then updated again on every resize, so it
    ''' is rebuilt to the new panel size each time.
    ''' </summary>
    Private Sub TabPage1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage1.Resize
        Try
            'Set Panel Size
            Panel1.Size = New Size(TabPage1.Size.Width - 6, TabPage1.Size.Height - 6)
            'Create and Update Announcers View
            Supervisory.CreateAnnouncersView(Panel1)
            ' Update follows Create so the view built in the step above is filled before the
            ' handler returns.
            Supervisory.UpdateAnnouncersView(Panel1)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub TabPage1_Resize" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Sub TabPage2_Resize"
    ''' <summary>
    ''' Same sizing rule as TabPage1. If the combo holds more entries than the table has rows,
    ''' Rows() throws and the catch below reports it.
    ''' </summary>
    Private Sub TabPage2_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage2.Resize
        Try
            'Set Panel Size
            Panel2.Size = New Size(TabPage2.Size.Width - 6, TabPage2.Size.Height - 6)
            'Create and Update Alarm View
            Supervisory.CreateAlarmsView(Panel2)
            'Update Grid
            If ToolStripComboBox1.SelectedIndex >= 0 Then
                ' The combo lists the supervised announcers in the order of T007_ANUNCIADORES, so
                ' its position gives the announcer's address; no selection (-1) falls back to view 1.
                Supervisory.UpdateAlarmsView(dsMain.Tables("T007_ANUNCIADORES").Rows(ToolStripComboBox1.SelectedIndex)("T007_I_CODIGO"), Panel2)
            Else : Supervisory.UpdateAlarmsView(1, Panel2)
            End If
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub TabPage2_Resize" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Sub TabPage3_Resize"
    Private Sub TabPage3_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage3.Resize
        Try
            'Set Panel Size
            Panel3.Size = New Size(TabPage3.Size.Width - 6, TabPage3.Size.Height - 6)
            'Create and Update Alarm View
            Supervisory.CreateAlarmsESView(Panel3)
            'Update Grid
            If ToolStripComboBox1.SelectedIndex >= 0 Then
                ' Same index-to-row mapping as the alarm view on TabPage2, applied to the ES alarm
                ' view in Panel3; without a selection it also falls back to announcer 1.
                Supervisory.UpdateAlarmsESView(dsMain.Tables("T007_ANUNCIADORES").Rows(ToolStripComboBox1.SelectedIndex)("T007_I_CODIGO"), Panel3)
            Else : Supervisory.UpdateAlarmsESView(1, Panel3)
            End If
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub TabPage3_Resize" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Sub TabPage4_Resize"
    Private Sub TabPage4_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage4.Resize
        Try
            ' The grid keeps an 8 pixel horizontal and a 129 pixel vertical margin inside the tab;
            ' a 1000 x 700 tab gives a 992 x 571 grid. Unlike the other tabs, nothing is rebuilt
            ' here.
            dgvMain.Size = New Size(TabPage4.Size.Width - 8, TabPage4.Size.Height - 129)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub TabPage4_Resize" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem1_1_Click"
    Private Sub ToolStripMenuItem1_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1_1.Click
        Try
            ' Closing the main form raises FormClosed, whose handler calls Application.Exit, so
            ' this menu item ends the application.
            Me.Close()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem1_1_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem2_1_Click"
    Private Sub ToolStripMenuItem2_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2_1.Click
        Try
            ' The status strip's visibility mirrors whatever Checked state the menu item holds
            ' when Click is handled.
            StatusStrip.Visible = ToolStripMenuItem2_1.Checked
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem2_1_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem3_1_Click"
    ''' <summary>
    ''' Run starts the interface. If it throws, the catch sends the same reset message as the stop
    ''' command and clears Running, but it does not call SetControlsEnabled.
    ''' </summary>
    Private Sub ToolStripMenuItem3_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3_1.Click
        Try
            'Start Interface
            Run()
        Catch ex As Exception
            'Reset Message
            SendMessage("Placar Eletrônico - Execução", &H2710, 0, 0)
            'Reset Running
            Running = False
            ' The Like pattern matches only the exact chain of Open messages, joined by CR LF,
            ' ending in the port-missing text; the * matches any port name. Because Like treats [,
            ' ?, # and * as wildcards, a port name or message holding those characters changes how
            ' the match behaves. Any other exception takes the generic branch.
            If ex.Message Like "Class cssAC: Sub Open" & ChrW(13) & ChrW(10) & "Class cssANC: Sub Open" & ChrW(13) & ChrW(10) & "Class cssANP: Sub Open" & ChrW(13) & ChrW(10) & "Class cssCI: Sub Open" & ChrW(13) & ChrW(10) & "A porta '" & "*" & "' não existe." Then
                ' Cutting off the fixed prefix and the closing "' não existe." leaves only the
                ' port name. For a message ending in "A porta 'COM3' não existe.", NewMessage
                ' becomes "COM3".
                Dim NewMessage As String = ex.Message.Replace("Class cssAC: Sub Open" & ChrW(13) & ChrW(10) & "Class cssANC: Sub Open" & ChrW(13) & ChrW(10) & "Class cssANP: Sub Open" & ChrW(13) & ChrW(10) & "Class cssCI: Sub Open" & ChrW(13) & ChrW(10) & "A porta '", "").Replace("' não existe.", "")
                ' The localized text is the ErrorMessage1 row of the LITERAIS table in the current
                ' Language column, with @COM replaced by the port name. Rows.Find needs a primary
                ' key on LITERAIS. If the row is missing, the lookup fails and the empty Catch
                ' drops the message, so the user sees nothing. The cell is an Object, so REPLACE
                ' is a late-bound call.
                Try : MsgBox(dsMain.Tables("LITERAIS").Rows.Find("ErrorMessage1")(Language).REPLACE("@COM", NewMessage), MsgBoxStyle.Critical, Me.Text)
                Catch : End Try
            Else
                ' Fallback for any failure of Run other than the missing-port case: the raw
                ' exception text in the class's usual format.
                Try
                    MsgBox("Class frmMain: Sub ToolStripMenuItem3_1_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
                Catch
                End Try
            End If
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem3_2_Click"
    ''' <summary>
    ''' The steps run in order after StopCommunication. If that call throws, Running keeps its
    ''' value, no reset message is sent and SetControlsEnabled(True) is not reached.
    ''' </summary>
    Private Sub ToolStripMenuItem3_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3_2.Click
        Try
            'Stop Interface
            ACM.StopCommunication()
            'Reset Message
            SendMessage("Placar Eletrônico - Execução", &H2710, 0, 0)
            'Reset Running
            Running = False
            'Enable Controls
            SetControlsEnabled(True)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem3_2_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem4_1_Click"
    ''' <summary>
    ''' Each dialog handler follows one pattern. DoEvents first pumps pending window messages so the
    ''' menu is redrawn before the modal dialog blocks. Language and UserName are set before
    ''' ShowDialog so the dialog can use them while it is open.
    ''' </summary>
    Private Sub ToolStripMenuItem4_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4_1.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call INTERFACES
            Dim INTERFACES As New frmINTERFACES
            'Set INTERFACES Language
            INTERFACES.Language = Language
            'Set INTERFACES UserName
            INTERFACES.UserName = UserName
            'Select INTERFACES 
            INTERFACES.ShowDialog()
            ' A form shown with ShowDialog is only hidden when closed, so it must be disposed
            ' explicitly. If ShowDialog throws, this line is skipped.
            INTERFACES.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem4_1_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem4_2_Click"
    ''' <summary>
    ''' Same dialog pattern, for the frmANUNCIADORES form.
    ''' </summary>
    Private Sub ToolStripMenuItem4_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4_2.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call ANUNCIADORES            
            Dim ANUNCIADORES As New frmANUNCIADORES
            'Set ANUNCIADORES Language
            ANUNCIADORES.Language = Language
            'Set ANUNCIADORES UserName
            ANUNCIADORES.UserName = UserName
            'Select ANUNCIADORES 
            ANUNCIADORES.ShowDialog()
            ANUNCIADORES.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem4_2_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem4_3_Click"
    ''' <summary>
    ''' Same dialog pattern, for the frmALARMES form.
    ''' </summary>
    Private Sub ToolStripMenuItem4_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4_3.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call ALARMES            
            Dim ALARMES As New frmALARMES
            'Set ALARMES Language
            ALARMES.Language = Language
            'Set ALARMES UserName
            ALARMES.UserName = UserName
            'Select ALARMES 
            ALARMES.ShowDialog()
            ALARMES.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem4_3_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem4_4_Click"
    ''' <summary>
    ''' The handler is attached before ShowDialog, so a company change made inside the dialog
    ''' refreshes this form at once. It is detached afterwards so the disposed dialog keeps no
    ''' reference to this form. An exception inside ShowDialog skips both the RemoveHandler and the
    ''' Dispose.
    ''' </summary>
    Private Sub ToolStripMenuItem4_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4_4.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call CONFIGURAÇÕES
            Dim CONFIGURAÇÕES As New frmCONFIGURACOES
            'Set CONFIGURAÇÕES Language
            CONFIGURAÇÕES.Language = Language
            'Set CONFIGURAÇÕES UserName
            CONFIGURAÇÕES.UserName = UserName
            'Set OnCompanyChange Event
            AddHandler CONFIGURAÇÕES.OnCompanyChange, AddressOf OnCompanyChangeEvent
            'Select CONFIGURAÇÕES 
            CONFIGURAÇÕES.ShowDialog()
            'Remove OnCompanyChange Event
            RemoveHandler CONFIGURAÇÕES.OnCompanyChange, AddressOf OnCompanyChangeEvent
            CONFIGURAÇÕES.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem4_4_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Sub OnCompanyChangeEvent"
    ''' <summary>
    ''' Raised by the configuration dialog while it is open. The Company argument is not read; the
    ''' handler reloads the configuration and then the labels, in the same order as frmMain_Load.
    ''' </summary>
    Private Sub OnCompanyChangeEvent(ByVal Company As String)
        Try
            'Update Config
            InitConfigDatabase()
            'Initial Configuration
            InitLabels()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub OnCompanyChangeEvent" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem5_1_Click"
    ''' <summary>
    ''' Same dialog pattern, for the frmRELOGIO form.
    ''' </summary>
    Private Sub ToolStripMenuItem5_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5_1.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call RELÓGIO            
            Dim RELÓGIO As New frmRELOGIO
            'Set RELÓGIO Language
            RELÓGIO.Language = Language
            'Set RELÓGIO UserName
            RELÓGIO.UserName = UserName
            'Select RELÓGIO 
            RELÓGIO.ShowDialog()
            RELÓGIO.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem5_1_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem5_2_Click"
    ''' <summary>
    ''' Same dialog pattern, for the frmEXISTENCIA form.
    ''' </summary>
    Private Sub ToolStripMenuItem5_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5_2.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call EXISTÊNCIA            
            Dim EXISTÊNCIA As New frmEXISTENCIA
            'Set EXISTÊNCIA Language
            EXISTÊNCIA.Language = Language
            'Set EXISTÊNCIA UserName
            EXISTÊNCIA.UserName = UserName
            'Select EXISTÊNCIA 
            EXISTÊNCIA.ShowDialog()
            EXISTÊNCIA.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem5_2_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem5_3_Click"
    ''' <summary>
    ''' Same dialog pattern, for the frmPOLARIDADE form.
    ''' </summary>
    Private Sub ToolStripMenuItem5_3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5_3.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call POLARIDADE            
            Dim POLARIDADE As New frmPOLARIDADE
            'Set POLARIDADE Language
            POLARIDADE.Language = Language
            'Set POLARIDADE UserName
            POLARIDADE.UserName = UserName
            'Select POLARIDADE 
            POLARIDADE.ShowDialog()
            POLARIDADE.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem5_3_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem5_4_Click"
    ''' <summary>
    ''' Same dialog pattern, for the frmSEQUENCIA form.
    ''' </summary>
    Private Sub ToolStripMenuItem5_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5_4.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call SEQUÊNCIA            
            Dim SEQUÊNCIA As New frmSEQUENCIA
            'Set SEQUÊNCIA Language
            SEQUÊNCIA.Language = Language
            'Set SEQUÊNCIA UserName
            SEQUÊNCIA.UserName = UserName
            'Select SEQUÊNCIA 
            SEQUÊNCIA.ShowDialog()
            SEQUÊNCIA.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem5_4_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem6_1_1_Click"
    ''' <summary>
    ''' Same dialog pattern, for the frmANC form.
    ''' </summary>
    Private Sub ToolStripMenuItem6_1_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6_1_1.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call ANC            
            Dim ANC As New frmANC
            'Set ANC Language
            ANC.Language = Language
            'Set ANC UserName
            ANC.UserName = UserName
            'Select ANC 
            ANC.ShowDialog()
            ANC.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem6_1_1_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

#Region "Menu Sub ToolStripMenuItem6_1_2_Click"
    ''' <summary>
    ''' Same dialog pattern, for the frmAMC form.
    ''' </summary>
    Private Sub ToolStripMenuItem6_1_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6_1_2.Click
        Try
            'Process all Messages
            Application.DoEvents()
            'Call AMC            
            Dim AMC As New frmAMC
            'Set AMC Language
            AMC.Language = Language
            'Set AMC UserName
            AMC.UserName = UserName
            'Select AMC 
            AMC.ShowDialog()
            AMC.Dispose()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem6_1_2_Click" & ChrW(13) + ChrW(10) + ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub
#End Region

End Class
