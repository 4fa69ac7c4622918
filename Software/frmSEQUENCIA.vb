'------------------------------------------------------------------------------
' Objetivo  : Define as iterações com o instrumento
'------------------------------------------------------------------------------

Imports SolreLix
Imports Database_Interface

''' <summary>
''' Holds the sequences of one master's twelve boards in LogicalState. It reads them from the device
''' with CMD_07 and writes them with CMD_16. Bus replies and idle notices arrive as cssAC events and
''' are handed to the form's thread with Invoke.
''' </summary>
Public Class frmSEQUENCIA

    '------------------------------------------------------------------------------
    ' Variáveis globais da classe
    '------------------------------------------------------------------------------
    Private WithEvents AC As cssAC = Nothing ' Instância da interface de comando ANTRON
    ''' <summary>
    ''' Created in InitLiteralDatabase, so InitInterfaceDatabase must run after it.
    ''' </summary>
    Private cdbiMain As cssDI                       ' Instância da interface de banco de dados
    Private dsMain As New DataSet()                 ' Dataset para receber as informações do banco de dados
    Private PortName As String                      ' Porta serial em que a comunicação irá ser feita
    Private BaudRate As Integer                     ' Velocidade da comunicação
    Private DataBits As Integer                     ' Número de bits de dados por byte
    Private Parity As System.IO.Ports.Parity        ' Paridade
    Private StopBits As System.IO.Ports.StopBits    ' Bits de parada
    ''' <summary>
    ''' Sized to 96 in Load: twelve boards of eight alarm points, where slot = board index * 8 +
    ''' point index. Each byte is a sequence code from 0 to 14, which is also the item index in
    ''' ComboBox3 to ComboBox10. A value above 14 makes the SelectedIndex assignment throw.
    ''' </summary>
    Private LogicalState() As Byte                  ' Estado lógico das bobinas do barramento ANTRON
    ''' <summary>
    ''' Guards against re-entry. Every handler sets SelectedIndex on other combos, and that raises
    ''' their own SelectedIndexChanged. While this flag is True, those nested handlers return at
    ''' once. They therefore neither copy half-updated combos back into LogicalState nor spread a
    ''' blank ComboBox11 over the eight points.
    ''' </summary>
    Private Updating As Boolean                     ' Indica que o formulário está sendo atualizado
    ''' <summary>
    ''' Byte 2 of the last frame sent, set in AC_OnWrite; Read and Idle branch on it.
    ''' </summary>
    Private Command As Byte                         ' Código do comando executado pelo barramento ANTRON
    ''' <summary>
    ''' Byte 3 of the last frame sent; Read uses it as the board index, 0 to 11.
    ''' </summary>
    Private Board As Byte                           ' Código da placa para a qual o comando foi executado
    ''' <summary>
    ''' True means a frame of the current read or write got no reply: AC_OnTimeout sets it and
    ''' AC_OnIdle clears it once Idle has been given it.
    ''' </summary>
    Private Timeout As Boolean                      ' Houve resposta ao comando executado

    '------------------------------------------------------------------------------
    ' Variáveis que deverão ser preenchidas para exibição de mensagens resolvidas
    ' pela busca ao banco de dados através dos métodos MessageBoxTitle e
    ' MessageBoxText
    '------------------------------------------------------------------------------
    Public FormName As String = "frmSEQUENCIA"      ' Nome do formulário
    ''' <summary>
    ''' Must name a column of LITERAIS: PORTUGUES, ESPANHOL or INGLES.
    ''' </summary>
    Public Language As String = "PORTUGUES"         ' Linguagem utilizada
    ''' <summary>
    ''' Matched against T005_S_NOME when the access privileges are loaded.
    ''' </summary>
    Public UserName As String = "Admin"             ' Nome do usuário

    '------------------------------------------------------------------------------
    ' Função     : frmSEQUENCIA_Load
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Inicializa variáveis e objetos
    ' Parâmetros : <input>     - sender: Referência ao objeto que dispara o método
    '            : <input>     - e: Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub frmSEQUENCIA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Any exception stops Load where it happens. If that is before cssAC is built, AC stays
        ' Nothing and the read and write buttons fail with the generic message.
        Try

            '---------------------------------------------------------------------------
            ' Obtém os literais do formulário na linguagem correntemente
            ' utilizada, armazenada no banco de dados
            '---------------------------------------------------------------------------
            InitLiteralDatabase()

            '---------------------------------------------------------------------------
            ' Obtém as variáveis do banco de dados necessárias para configurar a interface
            ' ANTRON
            '---------------------------------------------------------------------------
            InitInterfaceDatabase()

            '---------------------------------------------------------------------------
            ' Traduz os literais do formulário
            '---------------------------------------------------------------------------
            InitLabels()

            '---------------------------------------------------------------------------
            ' Dimensiona vetor do estado lógico das bobinas e inicializa estado lógico
            '---------------------------------------------------------------------------
            ReDim LogicalState(95)
            ' Every point starts at sequence 0. Before any read, each board shows sequence 0, and
            ' a write sends 0 to all 96 points.
            For I As Integer = 0 To 95
                LogicalState(I) = 0 ' FALSE
            Next I

            '---------------------------------------------------------------------------
            ' Preenche os valores possíveis de mestre
            '---------------------------------------------------------------------------
            For I As Integer = 1 To 32
                ' Item text is the translated template with @NUMERO replaced by the two-digit
                ' number, e.g. 7 gives 07. A missing literal makes Find return Nothing, and the
                ' .Item call then aborts the rest of Load.
                ComboBox1.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox1").Item(Language).Replace("@NUMERO", Format(I, "00")))
            Next

            '---------------------------------------------------------------------------
            ' Preenche os valores possíveis de placa
            '---------------------------------------------------------------------------
            For I As Integer = 1 To 12
                ComboBox2.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox2").Item(Language).Replace("@NUMERO", Format(I, "00")))
            Next

            '---------------------------------------------------------------------------
            ' Preenche os valores possíveis de seqüência
            '---------------------------------------------------------------------------
            For I As Integer = 0 To 14
                ' The item order must follow the keys ComboBoxes.0 to ComboBoxes.14, because an
                ' item's index is the sequence code stored and sent to the device.
                ComboBox3.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBoxes." & I.ToString)(Language))
                ComboBox4.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBoxes." & I.ToString)(Language))
                ComboBox5.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBoxes." & I.ToString)(Language))
                ComboBox6.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBoxes." & I.ToString)(Language))
                ComboBox7.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBoxes." & I.ToString)(Language))
                ComboBox8.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBoxes." & I.ToString)(Language))
                ComboBox9.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBoxes." & I.ToString)(Language))
                ComboBox10.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBoxes." & I.ToString)(Language))
                ComboBox11.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBoxes." & I.ToString)(Language))
            Next

            '---------------------------------------------------------------------------
            ' Seleciona o primeiro item das combos
            '---------------------------------------------------------------------------
            ComboBox1.SelectedIndex = 0
            ' Selecting the board raises ComboBox1To2_SelectedIndexChanged, which reads
            ' LogicalState and sets SelectedIndex on the sequence combos. This must therefore stay
            ' after the ReDim and after the combos are filled. Selecting ComboBox1 first does
            ' nothing there because ComboBox2 is still -1.
            ComboBox2.SelectedIndex = 0

            '------------------------------------------------------------------------------
            ' Acessa a tabela T006 para recuperar as configurações da porta serial
            '------------------------------------------------------------------------------

            '---------------------------------------------------------------------------
            ' Carrega o nome da porta serial a ser utilizada
            '---------------------------------------------------------------------------
            PortName = dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_S_PORT")

            '---------------------------------------------------------------------------
            ' Carrega a velocidade de conexão a ser utilizada
            '---------------------------------------------------------------------------
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_BAUD_RATE")
                ' Maps the stored code to a bit rate, e.g. code 2 gives 9600. A code outside 0 to
                ' 7 leaves BaudRate at 0.
                Case Is = 0
                    BaudRate = 2400
                Case Is = 1
                    BaudRate = 4800
                Case Is = 2
                    BaudRate = 9600
                Case Is = 3
                    BaudRate = 14400
                Case Is = 4
                    BaudRate = 19200
                Case Is = 5
                    BaudRate = 38400
                Case Is = 6
                    BaudRate = 57600
                Case Is = 7
                    BaudRate = 115200
            End Select

            '---------------------------------------------------------------------------
            ' Define o número de bits de dados utilizado pelo dispositivo
            '---------------------------------------------------------------------------
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_DATA_BITS")
                ' Code n gives DataBits n + 4, e.g. code 3 gives 7. An unlisted code leaves
                ' DataBits at 0.
                Case Is = 0 '4 bits
                    DataBits = 4
                Case Is = 1 '5 bits
                    DataBits = 5
                Case Is = 2 '6 bits
                    DataBits = 6
                Case Is = 3 '7 bits
                    DataBits = 7
                Case Is = 4 '8 bits
                    DataBits = 8
            End Select

            '---------------------------------------------------------------------------
            ' Define o padrão de paridade utilizada pelo dispositivo
            '---------------------------------------------------------------------------
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_PARITY")
                ' Each code equals the Parity enumeration value it selects. An unlisted code
                ' leaves None, the zero value.
                Case Is = 0 'None
                    Parity = IO.Ports.Parity.None
                Case Is = 1 'Odd
                    Parity = IO.Ports.Parity.Odd
                Case Is = 2 'Even
                    Parity = IO.Ports.Parity.Even
                Case Is = 3 'Mark
                    Parity = IO.Ports.Parity.Mark
                Case Is = 4 'Space
                    Parity = IO.Ports.Parity.Space
            End Select

            '---------------------------------------------------------------------------
            ' Define o número de bits de parada utilizado pelo dispositivo
            '---------------------------------------------------------------------------
            Select Case dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_STOP_BITS")
                ' Each code equals the StopBits enumeration value it selects. An unlisted code
                ' leaves None, the zero value.
                Case Is = 0 'None
                    StopBits = IO.Ports.StopBits.None
                Case Is = 1 'One
                    StopBits = IO.Ports.StopBits.One
                Case Is = 2 'Two
                    StopBits = IO.Ports.StopBits.Two
                Case Is = 3 'One and a half
                    StopBits = IO.Ports.StopBits.OnePointFive
            End Select

            '------------------------------------------------------------------------------
            ' Configura a chamada ANTRON
            '------------------------------------------------------------------------------
            AC = New cssAC(dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_TIMEOUT"), _
                           dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_RETRY"), _
                           dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_DELAY"), _
                           dsMain.Tables("T006_INTERFACES").Rows(0).Item("T006_I_PROTOCOLO"))

            AC.FunctionAdd(COM_Interface.ifcCI.eFunction.WRITE, COM_Interface.ifcCI.ePin.NONE, COM_Interface.ifcCI.eState.NONE, 100)

        Catch Ex As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub frmSEQUENCIA_Load" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : frmSEQUENCIA_FormClosing
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Encerra a comunicação
    ' Parâmetros : <input>     - sender: Referência ao objeto que dispara o método
    '            : <input>     - e: Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub frmSEQUENCIA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Each step below has its own Try, so a failing Close, or AC still Nothing after a failed
        ' Load, does not skip the next step.
        Try

            '------------------------------------------------------------------------------
            ' Tenta encerrar a conexão ANTRON
            '------------------------------------------------------------------------------
            Try
                AC.Close()
            Catch
            End Try

            '------------------------------------------------------------------------------
            ' Libera a conexão ANTRON
            '------------------------------------------------------------------------------
            Try
                AC.Dispose()
            Catch
            End Try

            Try
                ' Clearing the WithEvents field detaches the Handles AC handlers from the old
                ' instance.
                AC = Nothing
            Catch
            End Try

        Catch Ex As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub frmSEQUENCIA_FormClosing" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : ComboBox1To2_SelectedIndexChanged
    ' Criação    : 19 de Novembro de 2008
    ' Objetivo   : Altera o primeiro e segundo combos
    ' Parâmetros : <input>     - sender : Referência ao objeto que dispara o método
    '            : <input>     - e : Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------

    Private Sub ComboBox1To2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged, ComboBox2.SelectedIndexChanged

        ' True when every editable point of the board has the same sequence; ComboBox11 then shows
        ' it.
        Dim Status As Boolean

        Try

            '------------------------------------------------------------------------------
            ' Se existe um mestre selecionado e uma placa selecionada
            '------------------------------------------------------------------------------
            If ComboBox1.SelectedIndex > -1 And ComboBox2.SelectedIndex > -1 Then
                ' The labels show the master and the absolute point number. Example: master index
                ' 0 and board index 2 give A1:A17 through A1:A24.
                Label3.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 1).ToString
                Label4.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 2).ToString
                Label5.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 3).ToString
                Label6.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 4).ToString
                Label7.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 5).ToString
                Label8.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 6).ToString
                Label9.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 7).ToString
                Label10.Text = "A" & (ComboBox1.SelectedIndex + 1).ToString & ":A" & (ComboBox2.SelectedIndex * 8 + 8).ToString
            End If

            '------------------------------------------------------------------------------
            ' Atualiza barra de status
            '------------------------------------------------------------------------------
            If ComboBox2.SelectedIndex > -1 And Not Updating Then

                ' Muda flag
                Updating = True

                ' Atualiza o toolstrip
                ToolStripLabel1.Text = dsMain.Tables("LITERAIS").Rows.Find("ToolStripLabel1").Item(Language).Replace("@ATUAL", (ComboBox2.SelectedIndex + 1).ToString).Replace("@TOTAL", "12")

                ' A primeira placa não pode possuir alarme
                If ComboBox2.SelectedIndex = 0 Then
                    ComboBox3.Enabled = False
                    ComboBox3.SelectedIndex = -1
                Else
                    ComboBox3.Enabled = True
                    ' The stored byte becomes the item index directly; it must lie in 0 to 14.
                    ComboBox3.SelectedIndex = LogicalState(ComboBox2.SelectedIndex * 8 + 0)
                End If

                ' ComboBox4 to ComboBox10 are always loaded; only point 1 of the first board is
                ' blanked.
                ComboBox4.SelectedIndex = LogicalState(ComboBox2.SelectedIndex * 8 + 1)
                ComboBox5.SelectedIndex = LogicalState(ComboBox2.SelectedIndex * 8 + 2)
                ComboBox6.SelectedIndex = LogicalState(ComboBox2.SelectedIndex * 8 + 3)
                ComboBox7.SelectedIndex = LogicalState(ComboBox2.SelectedIndex * 8 + 4)
                ComboBox8.SelectedIndex = LogicalState(ComboBox2.SelectedIndex * 8 + 5)
                ComboBox9.SelectedIndex = LogicalState(ComboBox2.SelectedIndex * 8 + 6)
                ComboBox10.SelectedIndex = LogicalState(ComboBox2.SelectedIndex * 8 + 7)

                ' Assume que todas as bobinas são iguais
                Status = True

                ' On the first board slot 0 is forced to 0 and its combo is blank, so the
                ' comparison starts at slot 1 and pairs 1-2 up to 7-8 cover slots 1 to 7. Other
                ' boards compare 0-1 up to 6-7, covering all eight slots.
                If ComboBox2.SelectedIndex = 0 Then
                    For I As Integer = 1 To 6
                        If LogicalState(ComboBox2.SelectedIndex * 8 + I) <> LogicalState(ComboBox2.SelectedIndex * 8 + I + 1) Then
                            Status = False
                            Exit For
                        End If
                    Next
                Else
                    For I As Integer = 0 To 6
                        If LogicalState(ComboBox2.SelectedIndex * 8 + I) <> LogicalState(ComboBox2.SelectedIndex * 8 + I + 1) Then
                            Status = False
                            Exit For
                        End If
                    Next
                End If

                If Status Then
                    ' All compared points are equal, so ComboBox10 holds the common sequence. With
                    ' Updating set, this assignment does not spread back to the points.
                    ComboBox11.SelectedIndex = ComboBox10.SelectedIndex
                Else
                    ' Mixed sequences leave ComboBox11 blank. Updating keeps
                    ' AllComboBox_SelectedIndexChanged from acting on the -1.
                    ComboBox11.SelectedIndex = -1
                End If

                ' Flag de atualização
                Updating = False

            End If

        Catch Ex As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub ComboBox1To2_SelectedIndexChanged" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : AlarmComboBoxes_SelectedIndexChanged
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Altera as seqüências de alarmes
    ' Parâmetros : <input>     - sender : Referência ao objeto que dispara o método
    '            : <input>     - e : Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub AlarmComboBoxes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged, ComboBox4.SelectedIndexChanged, ComboBox5.SelectedIndexChanged, ComboBox6.SelectedIndexChanged, ComboBox7.SelectedIndexChanged, ComboBox8.SelectedIndexChanged, ComboBox9.SelectedIndexChanged, ComboBox10.SelectedIndexChanged

        Dim Status As Boolean

        Try

            '------------------------------------------------------------------------------
            ' Atualiza barra de status
            '------------------------------------------------------------------------------
            If ComboBox2.SelectedIndex > -1 And Not Updating Then

                ' Muda flag
                Updating = True

                ' A primeira placa não pode possuir alarme
                If ComboBox2.SelectedIndex = 0 Then
                    ' The first board's first point is always stored as 0, whatever ComboBox3
                    ' shows, so a write sends 0 there.
                    LogicalState(ComboBox2.SelectedIndex * 8 + 0) = 0
                Else
                    LogicalState(ComboBox2.SelectedIndex * 8 + 0) = ComboBox3.SelectedIndex
                End If

                LogicalState(ComboBox2.SelectedIndex * 8 + 1) = ComboBox4.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 2) = ComboBox5.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 3) = ComboBox6.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 4) = ComboBox7.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 5) = ComboBox8.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 6) = ComboBox9.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 7) = ComboBox10.SelectedIndex

                ' Assume que todas as bobinas são iguais
                Status = True

                ' Same check as in ComboBox1To2_SelectedIndexChanged. Both must change together so
                ' ComboBox11 reads the same whichever way the points were edited.
                If ComboBox2.SelectedIndex = 0 Then
                    For I As Integer = 1 To 6
                        If LogicalState(ComboBox2.SelectedIndex * 8 + I) <> LogicalState(ComboBox2.SelectedIndex * 8 + I + 1) Then
                            Status = False
                            Exit For
                        End If
                    Next
                Else
                    For I As Integer = 0 To 6
                        If LogicalState(ComboBox2.SelectedIndex * 8 + I) <> LogicalState(ComboBox2.SelectedIndex * 8 + I + 1) Then
                            Status = False
                            Exit For
                        End If
                    Next
                End If

                If Status Then
                    ComboBox11.SelectedIndex = ComboBox10.SelectedIndex
                Else
                    ComboBox11.SelectedIndex = -1
                End If

                ' Flag de atualização
                Updating = False

            End If

        Catch Ex As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub AlarmComboBoxes_SelectedIndexChanged" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : AllComboBox_SelectedIndexChanged
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Altera todos os alarmes de uma placa
    ' Parâmetros : <input>     - sender : Referência ao objeto que dispara o método
    '            : <input>     - e : Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub AllComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged

        ' Only a user pick acts here; every programmatic change of ComboBox11 happens with
        ' Updating set.
        Try

            '------------------------------------------------------------------------------
            ' Atualiza barra de status
            '------------------------------------------------------------------------------
            If ComboBox2.SelectedIndex > -1 And Not Updating Then

                ' Muda flag
                Updating = True

                ' A primeira placa não pode possuir alarme
                If ComboBox2.SelectedIndex = 0 Then
                    ' On the first board, point 1 stays blank and is stored as 0 whatever is
                    ' picked.
                    ComboBox3.SelectedIndex = -1
                    LogicalState(ComboBox2.SelectedIndex * 8 + 0) = 0
                Else
                    ' ComboBox3 is set before it is read back, so the stored value is the one
                    ' chosen in ComboBox11.
                    ComboBox3.SelectedIndex = ComboBox11.SelectedIndex
                    LogicalState(ComboBox2.SelectedIndex * 8 + 0) = ComboBox3.SelectedIndex
                End If

                ComboBox4.SelectedIndex = ComboBox11.SelectedIndex
                ComboBox5.SelectedIndex = ComboBox11.SelectedIndex
                ComboBox6.SelectedIndex = ComboBox11.SelectedIndex
                ComboBox7.SelectedIndex = ComboBox11.SelectedIndex
                ComboBox8.SelectedIndex = ComboBox11.SelectedIndex
                ComboBox9.SelectedIndex = ComboBox11.SelectedIndex
                ComboBox10.SelectedIndex = ComboBox11.SelectedIndex

                ' Read back only after all combos are set. The nested handlers ran with Updating
                ' set and stored nothing.
                LogicalState(ComboBox2.SelectedIndex * 8 + 1) = ComboBox4.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 2) = ComboBox5.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 3) = ComboBox6.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 4) = ComboBox7.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 5) = ComboBox8.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 6) = ComboBox9.SelectedIndex
                LogicalState(ComboBox2.SelectedIndex * 8 + 7) = ComboBox10.SelectedIndex

                ' Flag de atualização
                Updating = False

            End If

        Catch Ex As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub AllComboBox_SelectedIndexChanged" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : ToolStripButton1_Click
    ' Criação    : 18 de Novembro de 2008
    ' Objetivo   : Comando para leitura de um mestre
    ' Parâmetros : <input>     - sender : Referência ao objeto que dispara o método
    '            : <input>     - e : Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        ' After this method returns, the form stays disabled with a wait cursor, and Idle
        ' re-enables it when the bus goes idle. On an exception the catch below restores both
        ' itself.
        Try

            '------------------------------------------------------------------------------
            ' Desabilita o formulário
            '------------------------------------------------------------------------------
            Me.Enabled = False

            '------------------------------------------------------------------------------
            ' Torna o cursor já usado
            '------------------------------------------------------------------------------
            Me.Cursor = Cursors.WaitCursor

            '------------------------------------------------------------------------------
            ' Abre comunicação com o instrumento
            '------------------------------------------------------------------------------
            AC.Open(PortName, BaudRate, DataBits, Parity, StopBits)

            '------------------------------------------------------------------------------
            ' Executa comando de leitura do estado lógico
            '------------------------------------------------------------------------------
            For I As Integer = 0 To 11
                ' The master is sent 1-based and the board 0-based: master combo index 0 and board
                ' 3 go out as 1 and 3. One CMD_07 is sent per board, 12 in all, and Read stores
                ' each reply.
                AC.CMD_07(ComboBox1.SelectedIndex + 1, I)
            Next

        Catch Ex As Exception

            Me.Cursor = Cursors.Default
            Me.Enabled = True

            ' Matches the exact message chain built by the wrapped Open calls, one line per layer,
            ' ending with the missing-port text. Any change to that text in those layers sends the
            ' error to the generic branch below.
            If Ex.Message Like "Class cssAC: Sub Open" & vbCrLf & _
                               "Class cssANC: Sub Open" & vbCrLf & _
                               "Class cssANP: Sub Open" & vbCrLf & _
                               "Class cssCI: Sub Open" & vbCrLf & _
                               "A porta '" & "*" & "' não existe." Then

                ' Strips the fixed prefix and suffix to leave the port name, e.g. a message ending
                ' in A porta 'COM3' não existe. gives COM3.
                Dim COM As String = Ex.Message.Replace("Class cssAC: Sub Open" & vbCrLf & _
                                                       "Class cssANC: Sub Open" & vbCrLf & _
                                                       "Class cssANP: Sub Open" & vbCrLf & _
                                                       "Class cssCI: Sub Open" & vbCrLf & _
                                                       "A porta '", "").Replace("' não existe.", "")

                ' Has its own Try so a missing ErrorMessage1 literal does not raise from inside
                ' the catch; in that case the user sees no message.
                Try
                    MsgBox(dsMain.Tables("LITERAIS").Rows.Find("ErrorMessage1").Item(Language).Replace("@COM", COM), MsgBoxStyle.Critical, Me.Text)
                Catch
                End Try

            Else

                ' Imprime mensagem de erro
                MsgBox("Class frmSEQUENCIA: Sub ToolStripButton1_Click" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

            End If

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : ToolStripButton2_Click
    ' Criação    : 18 de Novembro de 2008
    ' Objetivo   : Comando para armazenamento de seqüência
    ' Parâmetros : <input>     - sender : Referência ao objeto que dispara o método
    '            : <input> - e : Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click

        ' Same lifetime as the read: the form stays disabled until Idle runs or the catch below
        ' restores it.
        Try

            '------------------------------------------------------------------------------
            ' Desabilita o formulário
            '------------------------------------------------------------------------------
            Me.Enabled = False

            '------------------------------------------------------------------------------
            ' Torna o cursor já usado
            '------------------------------------------------------------------------------
            Me.Cursor = Cursors.WaitCursor

            '------------------------------------------------------------------------------
            ' Abre comunicação com o instrumento
            '------------------------------------------------------------------------------
            AC.Open(PortName, BaudRate, DataBits, Parity, StopBits)

            '------------------------------------------------------------------------------
            ' Para todas as placas
            '------------------------------------------------------------------------------
            For I As Integer = 0 To 11

                ' Seleciona todas as placas possíveis para armazenamento de seqüências
                For J As Integer = 0 To 7

                    ' 96 separate commands, one per point, each with the value from LogicalState(I
                    ' * 8 + J). Example: board 2, point 5 sends slot 21. Board 0, point 0 always
                    ' goes out as 0.
                    AC.CMD_16(ComboBox1.SelectedIndex + 1, I, J, LogicalState(I * 8 + J))

                Next

            Next

        Catch Ex As Exception

            Me.Cursor = Cursors.Default
            Me.Enabled = True

            ' Same port-name handling as in ToolStripButton1_Click; keep the two copies in step.
            If Ex.Message Like "Class cssAC: Sub Open" & vbCrLf & _
                               "Class cssANC: Sub Open" & vbCrLf & _
                               "Class cssANP: Sub Open" & vbCrLf & _
                               "Class cssCI: Sub Open" & vbCrLf & _
                               "A porta '" & "*" & "' não existe." Then

                Dim COM As String = Ex.Message.Replace("Class cssAC: Sub Open" & vbCrLf & _
                                                       "Class cssANC: Sub Open" & vbCrLf & _
                                                       "Class cssANP: Sub Open" & vbCrLf & _
                                                       "Class cssCI: Sub Open" & vbCrLf & _
                                                       "A porta '", "").Replace("' não existe.", "")

                Try
                    MsgBox(dsMain.Tables("LITERAIS").Rows.Find("ErrorMessage1").Item(Language).Replace("@COM", COM), MsgBoxStyle.Critical, Me.Text)
                Catch
                End Try

            Else

                ' Imprime mensagem de erro
                MsgBox("Class frmSEQUENCIA: Sub ToolStripButton2_Click" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

            End If

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : ToolStripButton3_Click
    ' Criação    : 18 de Novembro de 2008
    ' Objetivo   : Muda seletor de placa
    ' Parâmetros : <input>     - sender : Referência ao objeto que dispara o método
    '            : <input>     - e : Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click

        ' Changing ComboBox2 runs ComboBox1To2_SelectedIndexChanged, which reloads the eight
        ' sequence combos.
        Try

            '------------------------------------------------------------------------------
            ' Exibe a primeira placa
            '------------------------------------------------------------------------------
            ComboBox2.SelectedIndex = 0

        Catch Ex As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub ToolStripButton3_Click" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : ToolStripButton4_Click
    ' Criação    : 18 de Novembro de 2008
    ' Objetivo   : Muda seletor de placa
    ' Parâmetros : <input>     - sender : Referência ao objeto que dispara o método
    '            : <input>     - e : Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click

        ' The guard keeps the board index at 0 or more.
        Try

            '------------------------------------------------------------------------------
            ' Muda seletor de placa
            '------------------------------------------------------------------------------
            If ComboBox2.SelectedIndex > 0 Then ComboBox2.SelectedIndex = ComboBox2.SelectedIndex - 1

        Catch Ex As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub ToolStripButton4_Click" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : ToolStripButton5_Click
    ' Criação    : 18 de Novembro de 2008
    ' Objetivo   : Muda seletor de placa
    ' Parâmetros : <input>     - sender : Referência ao objeto que dispara o método
    '            : <input>     - e : Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click

        ' 11 is the index of the last of the 12 boards.
        Try

            '------------------------------------------------------------------------------
            ' Muda seletor de placa
            '------------------------------------------------------------------------------
            If ComboBox2.SelectedIndex < 11 Then ComboBox2.SelectedIndex = ComboBox2.SelectedIndex + 1

        Catch Ex As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub ToolStripButton5_Click" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : ToolStripButton6_Click
    ' Criação    : 18 de Novembro de 2008
    ' Objetivo   : Muda seletor de placa
    ' Parâmetros : <input>     - sender : Referência ao objeto que dispara o método
    '            : <input>     - e : Variável que contém os dados do método
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click

        Try

            '------------------------------------------------------------------------------
            ' Exibe a última placa
            '------------------------------------------------------------------------------
            ComboBox2.SelectedIndex = 11

        Catch Ex As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub ToolStripButton6_Click" & vbCrLf & Ex.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : AC_OnWrite
    ' Criação    : 30 de Novembro de 2008
    ' Objetivo   : Registra o comando enviado ao dispositivo
    ' Parâmetros : <input>     - Port : Porta serial utilizada
    '            : <input>     - Buffer : Dados enviados
    '            : <input>     - CommTimer : Tempo de comunicação
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub AC_OnWrite(ByVal Port As String, ByVal Buffer As Byte(), ByVal CommTimer As Double) Handles AC.OnWrite

        ' Raised for each frame sent. Byte 2 of the frame is kept as the command and byte 3 as the
        ' board, and both Read and Idle depend on them.
        Try

            '------------------------------------------------------------------------------
            ' Armazena o número do comando executado
            '------------------------------------------------------------------------------
            Command = Buffer(2)

            '------------------------------------------------------------------------------
            ' Armazena o número da placa na qual o comando foi executado
            '------------------------------------------------------------------------------
            Board = Buffer(3)

        Catch E As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub AC_OnRead" & vbCrLf & E.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : AC_OnRead
    ' Criação    : 30 de Novembro de 2008
    ' Objetivo   : Chama o método Read
    ' Parâmetros : <input>     - Port : Porta serial utilizada
    '            : <input>     - Buffer : Dados recebidos
    '            : <input>     - CommTimer : Tempo de comunicação
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub AC_OnRead(ByVal Port As String, ByVal Buffer As Byte(), ByVal CommTimer As Double) Handles AC.OnRead

        ' Invoke blocks until Read has run on the form's thread, so LogicalState is updated before
        ' this handler returns.
        Try

            '------------------------------------------------------------------------------
            ' Aloca o resultado na memória
            '------------------------------------------------------------------------------
            Dim Cmd As New Read_Delegate(AddressOf Read)

            '------------------------------------------------------------------------------
            ' Executa a leitura na thread do formulário
            '------------------------------------------------------------------------------
            Invoke(Cmd, New Object() {Buffer, CommTimer})

        Catch E As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub AC_OnRead" & vbCrLf & E.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : AC_OnTimeout
    ' Criação    : 30 de Novembro de 2008
    ' Objetivo   : Marca que o tempo de resposta do dispositivo expirou
    ' Parâmetros : <input>     - Port : Porta serial utilizada
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub AC_OnTimeout(ByVal Port As String) Handles AC.OnTimeout

        ' Set when a frame gets no reply; it stays set for the rest of the read or write.
        Try

            '------------------------------------------------------------------------------
            ' O dispositivo respondeu ao comando? (FALSE=Sim / TRUE=Não)
            '------------------------------------------------------------------------------
            Timeout = True

        Catch E As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub AC_OnRead" & vbCrLf & E.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : AC_OnIdle
    ' Criação    : 30 de Novembro de 2008
    ' Objetivo   : Chama o método Idle
    ' Parâmetros : <input>     - Port : Porta serial utilizada
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub AC_OnIdle(ByVal Port As String) Handles AC.OnIdle

        ' The port is closed before Idle runs. Timeout is passed by value here, so Idle learns
        ' whether any of the 12 or 96 frames went unanswered, and is then cleared for the next
        ' button.
        Try

            '------------------------------------------------------------------------------
            ' Fecha a porta serial
            '------------------------------------------------------------------------------
            AC.Close()

            '------------------------------------------------------------------------------
            ' Aloca o resultado na memória
            '------------------------------------------------------------------------------
            Dim Cmd As New Idle_Delegate(AddressOf Idle)

            '------------------------------------------------------------------------------
            ' Executa o encerramento na thread do formulário
            '------------------------------------------------------------------------------
            Invoke(Cmd, New Object() {Timeout})
            Timeout = False

        Catch E As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub AC_OnRead" & vbCrLf & E.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : Read
    ' Criação    : 30 de Novembro de 2008
    ' Objetivo   : Lê um dado do módulo ANC
    ' Parâmetros : <input>     - Buffer : Dados recebidos
    '            : <input>     - CommTimer : Tempo de comunicação
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub Read(ByVal Buffer As Byte(), ByVal CommTimer As Double)

        ' Only CMD_07 replies change LogicalState; replies to other commands are ignored. Command
        ' comes from the last frame sent, not from the reply.
        Try

            '------------------------------------------------------------------------------
            ' O comando utilizado foi o CMD_07?
            '------------------------------------------------------------------------------
            If Command = SolreLix.cssAC.eCommand.CMD_07 Then

                '------------------------------------------------------------------------------
                ' Armazena o estado lógico lido da placa
                '------------------------------------------------------------------------------
                For I As Integer = 0 To 7
                    ' Reply bytes 3 to 10 are the eight points of the board taken from the request
                    ' frame in AC_OnWrite. Example: Board 4 fills slots 32 to 39. A reply shorter
                    ' than 11 bytes, or a Board above 11, throws and is reported in the catch.
                    LogicalState(Board * 8 + I) = Buffer(I + 3)
                Next

            End If

        Catch E As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub Idle" & vbCrLf & E.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : Idle
    ' Criação    : 30 de Novembro de 2008
    ' Objetivo   : Exibe o resultado do comando executado
    ' Parâmetros : <input>     - Failure : Indica que o dispositivo não respondeu
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub Idle(ByVal Failure As Boolean)

        ' Runs on the form's thread. After a read it reloads the current board's combos from
        ' LogicalState by calling ComboBox1To2_SelectedIndexChanged directly, which ignores sender
        ' and e. On a successful start, this is the only place that restores the cursor and
        ' re-enables the form.
        Try

            Me.Cursor = Cursors.Default

            '------------------------------------------------------------------------------
            ' O comando utilizado foi o CMD_07?
            '------------------------------------------------------------------------------
            If Command = SolreLix.cssAC.eCommand.CMD_07 Then

                '------------------------------------------------------------------------------
                ' Exibe o estado lógico apresentado pela tela
                '------------------------------------------------------------------------------
                ComboBox1To2_SelectedIndexChanged(Nothing, Nothing)

                '------------------------------------------------------------------------------
                ' Exibe a mensagem de ação bem sucedida
                '------------------------------------------------------------------------------
                If Not Failure Then

                    ' Title1 with Text1 on success; Title2 with Text2 when a frame timed
                    ' out.
                    MsgBox(MessageBoxText1(), MsgBoxStyle.Information, MessageBoxTitle1())

                Else

                    MsgBox(MessageBoxText2(), MsgBoxStyle.Critical, MessageBoxTitle2())

                End If

            ElseIf Command = 22 Then

                '------------------------------------------------------------------------------
                ' Exibe a mensagem de ação bem sucedida
                '------------------------------------------------------------------------------
                If Not Failure Then

                    ' Write results are reported only when the command byte of the last frame sent
                    ' equals 22. Any other command gets no message but still re-enables the form.
                    MsgBox(MessageBoxText3(), MsgBoxStyle.Information, MessageBoxTitle1())

                Else

                    MsgBox(MessageBoxText4(), MsgBoxStyle.Critical, MessageBoxTitle2())

                End If

            End If

            '------------------------------------------------------------------------------
            ' Habilita o formulário
            '------------------------------------------------------------------------------
            Me.Enabled = True

        Catch E As Exception

            ' Imprime mensagem de erro
            MsgBox("Class frmSEQUENCIA: Sub Idle" & vbCrLf & E.Message, MsgBoxStyle.Critical, Me.Text)

        End Try

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : InitLiteralDatabase
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Obtém no BD os privilégios e os literais do formulário
    ' Parâmetros : Nenhum
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub InitLiteralDatabase()

        ' Must run first in Load. It creates cdbiMain and loads LITERAIS, and every Find in this
        ' form depends on both.
        Dim SQL As String

        '------------------------------------------------------------------------------
        ' Instancia objetos
        '------------------------------------------------------------------------------
        cdbiMain = New cssDI(sttMain.Default.Default_ConnectionString)

        '------------------------------------------------------------------------------
        ' Preenche dataset com os privilégios de acesso ao usuário
        '------------------------------------------------------------------------------
        SQL = "SELECT T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR, " & _
              "T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR, " & _
              "T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR, " & _
              "T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR, " & _
              "T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR, " & _
              "T001_B_CONFIRMAR AS CONFIRMAR " & _
              "FROM (T003_NIVEIS_DE_ACESSO INNER JOIN (T001_FORMULARIOS INNER JOIN T004_PRIVILEGIOS_DE_ACESSO ON T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) INNER JOIN T005_USUARIOS ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T005_USUARIOS.T003_I_CODIGO " & _
              "WHERE T001_S_NOME = @FORMULARIO AND T005_S_NOME = @USUARIO"

        ' Names are pasted into the SQL text with each single quote doubled, so the value stays
        ' inside its quoted literal. @FORMULARIO is replaced before @USUARIO.
        SQL = SQL.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        SQL = SQL.Replace("@USUARIO", "'" & Replace(UserName, "'", "''") & "'")
        cdbiMain.OpenTable("PRIVILEGIOS", SQL, dsMain)

        '------------------------------------------------------------------------------
        ' Preenche dataset com a tradução:
        '    Linguagem Padrão: Português
        '    Linguagem Alternativa: Inglês
        '------------------------------------------------------------------------------
        SQL = "SELECT T002_S_NOME AS NOME, T002_S_PORTUGUES AS PORTUGUES, " & _
              "T002_S_ESPANHOL AS ESPANHOL, T002_S_INGLES AS INGLES " & _
              "FROM T001_FORMULARIOS INNER JOIN T002_LITERAIS ON T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO " & _
              "WHERE T001_S_NOME = @FORMULARIO"

        SQL = SQL.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        ' The column aliases PORTUGUES, ESPANHOL and INGLES are the values Language may take.
        cdbiMain.OpenTable("LITERAIS", SQL, dsMain)

        '------------------------------------------------------------------------------
        ' Define chave primária para a tabela
        '------------------------------------------------------------------------------
        Dim PrimaryKey(0) As DataColumn
        ' Rows.Find needs this key. Setting it throws if the form has two literals with the same
        ' NOME.
        PrimaryKey(0) = dsMain.Tables("LITERAIS").Columns("NOME")
        dsMain.Tables("LITERAIS").PrimaryKey = PrimaryKey

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : InitInterfaceDatabase
    ' Criação    : 18 de Novembro de 2008
    ' Objetivo   : Obtém no BD as interfaces de comunicação
    ' Parâmetros : Nenhum
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub InitInterfaceDatabase()

        Dim SQL As String

        '------------------------------------------------------------------------------
        ' Configura para acessar a tabela T006_INTERFACES
        '------------------------------------------------------------------------------
        SQL = "SELECT * FROM T006_INTERFACES"
        ' Load reads only the first row. An empty table makes Rows(0) throw in Load before cssAC
        ' is built.
        cdbiMain.OpenTable("T006_INTERFACES", SQL, dsMain)

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : InitLabels
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Traduz os literais do formulário
    ' Parâmetros : Nenhum
    ' Retorno    : Nenhum
    '------------------------------------------------------------------------------
    Private Sub InitLabels()

        ' Each Find must hit, or the .Item call throws and Load stops. Label3 to Label10 and
        ' ToolStripLabel1 are not set here; ComboBox1To2_SelectedIndexChanged fills them.
        With dsMain.Tables("LITERAIS").Rows

            Me.Text = .Find("DialogsTitle").Item(Language)
            ToolStripButton1.Text = .Find("ToolStripButton1").Item(Language)
            ToolStripButton2.Text = .Find("ToolStripButton2").Item(Language)

            TabPage1.Text = .Find("TabPage1").Item(Language)
            Label1.Text = .Find("Label1").Item(Language)
            Label2.Text = .Find("Label2").Item(Language)
            Label11.Text = .Find("Label11").Item(Language)

        End With

    End Sub

    '------------------------------------------------------------------------------
    ' Função     : MessageBoxTitle1
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Exibe o título das mensagens
    ' Parâmetros : Nenhum
    ' Retorno    : Título da mensagem
    '------------------------------------------------------------------------------
    Private Function MessageBoxTitle1() As String

        ' Applies to all the message functions: a missing name throws inside Idle's Try, and the
        ' generic error text is shown instead.
        MessageBoxTitle1 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxTitle1").Item(Language)

    End Function

    '------------------------------------------------------------------------------
    ' Função     : MessageBoxTitle2
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Exibe o título das mensagens de erro
    ' Parâmetros : Nenhum
    ' Retorno    : Título da mensagem
    '------------------------------------------------------------------------------
    Private Function MessageBoxTitle2() As String

        MessageBoxTitle2 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxTitle2").Item(Language)

    End Function

    '------------------------------------------------------------------------------
    ' Função     : MessageBoxText1
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Exibe o texto das mensagens
    ' Parâmetros : Nenhum
    ' Retorno    : Texto da mensagem
    '------------------------------------------------------------------------------
    Private Function MessageBoxText1() As String

        MessageBoxText1 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText1").Item(Language)

    End Function

    '------------------------------------------------------------------------------
    ' Função     : MessageBoxText2
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Exibe o texto das mensagens de erro
    ' Parâmetros : Nenhum
    ' Retorno    : Texto da mensagem
    '------------------------------------------------------------------------------
    Private Function MessageBoxText2() As String

        MessageBoxText2 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText2").Item(Language)

    End Function

    '------------------------------------------------------------------------------
    ' Função     : MessageBoxText3
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Exibe o texto das mensagens
    ' Parâmetros : Nenhum
    ' Retorno    : Texto da mensagem
    '------------------------------------------------------------------------------
    Private Function MessageBoxText3() As String

        MessageBoxText3 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText3").Item(Language)

    End Function

    '------------------------------------------------------------------------------
    ' Função     : MessageBoxText4
    ' Criação    : 15 de Novembro de 2008
    ' Objetivo   : Exibe o texto das mensagens de erro
    ' Parâmetros : Nenhum
    ' Retorno    : Texto da mensagem
    '------------------------------------------------------------------------------
    Private Function MessageBoxText4() As String

        MessageBoxText4 = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText4").Item(Language)

    End Function

    '------------------------------------------------------------------------------
    ' Delegates
    '------------------------------------------------------------------------------
    Private Delegate Sub Idle_Delegate(ByVal Failure As Boolean)
    ''' <summary>
    ''' Signatures must match Read and Idle, because Invoke passes its object array in parameter
    ''' order.
    ''' </summary>
    Private Delegate Sub Read_Delegate(ByVal Buffer As Byte(), ByVal CommTimer As Double)

End Class
