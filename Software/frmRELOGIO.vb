'''******************************************************************************
'''<summary>
''' FORMULÁRIO VISUAL.
'''</summary>
'''******************************************************************************
Public Class frmRELOGIO

#Region " Declarações "

    ' FORMULÁRIO COMUM e NECESSÁRIO
    Public FormName As String = "frmRELOGIO"
    ''' <summary>
    ''' Names the column of the LITERAIS table that every text lookup reads, so all captions, combo
    ''' items and messages come from that one language column.
    ''' </summary>
    Public Language As String = "PORTUGUES"
    ''' <summary>
    ''' Goes into the permission query as T005_S_NOME, with any single quotes doubled.
    ''' </summary>
    Public UserName As String = "Admin"

    ' DATABASE
    Private cdbiMain As Database_Interface.cssDI
    ''' <summary>
    ''' Holds the tables PRIVILEGIOS, LITERAIS and T006_INTERFACES, each filled through cdbiMain
    ''' under those names.
    ''' </summary>
    Private dsMain As DataSet = New DataSet

    ' INTERFACE DORBELIX COMMANDS PROTOCOLO
    Private WithEvents AC As SolreLix.cssAC = Nothing
    ''' <summary>
    ''' A System.Timers.Timer with no SynchronizingObject raises Elapsed on a thread-pool thread, so
    ''' TMR_Elapsed must marshal to the UI thread before touching controls.
    ''' </summary>
    Private WithEvents TMR As Timers.Timer

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' These five serial settings are filled once in Load from the first row of T006_INTERFACES and
    ''' passed to AC.Open on every button click.
    ''' </summary>
    Private PortName As String
    Private BaudRate As Integer
    Private DataBits As Integer
    Private Parity As System.IO.Ports.Parity
    Private StopBits As System.IO.Ports.StopBits

    ''' <summary>
    ''' Set by AC_OnWrite from byte 2 of the latest frame sent. Read and Idle branch on it, so it
    ''' always reflects the final frame of a command sequence.
    ''' </summary>
    Private Command As Byte
    ''' <summary>
    ''' This is set by AC_OnTimeout, passed to Idle as Failure by AC_OnIdle and cleared there.
    ''' </summary>
    Private Timeout As Boolean

#End Region

#Region " Delegates "

    ' DELEGATES Communication Controls - ACP Events.
    Private Delegate Sub Read_Delegate(ByVal Buffer() As Byte, ByVal CommTimer As Double)
    ''' <summary>
    ''' Read_Delegate and Idle_Delegate match Read and Idle, so Control.Invoke can pass their
    ''' arguments as an Object array.
    ''' </summary>
    Private Delegate Sub Idle_Delegate(ByVal Failure As Boolean)

    ' DELEGATES Communication Controls - TMR Events.
    Private Delegate Sub Timer_Delegate()

#End Region

#Region " Métodos "

    '''******************************************************************************
    '''<summary>
    ''' FORM Load Event. 
    '''</summary>
    '''<param name="sender">Identifica a instância da classe que originou o evento.</param>
    '''<param name="e">Especifíca os argumentos do evento.</param>
    '''******************************************************************************
    Private Sub frmRELOGIO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order matters here. InitLiteralDatabase creates cdbiMain and keys LITERAIS.
        ' InitInterfaceDatabase needs cdbiMain, and every Rows.Find below needs that key. Any
        ' exception skips all remaining setup, including creating AC and TMR, and only shows a
        ' message box.
        Try
            ' INICIALIZAÇÃO das Labels de títulos e Base de Dados de Literais.
            InitLiteralDatabase()

            ' INICIALIZAÇÃO da Base de Dados Interfaces.
            InitInterfaceDatabase()

            ' INICIALIZAÇÃO das Labels de títulos de Controles.
            InitLabels()

            ' INICIALIZAÇÃO dos controles dedicados a aplicação Software.
            '===============================================================================================
            For i As Integer = 1 To 32
                ' Adds 32 entries, numbers 01 to 32 from Format(i, "00"), in place of @NUMERO.
                ' Item index k therefore means number k + 1, which is how both buttons turn
                ' SelectedIndex into the argument sent.
                ComboBox1.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox1").Item(Language).Replace("@NUMERO", Format(i, "00")))
            Next
            ' Starts the picker at the PC's time. From here Timer advances it by one second per
            ' tick until a read or an edit replaces it.
            DateTimePicker1.Value = Now
            ComboBox2.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox2.0").Item(Language))
            ComboBox2.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox2.1").Item(Language))
            ComboBox3.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox3.0").Item(Language))
            ComboBox3.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox3.1").Item(Language))
            ' Index 0 of ComboBox2 and ComboBox3 are the states the buttons map to Enabled and to
            ' a clear bit 5.
            ComboBox1.SelectedIndex = 0
            ComboBox2.SelectedIndex = 0
            ComboBox3.SelectedIndex = 0
            TextBox1.Text = 0
            '===============================================================================================

            ' INICIALIZAÇÃO das variaveis utilizadas no processamento dos Comandos.
            PortName = dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_S_PORT")

            ' Maps the stored index to a baud rate, so index 2 gives 9600. An index outside 0–7
            ' matches no case and leaves BaudRate at its default of 0.
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_BAUD_RATE")
                Case 0 : BaudRate = 2400
                Case 1 : BaudRate = 4800
                Case 2 : BaudRate = 9600
                Case 3 : BaudRate = 14400
                Case 4 : BaudRate = 19200
                Case 5 : BaudRate = 38400
                Case 6 : BaudRate = 57600
                Case 7 : BaudRate = 115200
            End Select

            ' Index 0–4 maps to 4–8 data bits, so the stored value is the bit count minus 4. Any
            ' other value leaves DataBits at 0.
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_DATA_BITS")
                Case 0 : DataBits = 4
                Case 1 : DataBits = 5
                Case 2 : DataBits = 6
                Case 3 : DataBits = 7
                Case 4 : DataBits = 8
            End Select

            ' Any index outside 0–4 leaves Parity at its default, Parity.None, which is also the
            ' value of index 0.
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_PARITY")
                Case 0 : Parity = System.IO.Ports.Parity.None
                Case 1 : Parity = System.IO.Ports.Parity.Odd
                Case 2 : Parity = System.IO.Ports.Parity.Even
                Case 3 : Parity = System.IO.Ports.Parity.Mark
                Case 4 : Parity = System.IO.Ports.Parity.Space
            End Select

            ' Index 0 maps to StopBits.None. An out-of-range index leaves that same default.
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_STOP_BITS")
                Case 0 : StopBits = System.IO.Ports.StopBits.None
                Case 1 : StopBits = System.IO.Ports.StopBits.One
                Case 2 : StopBits = System.IO.Ports.StopBits.Two
                Case 3 : StopBits = System.IO.Ports.StopBits.OnePointFive
            End Select

            ' INICIALIZAÇÃO da interface DORBELIX COMMANDS PROTOCOLO.
            Me.AC = New SolreLix.cssAC(dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_TIMEOUT"), _
                                              dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_RETRY"), _
                                              dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_DELAY"), _
                                              dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_PROTOCOLO"))
            ' Registers a WRITE function with no pin or state and the value 100. This must run
            ' before any CMD_ call, both made only from the toolbar buttons.
            Me.AC.FunctionAdd(COM_Interface.ifcCI.eFunction.WRITE, COM_Interface.ifcCI.ePin.NONE, COM_Interface.ifcCI.eState.NONE, 100)

            ' INICIALIZAÇÃO do TIMER.
            Me.TMR = New Timers.Timer
            ' 1000 ms gives one tick per second, which is the step Timer adds to the displayed
            ' clock.
            Me.TMR.Interval = 1000
            Me.TMR.Start()

        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub frmRELOGIO_Load" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' FORM FormClosing Event. 
    '''</summary>
    '''<param name="sender">Identifica a instância da classe que originou o evento.</param>
    '''<param name="e">Especifíca os argumentos do evento.</param>
    '''******************************************************************************
    Private Sub frmRELOGIO_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Each teardown step has its own empty Try, so a failure in one step, such as AC being
        ' Nothing after a failed Load, does not skip the later ones. AC is closed before it is
        ' disposed, and TMR is stopped before it is disposed.
        Try
            Try : Me.AC.Close() : Catch : End Try

            Try : Me.AC.Dispose() : Catch : End Try

            Try : Me.AC = Nothing : Catch : End Try

            Try : Me.TMR.Stop() : Catch : End Try

            Try : Me.TMR.Dispose() : Catch : End Try

            Try : Me.TMR = Nothing : Catch : End Try

        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub frmRELOGIO_FormClosing" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' TextBox1 KeyPress Event. 
    '''</summary>
    '''<param name="sender">Identifica a instância da classe que originou o evento.</param>
    '''<param name="e">Especifíca os argumentos do evento.</param>
    '''******************************************************************************
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Try
            ' Backspace (code 8) always passes.
            If Asc(e.KeyChar) <> 8 Then
                ' Only the digits 0–9 (codes 48–57) are kept. Setting KeyChar to Chr(0) suppresses
                ' any other key, so the box can hold only digits and never a sign.
                If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                    e.KeyChar = Chr(0)
                End If
            End If

        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub TextBox1_KeyPress" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' TextBox1 Leave Event. 
    '''</summary>
    '''<param name="sender">Identifica a instância da classe que originou o evento.</param>
    '''<param name="e">Especifíca os argumentos do evento.</param>
    '''******************************************************************************
    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        Try
            ' Keeps the value inside 0–31, the range of the five-bit field D4–D0 that
            ' ToolStripButton2 packs into CTRL. For example "40" becomes "0" and "abc" becomes
            ' "0".
            If IsNumeric(sender.Text) Then
                If CInt(sender.Text) < 0 Or CInt(sender.Text) > 31 Then
                    sender.Text = "0"
                Else
                    ' Round-tripping through CInt strips leading zeros, so "007" is shown as "7".
                    sender.Text = CInt(sender.Text)
                End If
            Else
                sender.Text = "0"
            End If

        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub TextBox1_KeyPress" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' ToolStripButton1 - Ler 
    '''</summary>
    '''<param name="sender">Identifica a instância da classe que originou o evento.</param>
    '''<param name="e">Especifíca os argumentos do evento.</param>
    '''******************************************************************************
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Try
            ' The form stays disabled with a wait cursor until Idle runs after the command ends,
            ' or until the Catch below restores both.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' The port is opened for each command. AC_OnIdle closes it when the command finishes.
            Me.AC.Open(PortName, BaudRate, DataBits, Parity, StopBits)
            ' SelectedIndex 0 selects number 1. The reply is decoded in Read when Command is 9.
            Me.AC.CMD_09(ComboBox1.SelectedIndex + 1)
        Catch Excp As Exception
            Me.Cursor = Cursors.Default
            Me.Enabled = True

            ' Like treats "*" as any run of characters, so this matches the chained Open error
            ' text for a missing port, whatever the port name.
            If Excp.Message Like "Class cssAC: Sub Open" + vbNewLine + _
                "Class cssANC: Sub Open" + vbNewLine + _
                "Class cssANP: Sub Open" + vbNewLine + _
                "Class cssCI: Sub Open" + vbNewLine + _
                "A porta '" + "*" + "' não existe." Then

                Dim strMsg As String
                ' Stripping the fixed prefix and the trailing "' não existe." leaves only the port
                ' name. For example "...A porta 'COM7' não existe." becomes "COM7", which replaces
                ' @COM in ErrorMessage1.
                strMsg = Excp.Message.Replace("Class cssAC: Sub Open" + vbNewLine + _
                "Class cssANC: Sub Open" + vbNewLine + _
                "Class cssANP: Sub Open" + vbNewLine + _
                "Class cssCI: Sub Open" + vbNewLine + _
                "A porta '", "").Replace("' não existe.", "")

                Try
                    ' The empty Catch means a missing ErrorMessage1 literal shows nothing rather
                    ' than a second error.
                    MsgBox(dsMain.Tables("LITERAIS").Rows.Find("ErrorMessage1").Item(Language).REPLACE("@COM", strMsg), MsgBoxStyle.Critical, Me.Text)
                Catch
                End Try
            Else
                MsgBox("Class frmRELOGIO: Sub ToolStripButton1_Click" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
            End If
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' ToolStripButton2 - Gravar
    '''</summary>
    '''<param name="sender">Identifica a instância da classe que originou o evento.</param>
    '''<param name="e">Especifíca os argumentos do evento.</param>
    '''******************************************************************************
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Try
            Dim CTRL As Byte
            Dim OSC As SolreLix.cssAC.eOscillator

            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            ' Calling the Leave handler forces TextBox1 into 0–31 before CByte, even if focus
            ' never left the box.
            TextBox1_Leave(TextBox1, New System.EventArgs)

            Me.AC.Open(PortName, BaudRate, DataBits, Parity, StopBits)

            ' ComboBox2 index 0 is sent as Enabled, and Read sets index 0 when bit 7 of the
            ' seconds byte is clear.
            If ComboBox2.SelectedIndex = 0 Then
                OSC = SolreLix.cssAC.eOscillator.Enabled
            Else
                OSC = SolreLix.cssAC.eOscillator.Disabled
            End If

            ' Bit 5 (value 32) holds the ComboBox3 choice, and Read tests the same bit with &H20.
            If ComboBox3.SelectedIndex = 0 Then
                CTRL = 0
            Else
                CTRL = 32
            End If
            ' OR merges the 0–31 number into bits D4–D0. For example, ComboBox3 index 1 with
            ' TextBox1 "5" gives 32 Or 5 = 37 (&H25). Read later splits it with &H20 and &H1F.
            CTRL = CTRL Or CByte(TextBox1.Text)

            ' The three commands are issued in this order: date and time, then CTRL, then
            ' oscillator. Because Command follows the latest frame written, the code of the last
            ' frame sent decides which message Idle shows.
            Me.AC.CMD_17(ComboBox1.SelectedIndex + 1, DateTimePicker1.Value)
            Me.AC.CMD_12(ComboBox1.SelectedIndex + 1, CTRL)
            Me.AC.CMD_11(ComboBox1.SelectedIndex + 1, OSC)

        Catch Excp As Exception
            Me.Cursor = Cursors.Default
            Me.Enabled = True

            If Excp.Message Like "Class cssAC: Sub Open" + vbNewLine + _
                "Class cssANC: Sub Open" + vbNewLine + _
                "Class cssANP: Sub Open" + vbNewLine + _
                "Class cssCI: Sub Open" + vbNewLine + _
                "A porta '" + "*" + "' não existe." Then

                Dim strMsg As String
                strMsg = Excp.Message.Replace("Class cssAC: Sub Open" + vbNewLine + _
                "Class cssANC: Sub Open" + vbNewLine + _
                "Class cssANP: Sub Open" + vbNewLine + _
                "Class cssCI: Sub Open" + vbNewLine + _
                "A porta '", "").Replace("' não existe.", "")

                Try
                    MsgBox(dsMain.Tables("LITERAIS").Rows.Find("ErrorMessage1").Item(Language).REPLACE("@COM", strMsg), MsgBoxStyle.Critical, Me.Text)
                Catch
                End Try
            Else
                MsgBox("Class frmRELOGIO: Sub ToolStripButton2_Click" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
            End If
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' AC OnWrite Event.
    '''</summary>
    '''<param name="Buffer">Quadro enviado.</param>
    '''******************************************************************************
    Private Sub AC_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnWrite
        Try
            ' Byte 2 of each frame sent is its command code. Read and Idle act on the code of the
            ' latest frame written.
            Me.Command = CByte(Buffer(2))
        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub AC_OnRead" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' AC OnRead Event.
    '''</summary>
    '''<param name="Buffer">Quadro recebido.</param>
    '''******************************************************************************
    Private Sub AC_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnRead
        Try
            Dim ReadDelegate As New Read_Delegate(AddressOf Me.Read)
            ' Invoke runs Read on the form's UI thread and blocks until it returns, so the
            ' controls are changed only on the thread that owns them.
            Me.Invoke(ReadDelegate, New Object() {Buffer, CommTimer})
        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub AC_OnRead" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' AC OnTimeout Event.
    '''</summary>
    '''******************************************************************************
    Private Sub AC_OnTimeout(ByVal Port As String) Handles AC.OnTimeout
        Try
            ' Only raises the flag. AC_OnIdle reports it and clears it when the command ends.
            Me.Timeout = True
        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub AC_OnRead" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' AC OnIdle Event. Termino do processamento do comando.
    '''</summary>
    '''<param name="Port">Porta serial.</param>
    '''******************************************************************************
    Private Sub AC_OnIdle(ByVal Port As String) Handles AC.OnIdle
        Try
            ' Closes the port before showing any message, so the next button click can open it
            ' again.
            Me.AC.Close()

            Dim IdleDelegate As New Idle_Delegate(AddressOf Me.Idle)
            ' The Timeout flag is passed as Failure, so a write fails when any of its frames went
            ' unanswered. Idle chooses the success or error message from it.
            Me.Invoke(IdleDelegate, New Object() {Me.Timeout})
            ' Runs after Invoke has returned, so Idle has already received the value. The next
            ' command then starts with the flag clear.
            Me.Timeout = False
        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub AC_OnRead" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' TMR Elapsed Event.
    '''</summary>
    '''******************************************************************************
    Private Sub TMR_Elapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles TMR.Elapsed
        Try
            Dim ToolDelegate As New Timer_Delegate(AddressOf Me.Timer)
            ' Ticks that arrive while the form is closing and Invoke fails are dropped without a
            ' message box, because the Catch is empty.
            Me.Invoke(ToolDelegate)
        Catch
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' Read GUI.
    '''</summary>
    '''<param name="Buffer">Quadro Recebido.</param>
    '''<param name="CommTimer">Tempo de comunicação.</param>
    '''******************************************************************************
    Private Sub Read(ByVal Buffer() As Byte, ByVal CommTimer As Double)
        Try
            ' Only the reply to command 9 carries clock fields. Replies to any other command leave
            ' the controls unchanged.
            If Command = 9 Then
                ' Each field is packed BCD. Bytes 3, 4 and 5 are the year within 2000–2099, the
                ' month and the day. Bytes 7, 8 and 9 are the hour, minute and second, and byte 6
                ' is not used. The mask &H7F drops bit 7 of the seconds byte. For example, &HB0
                ' gives 30 seconds, and its bit 7 selects ComboBox2 index 1 below.
                DateTimePicker1.Value = New Date(2000 + Me.BCDToInt(Buffer(3)), Me.BCDToInt(Buffer(4)), Me.BCDToInt(Buffer(5)), Me.BCDToInt(Buffer(7)), Me.BCDToInt(Buffer(8)), Me.BCDToInt(Buffer(9) And &H7F))

                ' CTRL -> Bit D7
                If (Buffer(9) And &H80) = 0 Then
                    ' A clear bit 7 selects index 0. ToolStripButton2 sends index 0 as
                    ' eOscillator.Enabled, so reading and writing use the same mapping.
                    ComboBox2.SelectedIndex = 0
                Else
                    ComboBox2.SelectedIndex = 1
                End If

                ' CTRL > BIT D5
                If (Buffer(10) And &H20) = 0 Then
                    ' Bit 5 of byte 10 maps to ComboBox3, and bits 4–0 to TextBox1. This is the
                    ' inverse of the CTRL packing in ToolStripButton2. For example, &H25 gives
                    ' index 1 and "5".
                    ComboBox3.SelectedIndex = 0
                Else
                    ComboBox3.SelectedIndex = 1
                End If

                ' CTRL > BIT D4 ~ D0
                TextBox1.Text = (Buffer(10) And &H1F).ToString
            End If

        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub Idle" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' Idle GUI.
    '''</summary>
    '''<param name="Failure">Identifica a falha na execução do comando.</param>
    '''******************************************************************************
    Private Sub Idle(ByVal Failure As Boolean)
        Try
            Me.Cursor = Cursors.Default

            ' Failure comes from the Timeout flag. Command 9 shows the read messages, and 17, 18
            ' and 23 show the write messages.
            If Command = 9 Then
                If Failure = False Then
                    MsgBox(MessageBoxText1, MsgBoxStyle.Information, MessageBoxTitle1)
                Else
                    MsgBox(MessageBoxText2, MsgBoxStyle.Critical, MessageBoxTitle2)
                End If

            ElseIf Command = 17 Or Command = 18 Or Command = 23 Then
                If Failure = False Then
                    MsgBox(MessageBoxText3, MsgBoxStyle.Information, MessageBoxTitle1)
                Else
                    MsgBox(MessageBoxText4, MsgBoxStyle.Critical, MessageBoxTitle2)
                End If
            End If

            ' The form is re-enabled for every command code, even codes that show no message.
            Me.Enabled = True

        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub Idle" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' Timer GUI.
    '''</summary>
    '''******************************************************************************
    Private Sub Timer()
        Try
            ' Every part of the current picker value is captured first, so the carries below work
            ' on copies.
            Dim Y As Integer = DateTimePicker1.Value.Year
            Dim M As Integer = DateTimePicker1.Value.Month
            Dim D As Integer = DateTimePicker1.Value.Day
            Dim h As Integer = DateTimePicker1.Value.Hour
            Dim mn As Integer = DateTimePicker1.Value.Minute
            Dim s As Integer = DateTimePicker1.Value.Second

            ' Adds one second. Seconds carry into minutes and minutes into hours. For example,
            ' 23:59:59 gives s 0, mn 0, h 24, and AddHours(24) then moves to 00:00:00 of the next
            ' day, month or year as needed.
            s += 1
            If s = 60 Then
                s = 0
                mn += 1
            End If

            ' A minute that reaches 60, only through the seconds carry, becomes an hour.
            If mn = 60 Then
                mn = 0
                h += 1
            End If

            ' Hour 24 carries into the next day.
            DateTimePicker1.Value = New Date(Y, M, D, 0, mn, s).AddHours(h)

        Catch Excp As Exception
            MsgBox("Class frmRELOGIO: Sub Timer" & vbNewLine & Excp.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

#Region " Métodos - Private "

    '''******************************************************************************
    '''<summary>
    ''' INICIALIZA DATABASE - Literais
    '''</summary>
    '''******************************************************************************
    Private Sub InitLiteralDatabase()
        Dim strQuery As String

        ' Must run before InitInterfaceDatabase, which reuses this cdbiMain instance.
        Me.cdbiMain = New Database_Interface.cssDI(sttMain.Default.Default_ConnectionString)

        ' OBTEM as permissões do formulário para o usuário.
        strQuery = "SELECT T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR, " + _
            "T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR, " + _
            "T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR, " + _
            "T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR, " + _
            "T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR, " + _
            "T001_B_CONFIRMAR AS CONFIRMAR " + _
            "FROM (T003_NIVEIS_DE_ACESSO INNER JOIN (T001_FORMULARIOS INNER JOIN T004_PRIVILEGIOS_DE_ACESSO " + _
            "ON T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) " + _
            "ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) " + _
            "INNER JOIN T005_USUARIOS " + _
            "ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T005_USUARIOS.T003_I_CODIGO " + _
            "WHERE T001_S_NOME = @FORMULARIO AND T005_S_NOME = @USUARIO"
        ' Values are inlined as quoted literals with each single quote doubled. For example,
        ' O'Neil becomes 'O''Neil'.
        strQuery = strQuery.Replace("@FORMULARIO", "'" & Replace(Me.FormName, "'", "''") & "'")
        strQuery = strQuery.Replace("@USUARIO", "'" & Replace(Me.UserName, "'", "''") & "'")
        ' Each permission is the AND of the form flag in T001 and the access-level flag in T004
        ' for the user's level. CONFIRMAR comes from the form alone. The result is stored in
        ' PRIVILEGIOS.
        Me.cdbiMain.OpenTable("PRIVILEGIOS", strQuery, Me.dsMain)

        ' OBTEM os títulos do formulário.
        strQuery = "SELECT T002_S_NOME AS NOME, " + _
            "T002_S_PORTUGUES AS PORTUGUES, " + _
            "T002_S_ESPANHOL AS ESPANHOL, " + _
            "T002_S_INGLES AS INGLES " + _
            "FROM T001_FORMULARIOS INNER JOIN T002_LITERAIS " + _
            "ON T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO " + _
            "WHERE T001_S_NOME = @FORMULARIO"
        strQuery = strQuery.Replace("@FORMULARIO", "'" & Replace(Me.FormName, "'", "''") & "'")
        ' LITERAIS gets one row per literal name, with a column per language. The Language field
        ' chooses which column is read.
        Me.cdbiMain.OpenTable("LITERAIS", strQuery, Me.dsMain)

        ' DEFINE a coluna nome como chave primária para as pesquisas.
        Dim dcPK(0) As DataColumn
        ' Rows.Find needs this primary key. If two literals share a NOME, setting the key throws,
        ' and Load stops with a message.
        dcPK(0) = Me.dsMain.Tables("LITERAIS").Columns("NOME")
        Me.dsMain.Tables("LITERAIS").PrimaryKey = dcPK
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' INICIALIZA DATABASE - Interfaces
    '''</summary>
    '''******************************************************************************
    Private Sub InitInterfaceDatabase()
        Dim strQuery As String

        strQuery = "SELECT * FROM T006_INTERFACES"
        ' All columns are loaded, but only Rows(0) is read by Load for the port, serial settings,
        ' timeout, retry, delay and protocol.
        Me.cdbiMain.OpenTable("T006_INTERFACES", strQuery, Me.dsMain)
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' INICIALIZA LABELS.
    '''</summary>
    '''******************************************************************************
    Private Sub InitLabels()
        With Me.dsMain.Tables("LITERAIS").Rows
            ' A missing literal name makes Find return Nothing. The Item call then throws, and
            ' Load's Catch reports it.
            Me.Text = .Find("DialogsTitle").Item(Language)

            ' TOOLSTRIP
            Me.ToolStripButton1.Text = .Find("ToolStripButton1").Item(Language)
            Me.ToolStripButton2.Text = .Find("ToolStripButton2").Item(Language)

            ' ABA
            Me.TabPage1.Text = .Find("TabPage1").Item(Language)
            Me.Label1.Text = .Find("Label1").Item(Language)
            Me.Label2.Text = .Find("Label2").Item(Language)
            Me.Label3.Text = .Find("Label3").Item(Language)
            Me.Label4.Text = .Find("Label4").Item(Language)
            Me.Label5.Text = .Find("Label5").Item(Language)

        End With
    End Sub

    '''******************************************************************************
    '''<summary>
    ''' MESSAGEBOX Title Text
    '''</summary>
    '''******************************************************************************
    Private Function MessageBoxTitle1() As String

        ' Shared as the title of both success messages in Idle.
        Return Me.dsMain.Tables("LITERAIS").Rows.Find("MessageBoxTitle1").Item(Language)
    End Function

    '''******************************************************************************
    '''<summary>
    ''' MESSAGEBOX Title Controle
    '''</summary>
    '''******************************************************************************
    Private Function MessageBoxTitle2() As String

        Return Me.dsMain.Tables("LITERAIS").Rows.Find("MessageBoxTitle2").Item(Language)
    End Function

    '''******************************************************************************
    '''<summary>
    ''' MESSAGEBOX Report Text 9
    '''</summary>
    '''******************************************************************************
    Private Function MessageBoxText1() As String

        Return Me.dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText1").Item(Language)
    End Function

    '''******************************************************************************
    '''<summary>
    ''' MESSAGEBOX Report Text 9 Error
    '''</summary>
    '''******************************************************************************
    Private Function MessageBoxText2() As String

        Return Me.dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText2").Item(Language)
    End Function

    '''******************************************************************************
    '''<summary>
    ''' MESSAGEBOX Report Text 17/18/23
    '''</summary>
    '''******************************************************************************
    Private Function MessageBoxText3() As String

        Return Me.dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText3").Item(Language)
    End Function

    '''******************************************************************************
    '''<summary>
    ''' MESSAGEBOX Report Text 17/18/23 Error
    '''</summary>
    '''******************************************************************************
    Private Function MessageBoxText4() As String

        Return Me.dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText4").Item(Language)
    End Function

    '''******************************************************************************
    '''<summary>
    ''' BCD TO INT.
    '''</summary>
    '''<param name="BCD">Valor em BCD.</param>
    '''******************************************************************************
    Private Function BCDToInt(ByVal BCD As Byte) As Integer
        ' The high nibble times ten plus the low nibble. For example, &H59 gives 5 × 10 + 9 = 59.
        ' A nibble above 9 is not rejected, so &H1A gives 20.
        BCDToInt = ((BCD And &HF0) >> 4) * 10 + (BCD And &HF)
    End Function

#End Region

#End Region

End Class
