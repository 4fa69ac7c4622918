' Gates the main menu by a privilege table, switches the form between an idle mode and a running
' mode, converts bytes to and from hex text, and drives a monitoring session. Run loads the
' configuration, interface, announcer, alarm and event data, registers each announcer row with the
' supervisory view and with ACM, starts communication and then locks the menus. Once Running is
' set, each &H2710 message reaching WndProc sends every announcer's online flag and nonzero alarm
' states through SendMessage. The dsMain tables, Language, Running and ACM are shared across these
' members. Run must build ACM before setting Running, because WndProc reads ACM only when Running
' is true.
Imports FenvaRio

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " VARIÁVEIS "

#Region " BANCO DE DADOS "

#End Region

#Region " COMUNICAÇÃO "

#End Region

#End Region

#Region " CONTROLES "

#End Region

#Region " ROTINAS AUXILIARES "

#Region " INICIALIZAÇÃO "

    ''' <summary>
    ''' Inicializa o Ambiente Gráfico
    ''' </summary>
    Private Sub InitControls()
        ' Each lookup finds a PRIVILEGIOS row by a form or function name through Rows.Find, so the
        ' table needs a primary key and a row for every name listed; if a row is missing, Find
        ' returns Nothing and the indexer throws. A parent menu is shown when any of its children
        ' are. For example, if only frmALARMES has VISUALIZAR true, menus 4 and 4_3 show and 4_1,
        ' 4_2 and 4_4 stay hidden.
        With dsMain.Tables("PRIVILEGIOS")
            Me.ToolStripMenuItem1.Visible = True
            Me.ToolStripMenuItem1_1.Visible = True
            Me.ToolStripMenuItem2.Visible = True
            Me.ToolStripMenuItem2_1.Visible = True

            Me.ToolStripMenuItem3.Visible = CBool(.Rows.Find("frmMain")("VISUALIZAR")) Or CBool(.Rows.Find("frmMain")("VISUALIZAR"))
            ' The column value is assigned straight to Visible, so this relies on the implicit
            ' Object-to-Boolean conversion allowed without Option Strict.
            Me.ToolStripMenuItem3_1.Visible = .Rows.Find("frmMain")("VISUALIZAR")
            Me.ToolStripMenuItem3_2.Visible = .Rows.Find("frmMain")("VISUALIZAR")

            Me.ToolStripMenuItem4.Visible = CBool(.Rows.Find("frmINTERFACES")("VISUALIZAR")) Or CBool(.Rows.Find("frmANUNCIADORES")("VISUALIZAR")) Or CBool(.Rows.Find("frmALARMES")("VISUALIZAR")) Or CBool(.Rows.Find("frmCONFIGURACOES")("VISUALIZAR"))
            Me.ToolStripMenuItem4_1.Visible = .Rows.Find("frmINTERFACES")("VISUALIZAR")
            Me.ToolStripMenuItem4_2.Visible = .Rows.Find("frmANUNCIADORES")("VISUALIZAR")
            Me.ToolStripMenuItem4_3.Visible = .Rows.Find("frmALARMES")("VISUALIZAR")
            Me.ToolStripMenuItem4_4.Visible = .Rows.Find("frmCONFIGURACOES")("VISUALIZAR")

            Me.ToolStripMenuItem5.Visible = CBool(.Rows.Find("frmPOLARIDADE")("VISUALIZAR")) Or CBool(.Rows.Find("frmEXISTENCIA")("VISUALIZAR")) Or CBool(.Rows.Find("frmSEQUENCIA")("VISUALIZAR")) Or CBool(.Rows.Find("frmRELOGIO")("VISUALIZAR"))
            Me.ToolStripMenuItem5_1.Visible = .Rows.Find("frmRELOGIO")("VISUALIZAR")
            Me.ToolStripMenuItem5_2.Visible = .Rows.Find("frmEXISTENCIA")("VISUALIZAR")
            Me.ToolStripMenuItem5_3.Visible = .Rows.Find("frmPOLARIDADE")("VISUALIZAR")
            Me.ToolStripMenuItem5_4.Visible = .Rows.Find("frmSEQUENCIA")("VISUALIZAR")

            Me.ToolStripMenuItem6.Visible = CBool(.Rows.Find("frmANC")("VISUALIZAR")) Or CBool(.Rows.Find("frmAMC")("VISUALIZAR")) Or CBool(.Rows.Find("fncClearEvents")("VISUALIZAR"))
            ' Menu 6_1 is itself a parent of 6_1_1 and 6_1_2, so its visibility is the OR of those
            ' two rows; menu 6 then also includes fncClearEvents.
            Me.ToolStripMenuItem6_1.Visible = CBool(.Rows.Find("frmANC")("VISUALIZAR")) Or CBool(.Rows.Find("frmAMC")("VISUALIZAR"))
            Me.ToolStripMenuItem6_1_1.Visible = .Rows.Find("frmANC")("VISUALIZAR")
            Me.ToolStripMenuItem6_1_2.Visible = .Rows.Find("frmAMC")("VISUALIZAR")
            Me.ToolStripMenuItem6_2.Visible = .Rows.Find("fncClearEvents")("VISUALIZAR")
            Me.ToolStripMenuItem6_2_1.Visible = .Rows.Find("fncClearEvents")("VISUALIZAR")

            Me.ToolStripMenuItem7.Visible = .Rows.Find("frmSOBRE")("VISUALIZAR")
        End With

        ' Both date pickers start at the current time.
        Me.DateTimePicker1.Value = Now
        Me.DateTimePicker2.Value = Now
    End Sub

    Private Sub InitPrivileges()

    End Sub

#End Region

    ''' <summary>
    ''' Bloqueia ou Desbloqueia controles
    ''' </summary>
    Private Sub SetControlsEnabled(ByVal Enabled As Boolean)
        ' Enabled = True is the idle mode and False is the running mode, which Run selects after
        ' it starts communication.
        Me.ToolStripMenuItem1.Enabled = Enabled
        Me.ToolStripMenuItem1_1.Enabled = Enabled
        Me.ToolStripMenuItem2.Enabled = Enabled
        Me.ToolStripMenuItem2_1.Enabled = Enabled

        ' Menu 3 is always enabled so that 3_2, which is enabled only while running, can still be
        ' reached.
        Me.ToolStripMenuItem3.Enabled = True
        Me.ToolStripMenuItem3_1.Enabled = Enabled
        Me.ToolStripMenuItem3_2.Enabled = Not Enabled

        Me.ToolStripMenuItem4.Enabled = Enabled
        Me.ToolStripMenuItem4_1.Enabled = Enabled
        Me.ToolStripMenuItem4_2.Enabled = Enabled
        Me.ToolStripMenuItem4_3.Enabled = Enabled
        Me.ToolStripMenuItem4_4.Enabled = Enabled

        Me.ToolStripMenuItem5.Enabled = Enabled
        Me.ToolStripMenuItem5_1.Enabled = Enabled
        Me.ToolStripMenuItem5_2.Enabled = Enabled
        Me.ToolStripMenuItem5_3.Enabled = Enabled
        Me.ToolStripMenuItem5_4.Enabled = Enabled

        Me.ToolStripMenuItem6.Enabled = Enabled
        Me.ToolStripMenuItem6_1.Enabled = Enabled
        Me.ToolStripMenuItem6_1_1.Enabled = Enabled
        Me.ToolStripMenuItem6_1_2.Enabled = Enabled
        Me.ToolStripMenuItem7.Enabled = Enabled

        ' The announcer selector and the tab pages show only while running, and the title-bar
        ' buttons are removed then.
        Me.ToolStripComboBox1.Visible = Not Enabled
        Me.TabControl1.Visible = Not Enabled
        Me.ControlBox = Enabled
    End Sub

    ''' <summary>
    ''' The four text functions read a LITERAIS row by key, using the column named by Language.
    ''' Language must therefore match a column name, and each key must exist, or the lookup throws.
    ''' </summary>
    Private Function MessageBoxTitle1() As String
        MessageBoxTitle1 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxTitle1")(Language)
    End Function

    Private Function MessageBoxTitle2() As String
        MessageBoxTitle2 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxTitle2")(Language)
    End Function

    Private Function MessageBoxText1() As String
        MessageBoxText1 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText1")(Language)
    End Function

    Private Function MessageBoxText2() As String
        MessageBoxText2 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText2")(Language)
    End Function

    Private Sub SetCursor(ByVal Cursor As Cursor)
        ' The form is disabled while the wait cursor is shown and re-enabled on the default
        ' cursor, but only when it is visible. Other cursors leave Enabled unchanged.
        If Cursor = Cursors.Default And Me.Visible Then Me.Enabled = True
        If Cursor = Cursors.WaitCursor And Me.Visible Then Me.Enabled = False
        ' When the form is hosted in a parent, the parent's cursor is set instead of the form's.
        If Me.Parent Is Nothing = False Then Me.Parent.Cursor = Cursor Else Me.Cursor = Cursor
        ' Update repaints at once, so the cursor change shows before any blocking work that
        ' follows.
        Me.Update()
    End Sub

    Private Sub FinallySetCursor()
        ' Any exception from SetCursor is swallowed, so restoring the cursor can never throw out
        ' of the caller.
        Try
            SetCursor(Cursors.Default)
        Catch

        End Try
    End Sub

#End Region

#Region " HEXADECIMAL "

    Private Function ByteArrayToHexString(ByVal ByteArray() As Byte) As String
        Dim HexString As String = Nothing
        Dim HexByteString As String = Nothing
        For i As Integer = 0 To ByteArray.Length - 1
            ' Hex gives uppercase digits without padding, so a single digit gets a leading zero.
            ' For example, {10, 255} gives "A" → "0A" and then "FF", so the result is "0AFF". An
            ' empty array leaves HexString as Nothing, and that is what is returned.
            HexByteString = New String("0", 2 - Hex(ByteArray(i)).Length) & Hex(ByteArray(i))
            HexString &= HexByteString
        Next
        ByteArrayToHexString = HexString
    End Function

    Private Function HexStringToByteArray(ByVal HexString As String) As Byte()
        Dim HexStringByte As String = Nothing
        Dim ByteArray() As Byte = Nothing
        ' Integer division drops a trailing odd character: "0AF" has length 3, 3 \ 2 = 1, so only
        ' "0A" is read and the result is {&H0A}. An empty string never enters the loop and returns
        ' Nothing.
        For i As Integer = 0 To HexString.Length \ 2 - 1
            HexStringByte = Mid(HexString, i * 2 + 1, 2)
            ' The array grows by one element for each pair, and ReDim Preserve copies it each
            ' time.
            If ByteArray Is Nothing Then ReDim ByteArray(0) Else ReDim Preserve ByteArray(ByteArray.Length)
            ' A pair that is not valid hex makes Convert.ToInt32 throw. Two hex digits are at most
            ' 255, so the value fits the Byte element.
            ByteArray(ByteArray.Length - 1) = Convert.ToInt32(HexStringByte, 16)
        Next
        HexStringToByteArray = ByteArray
    End Function

#End Region

#Region " EVENTO "

    Protected Overrides Sub WndProc(ByRef Message As System.Windows.Forms.Message)
        ' This message is handled only after Run has set Running. Before that, it goes straight to
        ' the base handler.
        If Message.Msg = &H2710 And Running Then
            ' The first call sends the pair (0, 1), the same one Run sends before the announcers
            ' are added. Each announcer then gets its address with 0 if it is offline and 1 if it
            ' is online.
            SendMessage("Placar Eletrônico - Execução", &H2710, CByte(0), CByte(1))
            For Announcer As Byte = 1 To ACM.AnnouncersCount
                ' ACM counts announcers by position, in the order of T007_ANUNCIADORES; the display
                ' is told their addresses.
                Dim Address As Byte = dsMain.Tables("T007_ANUNCIADORES").Rows(Announcer - 1)("T007_I_CODIGO")
                If ACM.AnnouncerOffline(Announcer) Then
                    SendMessage("Placar Eletrônico - Execução", &H2710, Address, CByte(0))
                Else
                    SendMessage("Placar Eletrônico - Execução", &H2710, Address, CByte(1))
                End If
                For Alarm As Byte = 1 To ACM.AlarmsCount(Announcer)
                    Dim LEDState As Byte = ACM.AlarmLogicalState(Announcer, Alarm)
                    ' Only alarms whose logical state is nonzero are sent, with address, alarm
                    ' number and state. Alarms in state 0 produce no message.
                    If LEDState <> 0 Then SendMessage("Placar Eletrônico - Execução", &H2710, Address, Alarm, LEDState)
                Next
            Next
        End If
        ' The base handler runs for every message, including &H2710, so normal form processing is
        ' never skipped.
        MyBase.WndProc(Message)
    End Sub

    Public Sub Run()
        ' The data tables are loaded before the grid, labels and filter that read them.
        InitConfigDatabase()
        InitInterfaceDatabase()
        InitAnnouncerDatabase()
        InitAlarmDatabase()

        InitEventDatabase()
        InitEventDataGridView()
        InitLabels()
        UpdateFilter()

        ACM = New cssACM(PortName, BaudRate, DataBits, Parity, StopBits)

        Me.ToolStripComboBox1.Items.Clear()
        ' Supervision of IDs 1 to 32 is stopped first, which clears any announcers left from an
        ' earlier run before the table's rows are added again.
        For ID As Integer = 1 To 32
            Supervisory.StopSupervisingAnnouncer(ID)
        Next

        SendMessage("Placar Eletrônico - Execução", &H2710, CByte(0), CByte(1))
        ' From here on, WndProc answers &H2710 messages.
        Running = True

        With dsMain.Tables("T007_ANUNCIADORES")
            For i As Integer = 0 To .Rows.Count - 1
                ' Each announcer is first reported with state 0 until communication reports it.
                ' Its selector entry comes from the LITERAIS template, with @NUMERO replaced by
                ' the code as two digits; for example, code 3 gives "03".
                SendMessage("Placar Eletrônico - Execução", &H2710, CByte(.Rows(i)("T007_I_CODIGO")), CByte(0))
                Me.ToolStripComboBox1.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ToolStripComboBox1")(Language).Replace("@NUMERO", Format(.Rows(i)("T007_I_CODIGO"), "00")))
                Supervisory.StartSupervisingAnnouncer(.Rows(i).Item("T007_I_CODIGO"), dsMain.Tables("T007_ANUNCIADORES").Rows(i)("T007_S_DESCRICAO_CURTA").ToString, dsMain.Tables("T007_ANUNCIADORES").Rows(i)("T007_S_DESCRICAO_LONGA").ToString)
                ' ACM receives the announcers in table order, which is the positional order
                ' WndProc relies on.
                Me.ACM.AddAnnouncer(.Rows(i).Item("T007_I_CODIGO"))
            Next
        End With

        ' Index 0 requires at least one announcer row. With an empty T007_ANUNCIADORES, this
        ' assignment throws.
        Me.ToolStripComboBox1.SelectedIndex = 0
        UpdateDisplay()
        ' Timing and protocol come only from the first T006_INTERFACES row, and the wake value is
        ' scaled by 1000; for example, 5 becomes 5000.
        ACM.StartCommunication(dsMain.Tables("T006_INTERFACES").Rows(0)("T006_I_TIMEOUT"), dsMain.Tables("T006_INTERFACES").Rows(0)("T006_I_RETRY"), dsMain.Tables("T006_INTERFACES").Rows(0)("T006_I_DELAY"), dsMain.Tables("T006_INTERFACES").Rows(0)("T006_I_WAKE") * 1000, dsMain.Tables("T006_INTERFACES").Rows(0)("T006_I_PROTOCOLO"))
        ' Communication is already running at this point, so the menus switch to the running mode
        ' last.
        SetControlsEnabled(False)
    End Sub

#End Region

#Region " DELEGATES "

#Region " DEFINIÇÂO "
    ''' <summary>
    ''' Acknowledge Alarm
    ''' </summary>
    Private Delegate Sub AcknowledgeAlarm_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Acknowledge Buzzer
    ''' </summary>
    Private Delegate Sub AcknowledgeBuzzer_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Activate Input Test
    ''' </summary>
    Private Delegate Sub ActivateInputTest_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Activate Led Test
    ''' </summary>
    Private Delegate Sub ActivateLedTest_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Duplo clique no Anunciador
    ''' </summary>
    Public Delegate Sub AnnouncerDoubleClick_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Anunciador Off-line
    ''' </summary>
    Private Delegate Sub AnnouncerOffline_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Anunciador On-line
    ''' </summary>
    Private Delegate Sub AnnouncerOnline_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Buzzer Off
    ''' </summary>
    Private Delegate Sub BuzzerOff_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Buzzer On
    ''' </summary>
    Private Delegate Sub BuzzerOn_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Deactivate Tests
    ''' </summary>
    Private Delegate Sub DeactivateTests_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Led Blink
    ''' </summary>
    Public Delegate Sub LedBlink_Delegate(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LedOn As Boolean)

    ''' <summary>
    ''' Rearm Alarm
    ''' </summary>
    Private Delegate Sub RearmAlarm_Delegate(ByVal Announcer As Byte)

    ''' <summary>
    ''' Update Alarm Event
    ''' </summary>
    Private Delegate Sub UpdateAlarmEvent_Delegate(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal AlarmDate As Date, ByVal NormalizationDate As Date, ByVal AcknowledgmentDate As Date, ByVal RearmDate As Date, ByVal Sequence As Byte)

    ''' <summary>
    ''' Update Alarm Existence
    ''' </summary>
    Private Delegate Sub UpdateAlarmExistence_Delegate(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Existence As Boolean)

    ''' <summary>
    ''' Update Alarm Polarity
    ''' </summary>
    Private Delegate Sub UpdateAlarmPolarity_Delegate(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Polarity As cssACM.ePolarity)

    ''' <summary>
    ''' Update Display
    ''' </summary>
    Private Delegate Sub UpdateDisplay_Delegate()

    ''' <summary>
    ''' Update Input State
    ''' </summary>
    Private Delegate Sub UpdateInputState_Delegate(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal InputState As cssACM.ePower)

    ''' <summary>
    ''' Update LED State
    ''' </summary>
    Private Delegate Sub UpdateLEDState_Delegate(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LEDState As cssACM.eLEDState)

    ''' <summary>
    ''' Update Logical State
    ''' </summary>
    Private Delegate Sub UpdateLogicalState_Delegate(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LogicalState As Byte)

    ''' <summary>
    ''' Update Output State
    ''' </summary>
    Private Delegate Sub UpdateOutputState_Delegate(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal OutputState As cssACM.ePower)
#End Region

#End Region

End Class
