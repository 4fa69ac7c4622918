' Edits a 12-byte polarity table on a serial device. Each byte covers one bank of eight probes,
' and each bit is shown as a radio-button pair. Load reads localized literals and serial settings
' from the database, fills the output and bank combos, and creates the cssAC channel. The Read and
' Write toolbar buttons disable the form, open the port and send commands. The replies come back
' through cssAC events: OnWrite records the command byte, OnRead fills Polarity on the UI thread,
' OnTimeout flags failure, and OnIdle closes the port and calls Idle, which refreshes the view,
' reports the result and re-enables the form.
Imports System.IO.Ports
Imports SolreLix
Imports Database_Interface
Public Class frmPOLARIDADE
    'Constantes de configuração do formulário
    Public FormName As String = "frmPOLARIDADE"
    ''' <summary>
    ''' Used as a column name of LITERAIS on every Find lookup, so it must match one of the aliases
    ''' in the literals query: PORTUGUES, ESPANHOL or INGLES.
    ''' </summary>
    Public Language As String = "PORTUGUES"
    ''' <summary>
    ''' Spliced into the privileges query to select this user's access level.
    ''' </summary>
    Public UserName As String = "Admin"
    'Canais de comunicação serial
    Private WithEvents AC As cssAC = Nothing
    'Objetos e variáveis de suporte ao banco de dados
    Private cdbiMain As cssDI
    ''' <summary>
    ''' Holds the PRIVILEGIOS, LITERAIS and T006_INTERFACES tables, loaded in that order during
    ''' Load.
    ''' </summary>
    Private dsMain As New DataSet
    ''' <summary>
    ''' Taken as-is from the first T006_INTERFACES row and passed to AC.Open on each Read or Write
    ''' click.
    ''' </summary>
    Private PortName As String
    ''' <summary>
    ''' The serial fields from here down are decoded at Load from stored codes. A code outside its
    ''' Select Case leaves the field at its default zero value.
    ''' </summary>
    Private BaudRate As Integer
    Private DataBits As Integer
    Private Parity As Parity
    Private StopBits As StopBits
    'Variáveis de armazenamento de leitura e escrita
    Private Polarity() As Byte
    'Outras variáveis
    Private Updating As Boolean
    ''' <summary>
    ''' Byte 2 of the last frame sent, stored by AC_OnWrite. After a Write run it holds the command
    ''' of the last of the twelve frames.
    ''' </summary>
    Private Command As Byte
    ''' <summary>
    ''' Set by AC_OnTimeout and cleared by AC_OnWrite. AC_OnIdle passes it to Idle as the failure
    ''' flag.
    ''' </summary>
    Private Timeout As Boolean

    ''' <summary>
    ''' Order matters here. InitLiteralDatabase creates cdbiMain, which InitInterfaceDatabase needs,
    ''' and LITERAIS must exist before InitLabels and the combo texts. Polarity is sized before the
    ''' combo indexes are set, because setting SelectedIndex fires
    ''' ComboBox1To2_SelectedIndexChanged, which reads Polarity. Any exception skips the rest of the
    ''' load, and AC then stays Nothing.
    ''' </summary>
    Private Sub frmPOLARIDADE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim I, J, K As Integer 'Variáveis de interação para repetição de comandos
        Try
            'Carrega as informações de literais
            InitLiteralDatabase()
            'Carrega as informações da interface
            InitInterfaceDatabase()
            'Inicializa os labels de idoma
            InitLabels()
            'Inicializa o array de polaridades
            ReDim Polarity(11)
            'Preenche o array de polaridades
            For I = 0 To 11
                'Uma sonda a 1, positiva
                Polarity(I) = 255
            Next
            'Preenche a combo de escolha da saída
            For J = 1 To 32
                ' Each item is the ComboBox1 literal with @NUMERO replaced by a two-digit number,
                ' so J = 7 gives "07". The item index is therefore the output number minus one.
                ComboBox1.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox1").Item(Language).Replace("@NUMERO", Format(J, "00")))
            Next
            'Preenche a combo de escolha do banco de sondas
            For K = 1 To 12
                ' Twelve banks of eight probes each, with the same "00" numbering. The bank index
                ' doubles as the Polarity index.
                ComboBox2.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox2").Item(Language).Replace("@NUMERO", Format(K, "00")))
            Next
            'Acerta o índice inicial da combo de escolha da saída
            ComboBox1.SelectedIndex = 0
            'Acerta o índice inicial da combo de escolha do banco de sondas
            ComboBox2.SelectedIndex = 0
            'Lê os parâmetros de comunicação dos dados do banco
            PortName = dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_S_PORT")
            ' The stored value is an index, not a rate. For example, 2 maps to 9600 and 7 maps to
            ' 115200.
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_BAUD_RATE")
                Case 0
                    BaudRate = 2400
                Case 1
                    BaudRate = 4800
                Case 2
                    BaudRate = 9600
                Case 3
                    BaudRate = 14400
                Case 4
                    BaudRate = 19200
                Case 5
                    BaudRate = 38400
                Case 6
                    BaudRate = 57600
                Case 7
                    BaudRate = 115200
            End Select
            ' The stored index is the bit count minus four, so 4 maps to 8 data bits.
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_DATA_BITS")
                Case 0
                    DataBits = 4
                Case 1
                    DataBits = 5
                Case 2
                    DataBits = 6
                Case 3
                    DataBits = 7
                Case 4
                    DataBits = 8
            End Select
            ' The stored index follows the order of the Parity enum values None, Odd, Even, Mark
            ' and Space.
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_PARITY")
                Case 0
                    Parity = Parity.None
                Case 1
                    Parity = Parity.Odd
                Case 2
                    Parity = Parity.Even
                Case 3
                    Parity = Parity.Mark
                Case 4
                    Parity = Parity.Space
            End Select
            ' The stored index 0 to 3 maps to StopBits None, One, Two and OnePointFive.
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_STOP_BITS")
                Case 0
                    StopBits = StopBits.None
                Case 1
                    StopBits = StopBits.One
                Case 2
                    StopBits = StopBits.Two
                Case 3
                    StopBits = StopBits.OnePointFive
            End Select
            'Inicializa a comunicação AC
            AC = New cssAC(dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_TIMEOUT"), dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_RETRY"), dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_DELAY"), dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_PROTOCOLO"))
            'Inclui função de escrita na fila de funções
            AC.FunctionAdd(eFunction.WRITE, ePin.NONE, eState.NONE, 100)
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub frmPOLARIDADE_Load" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Each step is wrapped on its own, so a failure in one (for example, AC is Nothing after a
    ''' failed Load) does not skip the next or block the close.
    ''' </summary>
    Private Sub frmPOLARIDADE_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            'Fecha o canal de comunicação
            Try
                ' Closes the port in case the form is closed while a transfer is still open.
                AC.Close()
            Catch
            End Try
            'Libera o conteúdo do canal de comunicação
            Try
                ' Dispose runs even if Close threw.
                AC.Dispose()
            Catch
            End Try
            'Libera o canal de comunicação
            Try
                ' Clears the reference so the WithEvents handlers are detached from the object.
                AC = Nothing
            Catch
            End Try
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub frmPOLARIDADE_FormClosing" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both combos and is also called directly by Idle with Nothing arguments after a read.
    ''' The probe labels are always refreshed. The radio buttons are reloaded from Polarity under
    ''' the Updating flag, so the CheckedChanged handlers fired by these assignments return without
    ''' touching the byte.
    ''' </summary>
    Private Sub ComboBox1To2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged, ComboBox2.SelectedIndexChanged
        Try
            'Caso tenham índices válidos acerta os labels
            If ComboBox1.SelectedIndex > -1 And ComboBox2.SelectedIndex > -1 Then
                'Seta o endereço do canal apropriado caso seja o único selecionado
                Label3.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 1).ToString
                ' Each label is "A" plus the output number, then ":A" plus the probe number, where
                ' probe = bank index × 8 + position. For example, output index 2 and bank index 1
                ' give Label3 "A3:A9" through Label10 "A3:A16".
                Label4.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 2).ToString
                Label5.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 3).ToString
                Label6.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 4).ToString
                Label7.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 5).ToString
                Label8.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 6).ToString
                Label9.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 7).ToString
                Label10.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 8).ToString
            End If
            'Caso tenha um índice do banco válido e não esteja em atualização
            If ComboBox2.SelectedIndex > -1 And Not Updating Then
                'Trava atualização
                Updating = True
                'Atualiza a barra de estado
                ToolStripLabel1.Text = Me.dsMain.Tables("LITERAIS").Rows.Find("ToolStripLabel1").Item(Language).Replace("@ATUAL", (ComboBox2.SelectedIndex + 1).ToString).Replace("@TOTAL", "12")
                'Caso seja a primeira sonda desabilita a seleção Hi/Lo, tendo em vista que ela não existe
                If ComboBox2.SelectedIndex = 0 Then
                    ' Bank 0 has no Hi/Lo choice, so the bit-0 pair is disabled and left
                    ' unchecked. Its bit 0 is then ignored by the display.
                    RadioButton1.Enabled = False
                    RadioButton2.Enabled = False
                    RadioButton1.Checked = False
                    RadioButton2.Checked = False
                Else
                    RadioButton1.Enabled = True
                    RadioButton2.Enabled = True
                    ' Bit 0 maps to RadioButton1 when set and RadioButton2 when clear. The higher
                    ' bits follow the same pattern: bit n maps to the pair RadioButton(2n+1) and
                    ' RadioButton(2n+2).
                    If (Polarity(ComboBox2.SelectedIndex) And 1) = 1 Then
                        RadioButton1.Checked = True
                    Else
                        RadioButton2.Checked = True
                    End If
                End If
                ' Bit 1 (value 2) maps to RadioButton3 or RadioButton4. An odd button means the
                ' bit is set.
                If (Polarity(ComboBox2.SelectedIndex) And 2) = 2 Then
                    RadioButton3.Checked = True
                Else
                    RadioButton4.Checked = True
                End If
                If (Polarity(ComboBox2.SelectedIndex) And 4) = 4 Then
                    RadioButton5.Checked = True
                Else
                    RadioButton6.Checked = True
                End If
                If (Polarity(ComboBox2.SelectedIndex) And 8) = 8 Then
                    RadioButton7.Checked = True
                Else
                    RadioButton8.Checked = True
                End If
                ' Bit 4 (value 16) maps to RadioButton9 or RadioButton10.
                If (Polarity(ComboBox2.SelectedIndex) And 16) = 16 Then
                    RadioButton9.Checked = True
                Else
                    RadioButton10.Checked = True
                End If
                If (Polarity(ComboBox2.SelectedIndex) And 32) = 32 Then
                    RadioButton11.Checked = True
                Else
                    RadioButton12.Checked = True
                End If
                If (Polarity(ComboBox2.SelectedIndex) And 64) = 64 Then
                    RadioButton13.Checked = True
                Else
                    RadioButton14.Checked = True
                End If
                ' Bit 7 (value 128) maps to RadioButton15 or RadioButton16.
                If (Polarity(ComboBox2.SelectedIndex) And 128) = 128 Then
                    RadioButton15.Checked = True
                Else
                    RadioButton16.Checked = True
                End If
                ' RadioButton17 means every bit is set and RadioButton18 means every bit is clear.
                ' For bank 0 only bits 1 to 7 count (mask &HFE). For example, &HFE on bank 0
                ' checks RadioButton17, while &HFE on bank 3 checks neither.
                If ComboBox2.SelectedIndex = 0 And (Polarity(ComboBox2.SelectedIndex) And &HFE) = &HFE Then
                    RadioButton17.Checked = True
                ElseIf ComboBox2.SelectedIndex = 0 And (Polarity(ComboBox2.SelectedIndex) And &HFE) = &H0 Then
                    RadioButton18.Checked = True
                ElseIf ComboBox2.SelectedIndex > 0 And Polarity(ComboBox2.SelectedIndex) = &HFF Then
                    RadioButton17.Checked = True
                ElseIf ComboBox2.SelectedIndex > 0 And Polarity(ComboBox2.SelectedIndex) = 0 Then
                    RadioButton18.Checked = True
                Else
                    ' A mixed byte leaves both summary buttons unchecked.
                    RadioButton17.Checked = False
                    RadioButton18.Checked = False
                End If
                'Destrava atualização
                Updating = False
            End If
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub ComboBox1To2_SelectedIndexChanged" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Only the odd buttons of each pair are wired here; the even one is read as the other choice.
    ''' The whole byte of the current bank is rebuilt from all eight pairs, not only the sender. A
    ''' bit is set when its odd button is checked, cleared when its even button is checked, and left
    ''' unchanged when neither is.
    ''' </summary>
    Private Sub AlarmRadioButtons_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton3.CheckedChanged, RadioButton5.CheckedChanged, RadioButton7.CheckedChanged, RadioButton9.CheckedChanged, RadioButton11.CheckedChanged, RadioButton13.CheckedChanged, RadioButton15.CheckedChanged
        Try
            ' Updating is true while another handler is writing the buttons. Skipping then stops
            ' the byte from being rebuilt from a half-updated set of pairs.
            If ComboBox2.SelectedIndex > -1 And Not Updating Then
                'Trava atualização
                Updating = True
                ' On bank 0 both bit-0 buttons are unchecked, so neither branch runs and bit 0
                ' keeps its value (255 from Load, or whatever was read).
                If RadioButton1.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) Or 1
                ElseIf RadioButton2.Checked Then
                    ' Masks clear one bit each. For example, &HFF And &HFE gives &HFE. The masks
                    ' below follow the same pattern for the higher bits.
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) And &HFE
                End If
                If RadioButton3.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) Or 2
                ElseIf RadioButton4.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) And &HFD
                End If
                If RadioButton5.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) Or 4
                ElseIf RadioButton6.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) And &HFB
                End If
                If RadioButton7.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) Or 8
                ElseIf RadioButton8.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) And &HF7
                End If
                If RadioButton9.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) Or 16
                ElseIf RadioButton10.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) And &HEF
                End If
                If RadioButton11.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) Or 32
                ElseIf RadioButton12.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) And &HDF
                End If
                If RadioButton13.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) Or 64
                ElseIf RadioButton14.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) And &HBF
                End If
                If RadioButton15.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) Or 128
                ElseIf RadioButton16.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = Polarity(ComboBox2.SelectedIndex) And &H7F
                End If
                ' Keeps the summary buttons in step with the rebuilt byte, using the same rule as
                ' the refresh in ComboBox1To2_SelectedIndexChanged.
                If ComboBox2.SelectedIndex = 0 And (Polarity(ComboBox2.SelectedIndex) And &HFE) = &HFE Then
                    RadioButton17.Checked = True
                ElseIf ComboBox2.SelectedIndex = 0 And (Polarity(ComboBox2.SelectedIndex) And &HFE) = &H0 Then
                    RadioButton18.Checked = True
                ElseIf ComboBox2.SelectedIndex > 0 And Polarity(ComboBox2.SelectedIndex) = &HFF Then
                    RadioButton17.Checked = True
                ElseIf ComboBox2.SelectedIndex > 0 And Polarity(ComboBox2.SelectedIndex) = 0 Then
                    RadioButton18.Checked = True
                Else
                    RadioButton17.Checked = False
                    RadioButton18.Checked = False
                End If
                'Destrava atualização
                Updating = False
            End If
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub AlarmRadioButtons_CheckedChanged" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' The summary pair sets every bit of the current bank at once. The pair buttons are changed
    ''' under Updating, so AlarmRadioButtons_CheckedChanged does not rebuild the byte from them. The
    ''' byte is then assigned directly at the end.
    ''' </summary>
    Private Sub AllRadioButtons_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton18.CheckedChanged, RadioButton17.CheckedChanged
        Try
            If ComboBox2.SelectedIndex > -1 And Not Updating Then
                'Trava atualização
                Updating = True
                ' Bank 0 keeps its bit-0 pair unchecked even when all bits are chosen.
                If ComboBox2.SelectedIndex = 0 Then
                    RadioButton1.Checked = False
                    RadioButton2.Checked = False
                ElseIf RadioButton17.Checked Then
                    RadioButton1.Checked = True
                ElseIf RadioButton18.Checked Then
                    RadioButton2.Checked = True
                End If
                ' RadioButton17 checks every odd button of bits 1 to 7, and RadioButton18 checks
                ' every even one.
                If RadioButton17.Checked Then
                    RadioButton3.Checked = True
                    RadioButton5.Checked = True
                    RadioButton7.Checked = True
                    RadioButton9.Checked = True
                    RadioButton11.Checked = True
                    RadioButton13.Checked = True
                    RadioButton15.Checked = True
                ElseIf RadioButton18.Checked Then
                    RadioButton4.Checked = True
                    RadioButton6.Checked = True
                    RadioButton8.Checked = True
                    RadioButton10.Checked = True
                    RadioButton12.Checked = True
                    RadioButton14.Checked = True
                    RadioButton16.Checked = True
                End If
                If RadioButton17.Checked Then
                    ' This assignment covers bit 0 too, so on bank 0 choosing all gives &HFF and
                    ' choosing none gives 0, though bit 0 has no buttons there.
                    Polarity(ComboBox2.SelectedIndex) = &HFF
                ElseIf RadioButton18.Checked Then
                    Polarity(ComboBox2.SelectedIndex) = 0
                End If
                'Destrava atualização
                Updating = False
            End If
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub AllRadioButtons_CheckedChanged" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' The form stays disabled until Idle re-enables it after the channel reports idle. Only the
    ''' exception path restores the form and cursor here. The address sent is the output index plus
    ''' one, 1 to 32.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Try
            'Desliga o form
            Me.Enabled = False
            'Muda o cursos para aguandado
            Cursor = Windows.Forms.Cursors.WaitCursor
            'Abre a conexão
            AC.Open(PortName, BaudRate, DataBits, Parity, StopBits)
            'Faz a leitura da polaridade
            ReadBoards(AC, ComboBox1.SelectedIndex + 1)
        Catch Ex As Exception
            'Reseta o cursors
            Cursor = Windows.Forms.Cursors.Default
            'Liga o form
            Me.Enabled = True
            'Verifica de exceção não é sobre a porta não existente
            If Ex.Message Like "Class cssAC: Sub Open" & vbCrLf & "Class cssANC: Sub Open" & vbCrLf & "Class cssANP: Sub Open" & vbCrLf & "Class cssCI: Sub Open" & vbCrLf & "A porta '" & "*" & "' não existe." Then
                ' Leaves only the port name between the quotes. For example, a message ending in
                ' "A porta 'COM3' não existe." gives COM3.
                Dim COM As String = Ex.Message.Replace("Class cssAC: Sub Open" & vbCrLf & "Class cssANC: Sub Open" & vbCrLf & "Class cssANP: Sub Open" & vbCrLf & "Class cssCI: Sub Open" & vbCrLf & "A porta '", "").Replace("' não existe.", "")
                'Mostra dialog de erro
                Try
                    ' Wrapped on its own so a missing ErrorMessage1 literal does not raise a
                    ' second error box.
                    MsgBox(dsMain.Tables("LITERAIS").Rows.Find("ErrorMessage1").Item(Language).REPLACE("@COM", COM), vbCritical, Text)
                Catch
                End Try
            Else
                'Mensagem de erro
                MsgBox("Class frmPOLARIDADE: Sub ToolStripButton1_Click" & vbCrLf & Ex.Message, vbCritical, Text)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends twelve write frames, one per bank index 0 to 11, each carrying the current byte of
    ''' that bank. Success or failure is reported once, by Idle, after the channel goes idle.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Dim I As Integer
        Try
            'Desliga o form
            Me.Enabled = False
            'Muda o cursos para aguandado
            Cursor = Windows.Forms.Cursors.WaitCursor
            'Abre a conexão
            AC.Open(PortName, BaudRate, DataBits, Parity, StopBits)
            'Escreve a polaridade
            For I = 0 To 11
                WriteBoard(AC, ComboBox1.SelectedIndex + 1, I, Polarity(I))
            Next
        Catch Ex As Exception
            'Reseta o cursors
            Cursor = Windows.Forms.Cursors.Default
            'Liga o form
            Me.Enabled = True
            'Verifica de exceção não é sobre a porta não existente
            If Ex.Message Like "Class cssAC: Sub Open" & vbCrLf & "Class cssANC: Sub Open" & vbCrLf & "Class cssANP: Sub Open" & vbCrLf & "Class cssCI: Sub Open" & vbCrLf & "A porta '" & "*" & "' não existe." Then
                ' Same port-not-found check and name extraction as in the Read button.
                Dim COM As String = Ex.Message.Replace("Class cssAC: Sub Open" & vbCrLf & "Class cssANC: Sub Open" & vbCrLf & "Class cssANP: Sub Open" & vbCrLf & "Class cssCI: Sub Open" & vbCrLf & "A porta '", "").Replace("' não existe.", "")
                'Mostra dialog de erro
                Try
                    MsgBox(dsMain.Tables("LITERAIS").Rows.Find("ErrorMessage1").Item(Language).REPLACE("@COM", COM), vbCritical, Text)
                Catch
                End Try
            Else
                'Mensagem de erro
                MsgBox("Class frmPOLARIDADE: Sub ToolStripButton2_Click" & vbCrLf & Ex.Message, vbCritical, Text)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex fires ComboBox1To2_SelectedIndexChanged, which redraws the first bank.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Try
            'Muda o índice selecionado da combo
            ComboBox2.SelectedIndex = 0
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub ToolStripButton3_Click" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Stops at bank index 0.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Try
            'Muda o índice selecionado da combo
            If ComboBox2.SelectedIndex > 0 Then ComboBox2.SelectedIndex -= 1
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub ToolStripButton4_Click" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Index 11 is the last of the 12 banks, so moving forward stops there.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Try
            'Muda o índice selecionado da combo
            If ComboBox2.SelectedIndex < 11 Then ComboBox2.SelectedIndex += 1
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub ToolStripButton5_Click" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to the last bank, index 11.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Try
            'Muda o índice selecionado da combo
            ComboBox2.SelectedIndex = 11
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub ToolStripButton6_Click" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' This runs as each frame is sent. Byte 2 of the frame is the command code that Read and Idle
    ''' use to tell a read (ReadCode) from a write (WriteCode). Timeout is cleared here, so Idle sees True only
    ''' when a timeout came after the most recent frame sent.
    ''' </summary>
    Private Sub AC_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnWrite
        Try
            'Reseta o indicador de timeout
            Timeout = False
            'Acerta o comando para interpretação
            Command = Buffer(2)
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub AC_OnRead" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Invoke runs Read on the thread that owns the form and waits for it to finish, so Polarity
    ''' and the controls are changed on the UI thread.
    ''' </summary>
    Private Sub AC_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnRead
        Try
            'Invoca o método de Read
            Invoke(New Read_Delegate(AddressOf Read), Buffer, CommTimer)
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub AC_OnRead" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' The flag stays set until the next frame is sent, so one timeout on any frame of a run can
    ''' reach Idle as a failure only if no later frame was sent.
    ''' </summary>
    Private Sub AC_OnTimeout(ByVal Port As String) Handles AC.OnTimeout
        Try
            'Seta indicador de Timeout
            Timeout = True
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub AC_OnRead" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' The port is closed before Idle runs. Timeout is passed by value, so Idle sees the flag as it
    ''' was at this moment.
    ''' </summary>
    Private Sub AC_OnIdle(ByVal Port As String) Handles AC.OnIdle
        Try
            'Fecha a porta
            AC.Close()
            'Invoca o método de Idle
            Invoke(New Idle_Delegate(AddressOf Idle), Timeout)
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub AC_OnRead" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Only a reply to a read is used. The reply bytes 3 to 14 become banks 0 to 11, for example
    ''' Buffer(3) goes to bank 0. A reply shorter than 15 bytes raises an error after the earlier
    ''' banks have been copied, and those copied bytes stay.
    ''' </summary>
    Private Sub Read(ByVal Buffer() As Byte, ByVal CommTimer As Double)
        Try
            If Command = ReadCode Then
                Dim I As Integer
                'Preenche o array de análise com o conteúdo lido
                For I = 0 To 11
                    Polarity(I) = Buffer(I + 3)
                Next
            End If
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub Idle" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after the port has closed. Command tells whether the run was a read or
    ''' a write. A command that is neither shows no message, but the form is still re-enabled.
    ''' </summary>
    Private Sub Idle(ByVal Failure As Boolean)
        Try
            'Reseta o cursors
            Cursor = Windows.Forms.Cursors.Default
            If Command = ReadCode Then
                ' Redraws the current bank from the freshly read Polarity before the result
                ' message is shown.
                ComboBox1To2_SelectedIndexChanged(Nothing, Nothing)
                If Not Failure Then
                    'Mostra dialog de leitura feita com sucesso
                    MsgBox(MessageBoxText1(), vbInformation, MessageBoxTitle1())
                Else
                    'Mostra dialog de erro de leitura
                    MsgBox(MessageBoxText2(), vbCritical, MessageBoxTitle2())
                End If
            ElseIf Command = WriteCode Then
                ' A write shares the read's titles but uses its own texts: MessageBoxText3 on
                ' success and MessageBoxText4 on failure.
                If Not Failure Then
                    'Mostra dialog de sucesso
                    MsgBox(MessageBoxText3(), vbInformation, MessageBoxTitle1())
                Else
                    'Mostra dialog de erro de escrita
                    MsgBox(MessageBoxText4(), vbCritical, MessageBoxTitle2())
                End If
            End If
            'Liga o form
            Me.Enabled = True
        Catch Ex As Exception
            'Mensagem de erro
            MsgBox("Class frmPOLARIDADE: Sub Idle" & vbCrLf & Ex.Message, vbCritical, Text)
        End Try
    End Sub

#Region "Funções de Acesso ao Banco de Dados"

    ''' <summary>
    ''' Opens the connection used by both load routines. PRIVILEGIOS gets one row per match, with
    ''' each permission being the AND of the form-level flag and the access-level flag. LITERAIS
    ''' gets this form's texts in all three languages.
    ''' </summary>
    Private Sub InitLiteralDatabase()
        Dim PrimaryKey(0) As DataColumn
        'Conecta com o banco
        cdbiMain = New cssDI(sttMain.Default.Default_ConnectionString)
        ' Single quotes in the names are doubled before being spliced in, so a name a'b becomes
        ' 'a''b' inside the SQL text.
        Dim SQL As String = _
         "SELECT" & _
               " T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR," & _
               " T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR," & _
               " T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR," & _
               " T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR," & _
               " T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR," & _
               " T001_B_CONFIRMAR AS CONFIRMAR" & _
         " FROM (T003_NIVEIS_DE_ACESSO INNER JOIN (T001_FORMULARIOS INNER JOIN T004_PRIVILEGIOS_DE_ACESSO ON T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) INNER JOIN T005_USUARIOS ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T005_USUARIOS.T003_I_CODIGO" & _
         " WHERE T001_S_NOME = @FORMULARIO AND T005_S_NOME = @USUARIO"
        SQL = SQL.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        SQL = SQL.Replace("@USUARIO", "'" & Replace(UserName, "'", "''") & "'")
        cdbiMain.OpenTable("PRIVILEGIOS", SQL, dsMain)
        'Abre a tabela de Literais
        SQL = _
         "SELECT T002_S_NOME AS NOME, T002_S_PORTUGUES AS PORTUGUES, T002_S_ESPANHOL AS ESPANHOL, T002_S_INGLES AS INGLES" & _
         " FROM T001_FORMULARIOS INNER JOIN T002_LITERAIS ON T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO" & _
         " WHERE T001_S_NOME = @FORMULARIO"
        ' The same quote doubling as in the privileges query.
        SQL = SQL.REPLACE("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        cdbiMain.OpenTable("LITERAIS", SQL, dsMain)
        ' NOME becomes the primary key so that Rows.Find(name) works throughout the form. A name
        ' that is not found makes Find return Nothing, and the following Item call then throws.
        PrimaryKey(0) = dsMain.Tables("LITERAIS").Columns("NOME")
        dsMain.Tables("LITERAIS").PrimaryKey = PrimaryKey
    End Sub

    ''' <summary>
    ''' Loads every interface row, but Load reads only row 0, so that row holds the port, timing and
    ''' protocol settings.
    ''' </summary>
    Private Sub InitInterfaceDatabase()
        'Abre a tabela de interfaces
        cdbiMain.OpenTable("T006_INTERFACES", "SELECT * FROM T006_INTERFACES", dsMain)
    End Sub

#End Region

#Region " Inicializar Labels "
    ''' <summary>
    ''' Each control text is looked up by its own name in the current Language column. Any missing
    ''' key throws, and Load's handler reports it.
    ''' </summary>
    Private Sub InitLabels()
        With dsMain.Tables("LITERAIS").Rows
            Text = .Find("DialogsTitle").Item(Language)
            ToolStripButton1.Text = .Find("ToolStripButton1").Item(Language)
            ToolStripButton2.Text = .Find("ToolStripButton2").Item(Language)
            TabPage1.Text = .Find("TabPage1").Item(Language)
            Label1.Text = .Find("Label1").Item(Language)
            Label2.Text = .Find("Label2").Item(Language)
            Label11.Text = .Find("Label11").Item(Language)
            Label12.Text = .Find("Label12").Item(Language)
            Label13.Text = .Find("Label13").Item(Language)
            Label14.Text = .Find("Label14").Item(Language)
            Label15.Text = .Find("Label15").Item(Language)
        End With
    End Sub
#End Region

#Region "Funções de Diálogos"

    ''' <summary>
    ''' The message functions below each look up one named literal in the current Language. Title1
    ''' is used for success and Title2 for failure.
    ''' </summary>
    Private Function MessageBoxTitle1() As String
        Dim RetVal As String
        RetVal = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxTitle1").Item(Language)
        Return RetVal
    End Function

    Private Function MessageBoxTitle2() As String
        Dim RetVal As String
        RetVal = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxTitle2").Item(Language)
        Return RetVal
    End Function

    Private Function MessageBoxText1() As String
        Dim RetVal As String
        RetVal = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText1").Item(Language)
        Return RetVal
    End Function

    Private Function MessageBoxText2() As String
        Dim RetVal As String
        RetVal = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText2").Item(Language)
        Return RetVal
    End Function

    Private Function MessageBoxText3() As String
        Dim RetVal As String
        RetVal = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText3").Item(Language)
        Return RetVal
    End Function

    Private Function MessageBoxText4() As String
        Dim RetVal As String
        RetVal = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText4").Item(Language)
        Return RetVal
    End Function

#End Region

    ''' <summary>
    ''' These signatures must match Read and Idle exactly, so Invoke can call them with the
    ''' arguments from the cssAC events.
    ''' </summary>
    Private Delegate Sub Read_Delegate(ByVal Buffer() As Byte, ByVal CommTimer As Double)
    Private Delegate Sub Idle_Delegate(ByVal Failure As Boolean)

    ''' <summary>
    ''' The commands that read the twelve board bytes (5, polarity) and write one board (&H14).
    ''' frmEXISTENCIA is this form on the existence mask, with its own commands.
    ''' </summary>
    Protected Overridable ReadOnly Property ReadCode() As Byte
        Get
            Return 5
        End Get
    End Property

    ''' <summary>
    ''' Idle compares Command with this value to choose the write messages. A derived form must
    ''' return the command its WriteBoard actually sends.
    ''' </summary>
    Protected Overridable ReadOnly Property WriteCode() As Byte
        Get
            Return &H14
        End Get
    End Property

    ''' <summary>
    ''' One call requests all twelve bank bytes for Address. A derived form that overrides this must
    ''' keep ReadCode equal to the command it sends, because Read fills Polarity only when Command
    ''' equals ReadCode.
    ''' </summary>
    Protected Overridable Sub ReadBoards(ByVal AC As cssAC, ByVal Address As Byte)
        AC.CMD_05(Address)
    End Sub

    ''' <summary>
    ''' Writes one bank per call. Board is the bank index 0 to 11, and Mask is its byte with one bit
    ''' per probe.
    ''' </summary>
    Protected Overridable Sub WriteBoard(ByVal AC As cssAC, ByVal Address As Byte, ByVal Board As Byte, ByVal Mask As Byte)
        AC.CMD_14(Address, Board, Mask)
    End Sub
End Class
