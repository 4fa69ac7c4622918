' Drives a serial-port controller from a form whose captions, list entries and default values all
' come from a per-language literals table. The user builds a script of WRITE, SET, GET and DELAY
' lines in ListBox1. On start, the port is opened through the AC object and each script line is
' parsed and passed to it. While the port is open, the command button turns the hex text boxes
' into block, fault, timing and address values and calls one of the AC CMD_ methods. Events raised
' by AC are marshalled onto the UI thread and logged in ListBox3 and ListBox4. InitLiteralDatabase
' must run before any Rows.Find call, because it creates the key that Find searches.
Imports SolreLix.cssAC
Imports FenvaRio.cssACM

Public Class frmAMC
    ''' <summary>
    ''' Declared WithEvents, so the AC_On* handlers below are attached through Handles as soon as
    ''' frmAMC_Load assigns the instance. Until that assignment, any AC call raises
    ''' NullReferenceException.
    ''' </summary>
    Private WithEvents AC As SolreLix.cssAC

    ''' <summary>
    ''' Created in InitLiteralDatabase from the default connection string and used only there to
    ''' fill dsMain.
    ''' </summary>
    Private cdbiMain As Database_Interface.cssDI

    ''' <summary>
    ''' Holds the PRIVILEGIOS and LITERAIS tables filled by InitLiteralDatabase. Every caption, list
    ''' entry and default value on the form is read from LITERAIS by its NOME key.
    ''' </summary>
    Private dsMain As New Data.DataSet

    ''' <summary>
    ''' Seconds since midnight, taken from Timer when a command is sent. The log handlers subtract
    ''' it from CommTimer and multiply by 1000 to print the time column.
    ''' </summary>
    Private StartTimer As Double
    Private Delegate Sub ObjectSet_Delegate(ByVal [Object] As Object, ByVal Value As Object)
    ''' <summary>
    ''' Signature matching CollectionAdd, so Control.Invoke can run that method on the thread that
    ''' owns the list box.
    ''' </summary>
    Private Delegate Sub CollectionAdd_Delegate(ByVal Collection As Object, ByVal Value As Object)


    ''' <summary>
    ''' Matched against T001_S_NOME in both queries, so it decides which literal rows and privilege
    ''' rows are loaded.
    ''' </summary>
    Public FormName As String = "frmAMC"
    ''' <summary>
    ''' Used as a column name on every LITERAIS row. It must equal one of the aliases PORTUGUES,
    ''' ESPANHOL or INGLES from the literals query, or each Item(Language) lookup throws.
    ''' </summary>
    Public Language As String = "PORTUGUES"
    ''' <summary>
    ''' Only enters the privileges query, as the T005_S_NOME filter.
    ''' </summary>
    Public UserName As String = "Admin"
    
    ''' <summary>
    ''' Order matters: literals are loaded first, then captions, list contents and defaults.
    ''' Controls_Enabled sets the idle layout, and AC is created last.
    ''' </summary>
    Private Sub frmAMC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Must come first, since it sets the NOME primary key that every Rows.Find call below
            ' depends on.
            InitLiteralDatabase()
            InitLabels()

            'Carregar a Porta Serial
            For N = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                ' Lists the port names the system reports. If there are none, ComboBox1 stays
                ' empty and ToolStripButton1 refuses to start.
                ComboBox1.Items.Add(My.Computer.Ports.SerialPortNames(N))
            Next
            If ComboBox1.Items.Count > 0 Then
                ComboBox1.SelectedIndex = 0
            End If

            'Bit Rate
            For N = 0 To 7
                ' Each combo entry comes from a row named like "ComboBox2.0" to "ComboBox2.7", so
                ' the loop bound fixes how many rows must exist. A missing row makes Find return
                ' Nothing, and the whole load stops in the catch.
                ComboBox2.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox2." & N.ToString).Item(Language))
            Next
            If ComboBox2.Items.Count > 0 Then
                ' Index 2 picks the third bit-rate row as the default.
                ComboBox2.SelectedIndex = 2
            End If

            'Data Bits
            For N = 0 To 4
                ComboBox3.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox3." & N.ToString).Item(Language))
            Next
            If ComboBox3.Items.Count > 0 Then
                ComboBox3.SelectedIndex = 4
            End If

            'Parity
            For N = 0 To 2
                ComboBox4.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox4." & N.ToString).Item(Language))
            Next
            If ComboBox4.Items.Count > 0 Then
                ComboBox4.SelectedIndex = 0
            End If

            'Stop Bits
            For N = 0 To 2
                ComboBox5.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox5." & N.ToString).Item(Language))
            Next
            If ComboBox5.Items.Count > 0 Then
                ComboBox5.SelectedIndex = 1
            End If

            'ACM Functions
            For N = 0 To 3
                ' ComboBox6 holds the kinds of script function. Its order must match the
                ' ListBox1.0 to ListBox1.3 templates used by ToolStripButton5 and the cases in
                ' Controls_Enabled.
                ComboBox6.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox6." & N.ToString).Item(Language))
            Next
            If ComboBox6.Items.Count > 0 Then
                ' Setting this index raises ComboBox6_SelectedIndexChanged, which runs
                ' Controls_Enabled(True) before ComboBox7 and ComboBox8 are filled.
                ComboBox6.SelectedIndex = 0
            End If

            For N = 0 To 4
                ' These texts replace @PIN in ToolStripButton5. After spaces are removed,
                ' ParseFunction only recognises DTR, RTS, DCD, CTS and DSR.
                ComboBox7.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox7." & N.ToString).Item(Language))
            Next
            If ComboBox7.Items.Count > 0 Then
                ComboBox7.SelectedIndex = 0
            End If

            For N = 0 To 1
                ' These texts replace @STATE. ParseFunction only recognises LOW and HIGH.
                ComboBox8.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox8." & N.ToString).Item(Language))
            Next
            If ComboBox8.Items.Count > 0 Then
                ComboBox8.SelectedIndex = 0
            End If

            'AMC Functions
            For N = 0 To 14
                ' Fifteen entries, one for each Select Case branch that picks a sequence in
                ' ToolStripButton3.
                ComboBox9.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox9." & N.ToString).Item(Language))
            Next
            If ComboBox9.Items.Count > 0 Then
                ComboBox9.SelectedIndex = 0
            End If

            For N = 0 To 1
                ComboBox10.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox10." & N.ToString).Item(Language))
            Next
            If ComboBox10.Items.Count > 0 Then
                ComboBox10.SelectedIndex = 0
            End If

            'AC - Time Out
            TextBox1.MaxLength = 5
            ' Default timeout. MaxLength 5 pairs with the 1 to 99999 check in TextBox1_Leave.
            TextBox1.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)

            'Bloco 2 a 8
            TextBox2.MaxLength = 2
            ' MaxLength limits typing and is also the zero-padding width used in
            ' TextBox2To8_Leave, so the defaults read as fixed-width hex.
            TextBox2.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox2").Item(Language)
            TextBox3.MaxLength = 2
            TextBox3.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox3").Item(Language)
            TextBox4.MaxLength = 2
            TextBox4.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox4").Item(Language)
            TextBox5.MaxLength = 2
            TextBox5.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox5").Item(Language)
            TextBox6.MaxLength = 2
            TextBox6.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox6").Item(Language)
            TextBox7.MaxLength = 2
            TextBox7.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox7").Item(Language)
            TextBox8.MaxLength = 4
            TextBox8.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox8").Item(Language)

            'Carregar o Button Assistant
            ListBox1.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ListBox1.0").Item(Language).Replace("@TIMEOUT", TextBox1.Text))
            ' The script starts with one line built from template ListBox1.0, with @TIMEOUT filled
            ' from TextBox1's default.
            ListBox1.SelectedIndex = 0

            'Carregar a listagem dos comandos
            For N = 0 To 23
                ' Twenty-four command names. Their order must match the index cases in
                ' ToolStripButton3 and ListBox2_SelectedIndexChanged.
                ListBox2.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ListBox2." & N.ToString).Item(Language))
            Next
            ListBox1.SelectedIndex = 0

            'Ajustar a tela para execução
            Controls_Enabled(True)

            'Iniciar o Aplicativo Antron ACM
            AC = New SolreLix.cssAC(250, 2, 10, SolreLix.cssAC.eProtocol.MODBUS)

        Catch ex As Exception
            ' AC is created as the last step, so an exception anywhere earlier in the load reaches
            ' this message before AC is assigned.
            MsgBox("Class frmAMC: Sub frmAMC_Load" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub


    'CONTROLE DO AC
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Start: checks for a port, reads the serial settings from the combos, opens AC, loads
        ' every script line, then switches the form to its running layout.
        Try
            Dim SerialPort As String
            Dim BitRate As Integer
            Dim DataBits As Integer
            Dim Parity As System.IO.Ports.Parity
            Dim StopBits As System.IO.Ports.StopBits
            Dim Functions As Integer
            Dim [Function] As eFunction
            Dim Pin As ePin
            Dim State As eState
            Dim Timeout As Integer

            'Verificar se existem condições básicas para iniciar
            If ComboBox1.Text = "" Then
                ' With no port name, only ErrorMessage1 is shown and nothing is opened.
                MsgBox(dsMain.Tables("LITERAIS").Rows.Find("ErrorMessage1").Item(Language), MsgBoxStyle.Critical, Me.Text)
            Else

                'Ler a configuação do SolreLix
                SerialPort = ComboBox1.SelectedItem.ToString
                ' CType converts the selected text to Integer, so these combo rows must hold
                ' numeric text. For example, "9600" becomes 9600; non-numeric text raises
                ' InvalidCastException, which goes to the catch.
                BitRate = CType(ComboBox2.SelectedItem, Integer)
                DataBits = CType(ComboBox3.SelectedItem, Integer)
                ' Parity is chosen by position, not by text, so ComboBox4's rows must be ordered
                ' None, Even, Odd.
                Select Case ComboBox4.SelectedIndex
                    Case 0 'None
                        Parity = IO.Ports.Parity.None
                    Case 1 'Even
                        Parity = IO.Ports.Parity.Even
                    Case 2 'Odd
                        Parity = IO.Ports.Parity.Odd
                End Select
                ' Stop bits are chosen by position, so ComboBox5's rows must follow the order of
                ' the three cases.
                Select Case ComboBox5.SelectedIndex
                    Case 0 'None
                        StopBits = IO.Ports.StopBits.None
                    Case 1 'One
                        StopBits = IO.Ports.StopBits.One
                    Case 2 'Two
                        StopBits = IO.Ports.StopBits.Two
                End Select

                'Ligar o AC
                AC.FunctionClear()
                ' FunctionClear is called before Open and before any FunctionAdd of this run.
                AC.Open(SerialPort, BitRate, DataBits, Parity, StopBits)

                'Carregar o Script
                For Functions = 0 To ListBox1.Items.Count - 1
                    ' Lines are parsed and added in the order they appear in ListBox1. A line that
                    ' fails to parse ends the loop through the catch, which closes the port again.
                    ParseFunction(CType(ListBox1.Items.Item(Functions), String), [Function], Pin, State, Timeout)
                    ' ParseFunction sets the four ByRef values. For a function name it does not
                    ' recognise, they keep the previous line's values (or their initial values on
                    ' the first line), and FunctionAdd receives those.
                    AC.FunctionAdd([Function], Pin, State, Timeout)
                Next
                ' Reached only after every line was added, so the form switches to the running
                ' layout only for a fully loaded script.
                Controls_Enabled(False)
            End If

        Catch ex As Exception
            ' Closes the port opened above when parsing or FunctionAdd fails, so the form stays in
            ' its idle layout and start can be pressed again.
            AC.Close()
            MsgBox("Class frmAC: Sub ToolStripButton1_Click" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        Try
            ' Stop: closes the port and restores the idle layout, which enables start and disables
            ' send.
            AC.Close()
            Controls_Enabled(True)
        Catch ex As Exception
            MsgBox("Class frmAC: Sub ToolStripButton2_Click" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub


    'CONTROLE DO AMC
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' Sends the command selected in ListBox2, using parameters parsed from the hex text boxes.
        Try
            'Debug
            StartTimer = Microsoft.VisualBasic.DateAndTime.Timer

            'Carregar a configuração da função
            'Define os valores corretos para importação no controlador
            Dim Block As Byte
            ' StartTimer is reset first, so the log times for this command count from the button
            ' press. The text is hex: "1F" gives 31. Assigning the Int32 to Byte raises
            ' OverflowException above 255, which is caught below.
            Block = Convert.ToInt32(TextBox2.Text, 16)

            Dim Fault As Byte
            Fault = Convert.ToInt32(TextBox3.Text, 16)

            Dim Heartbeat As Byte
            Heartbeat = Convert.ToInt32(TextBox4.Text, 16)

            Dim Samples As Byte
            Samples = Convert.ToInt32(TextBox5.Text, 16)

            Dim Inhibit As Byte
            Inhibit = Convert.ToInt32(TextBox6.Text, 16)

            Dim Sequence As eSequence
            ' Index positions map to sequence values, so ComboBox9's fifteen rows must follow the
            ' same order as these cases.
            Select Case ComboBox9.SelectedIndex
                Case 0
                    Sequence = eSequence.A
                Case 1
                    Sequence = eSequence.A5
                Case 2
                    Sequence = eSequence.R8
                Case 3
                    Sequence = eSequence.R10
                Case 4
                    Sequence = eSequence.M
                Case 5
                    Sequence = eSequence.M5
                Case 6
                    Sequence = eSequence.F1_A
                Case 7
                    Sequence = eSequence.SISTEM_F
                Case 8
                    Sequence = eSequence.A5M
                Case 9
                    Sequence = eSequence.MM
                Case 10
                    Sequence = eSequence.R8S
                Case 11
                    Sequence = eSequence.A5MC
                Case 12
                    Sequence = eSequence.A5MP
                Case 13
                    Sequence = eSequence.R8E
                Case 14
                    Sequence = eSequence.R8I
            End Select

            Dim Oscillator As eOscillator
            ' Index 0 gives Disabled and index 1 gives Enabled, matching the two ComboBox10 rows.
            Select Case ComboBox10.SelectedIndex
                Case 0 'Disable
                    Oscillator = eOscillator.Disabled
                Case 1 'Enable
                    Oscillator = eOscillator.Enabled
            End Select

            Dim Address As Byte
            Address = Convert.ToInt32(TextBox7.Text, 16)

            Dim Bytes As UInt16
            ' TextBox8 is checked against 0x7FF on Leave, so at most four hex digits reach this
            ' UInt16.
            Bytes = Convert.ToInt32(TextBox8.Text, 16)

            'Carregar a lista de comandos
            Select Case ListBox2.SelectedIndex
                ' The method suffix is the list index in hex: item 10 calls CMD_0A and item 23
                ' calls CMD_17. With no item selected (index -1), no case matches and nothing is
                ' sent, although StartTimer has already been reset.
                Case 0
                    AC.CMD_00(Block)
                Case 1
                    AC.CMD_01(Block)
                Case 2
                    AC.CMD_02(Block)
                Case 3
                    AC.CMD_03(Block)
                Case 4
                    AC.CMD_04(Block)
                Case 5
                    AC.CMD_05(Block)
                Case 6
                    AC.CMD_06(Block)
                Case 7
                    AC.CMD_07(Block, Fault)
                Case 8
                    AC.CMD_08(Block)
                Case 9
                    AC.CMD_09(Block)
                Case 10
                    AC.CMD_0A(Block)
                Case 11
                    AC.CMD_0B(Block)
                Case 12
                    AC.CMD_0C(Block)
                Case 13
                    AC.CMD_0D(Block)
                Case 14
                    AC.CMD_0E(Block)
                Case 15
                    AC.CMD_0F(Block)
                Case 16
                    AC.CMD_10(Block, Fault)
                Case 17
                    AC.CMD_11(Block, Oscillator)
                Case 18
                    AC.CMD_12(Block, Address)
                Case 19
                    AC.CMD_13(Block, Bytes)
                Case 20
                    AC.CMD_14(Block, Fault, Samples)
                Case 21
                    AC.CMD_15(Block, Fault, Inhibit)
                Case 22
                    AC.CMD_16(Block, Fault, Heartbeat, Sequence)
                Case 23
                    ' The current local date and time is the parameter here, in place of a
                    ' text-box value.
                    AC.CMD_17(Block, Now)
            End Select
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub ToolStripButton3_Click" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Try
            'Limpar a coleção de comandos
            ListBox3.Items.Clear()
            ' Clears both logs, the AC traffic in ListBox3 and the exception lines in ListBox4.
            ' Controls_Enabled keeps this button enabled in both layouts.
            ListBox4.Items.Clear()
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub ToolStripButton4_Click" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub


    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Try
            'Montar a função
            Dim DBString As String = DirectCast(ComboBox6, ComboBox).SelectedItem

            'Busca no Banco de Dados a *String* da função
            Select Case DirectCast(ComboBox6, ComboBox).SelectedIndex
                ' DBString starts as the selected text and is replaced by template ListBox1.0 to
                ' ListBox1.3 for indices 0 to 3. The position in ComboBox6 therefore decides the
                ' template.
                Case 0
                    DBString = dsMain.Tables("LITERAIS").Rows.Find("ListBox1.0").Item(Language)
                Case 1
                    DBString = dsMain.Tables("LITERAIS").Rows.Find("ListBox1.1").Item(Language)
                Case 2
                    DBString = dsMain.Tables("LITERAIS").Rows.Find("ListBox1.2").Item(Language)
                Case 3
                    DBString = dsMain.Tables("LITERAIS").Rows.Find("ListBox1.3").Item(Language)
            End Select

            'Troca no Banco de Dados a *String* da função
            DBString = DBString.Replace("@PIN", DirectCast(ComboBox7, ComboBox).SelectedItem)
            ' Each placeholder is replaced by the current selection. For example, if a template
            ' reads SET(@PIN,@STATE) and the combos show DTR and HIGH, the line becomes
            ' SET(DTR,HIGH), which ParseFunction splits back apart.
            DBString = DBString.Replace("@STATE", DirectCast(ComboBox8, ComboBox).SelectedItem)
            DBString = DBString.Replace("@TIMEOUT", TextBox1.Text)

            'Adiciona na coleção de funções
            ListBox1.Items.Add(DBString)
            ' Selecting the new last line lets the delete and move buttons act on it straight
            ' away.
            ListBox1.SelectedIndex = ListBox1.Items.Count - 1
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub ToolStripButton5_Click" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Try
            'Excluir da coleção de funções o item selecionado
            Dim LBSI As Integer = ListBox1.SelectedIndex
            ' LBSI is -1 when nothing is selected, and then nothing is removed.
            If LBSI >= 0 Then
                ListBox1.Items.RemoveAt(LBSI)
            End If

            'Arrumar a posição do cursor
            If ListBox1.Items.Count > 0 Then
                ' Keeps the cursor at the same position, or on the new last line. With three lines
                ' and index 2 removed, two remain, 2 is past the end, and index 1 is selected.
                If LBSI <= ListBox1.Items.Count - 1 Then
                    ListBox1.SelectedIndex = LBSI
                Else
                    ListBox1.SelectedIndex = LBSI - 1
                End If
            End If
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub ToolStripButton6_Click" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        Try
            'Mover o item selecionado para cima
            If ListBox1.SelectedIndex > 0 Then
                ' Swaps the selected line with the one above through a temporary copy, then moves
                ' the selection up so it follows the moved line.
                Dim Str As String = ListBox1.Items(ListBox1.SelectedIndex - 1)
                ListBox1.Items(ListBox1.SelectedIndex - 1) = ListBox1.Items(ListBox1.SelectedIndex)
                ListBox1.Items(ListBox1.SelectedIndex) = Str
                ListBox1.SelectedIndex = ListBox1.SelectedIndex - 1
            End If
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub ToolStripButton7_Click" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        Try
            'Mover o item selecionado para baixo
            If ListBox1.SelectedIndex >= 0 And ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then
                ' The guard excludes the last line and the no-selection case (-1). Then the
                ' selected line is swapped with the one below and the selection moves down with
                ' it.
                Dim Str As String = ListBox1.Items(ListBox1.SelectedIndex + 1)
                ListBox1.Items(ListBox1.SelectedIndex + 1) = ListBox1.Items(ListBox1.SelectedIndex)
                ListBox1.Items(ListBox1.SelectedIndex) = Str
                ListBox1.SelectedIndex = ListBox1.SelectedIndex + 1
            End If
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub ToolStripButton8_Click" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub


    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        Try
            ' Re-runs the idle layout, so the pin, state and timeout inputs are reset and enabled
            ' to suit the newly chosen function kind.
            Controls_Enabled(True)
        Catch EX As Exception
            MsgBox("Class frmAMC: Sub ComboBox6_SelectedIndexChanged" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    'TEXTBOX - TIMEOUT DO AC
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Try
            ' Only backspace (code 8) and the digits 0 to 9 get through. Every other key is
            ' swallowed by setting Handled.
            If Asc(e.KeyChar) = 8 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
                e.KeyChar = e.KeyChar.ToString.ToUpper
            Else
                e.Handled = True
            End If
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub TextBox1_KeyPress" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        Try
            Dim Trigger As Boolean = False

            ' IsNumeric is false for empty text, so clearing the box also restores the default.
            If Not IsNumeric(sender.Text) Then
                Trigger = True
            ElseIf sender Is TextBox1 And (CSng(sender.Text) < 1 Or CSng(sender.Text) > 99999) Then
                Trigger = True
            End If

            If sender Is TextBox1 And Trigger = True Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)
            End If

        Catch EX As Exception
            MsgBox("Class frmAMC: Sub TextBox1_Leave" & vbNewLine & EX.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub


    'TEXTBOX - BLOCO DE COMANDOS DO AMC
    Private Sub TextBox2To8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress
        Try
            ' Allows backspace, the digits and the letters A to F in either case. ToUpper turns
            ' typed "a" to "f" into capitals, so the boxes always show uppercase hex.
            If Asc(e.KeyChar) = 8 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or (Asc(e.KeyChar) >= 65 And Asc(e.KeyChar) <= 70) Or (Asc(e.KeyChar) >= 97 And Asc(e.KeyChar) <= 102) Then
                e.KeyChar = e.KeyChar.ToString.ToUpper
            Else
                e.Handled = True
            End If
        Catch EX As Exception
            MsgBox("Class frmAMC: Sub TextBox2To8_KeyPress" & vbNewLine & EX.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    Private Sub TextBox2To8_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Leave, TextBox3.Leave, TextBox4.Leave, TextBox5.Leave, TextBox6.Leave, TextBox7.Leave, TextBox8.Leave
        Try
            Dim Trigger As Boolean = False

            ' Empty text restores the default before any hex parse is tried.
            If sender.Text Is Nothing Then
                Trigger = True
            ElseIf sender.text = "" Then
                Trigger = True
            ElseIf sender Is TextBox2 And (Convert.ToInt32(sender.Text, 16) < 0 Or Convert.ToInt32(sender.Text, 16) > 31) Then
                Trigger = True
            ElseIf sender Is TextBox3 And (Convert.ToInt32(sender.Text, 16) < 0 Or Convert.ToInt32(sender.Text, 16) > 11) Then
                Trigger = True
            ElseIf sender Is TextBox4 And (Convert.ToInt32(sender.Text, 16) < 0 Or Convert.ToInt32(sender.Text, 16) > 7) Then
                Trigger = True
            ElseIf sender Is TextBox5 And (Convert.ToInt32(sender.Text, 16) < 0 Or Convert.ToInt32(sender.Text, 16) > 255) Then
                Trigger = True
            ElseIf sender Is TextBox6 And (Convert.ToInt32(sender.Text, 16) < 0 Or Convert.ToInt32(sender.Text, 16) > 255) Then
                Trigger = True
            ElseIf sender Is TextBox7 And (Convert.ToInt32(sender.Text, 16) < 0 Or Convert.ToInt32(sender.Text, 16) > 63) Then
                Trigger = True
            ElseIf sender Is TextBox8 And (Convert.ToInt32(sender.Text, 16) < 0 Or Convert.ToInt32(sender.Text, 16) > 2047) Then
                Trigger = True
            End If

            ' The default literal is looked up by the name of the text box that raised Leave.
            If sender Is TextBox2 And Trigger = True Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox2").Item(Language)
            ElseIf sender Is TextBox3 And Trigger = True Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox3").Item(Language)
            ElseIf sender Is TextBox4 And Trigger = True Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox4").Item(Language)
            ElseIf sender Is TextBox5 And Trigger = True Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox5").Item(Language)
            ElseIf sender Is TextBox6 And Trigger = True Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox6").Item(Language)
            ElseIf sender Is TextBox7 And Trigger = True Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox7").Item(Language)
            ElseIf sender Is TextBox8 And Trigger = True Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox8").Item(Language)
            End If

            ' Pads on the left with zeros up to MaxLength. For example, "7F" in TextBox8
            ' (MaxLength 4) becomes "007F", and "5" in TextBox2 becomes "05".
            While sender.Text.Length < sender.MaxLength
                sender.Text = "0" + sender.Text
            End While
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub TextBox2To8_Leave" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub


    'LISTBOX 2 - DESCRIÇÃO DOS COMANDOS DO AMC
    Public Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ' Clearing first keeps exactly one description on the status strip.
        StatusStrip1.Items.Clear()
        ' Each case shows the literal StatusStrip1.<index> for the selected command. With no
        ' selection (-1), the strip stays empty.
        Select Case ListBox2.SelectedIndex
            Case 0
                StatusStrip1.Items.Add(GetStatusLabel(0))
            Case 1
                StatusStrip1.Items.Add(GetStatusLabel(1))
            Case 2
                StatusStrip1.Items.Add(GetStatusLabel(2))
            Case 3
                StatusStrip1.Items.Add(GetStatusLabel(3))
            Case 4
                StatusStrip1.Items.Add(GetStatusLabel(4))
            Case 5
                StatusStrip1.Items.Add(GetStatusLabel(5))
            Case 6
                StatusStrip1.Items.Add(GetStatusLabel(6))
            Case 7
                StatusStrip1.Items.Add(GetStatusLabel(7))
            Case 8
                StatusStrip1.Items.Add(GetStatusLabel(8))
            Case 9
                StatusStrip1.Items.Add(GetStatusLabel(9))
            Case 10
                StatusStrip1.Items.Add(GetStatusLabel(10))
            Case 11
                StatusStrip1.Items.Add(GetStatusLabel(11))
            Case 12
                StatusStrip1.Items.Add(GetStatusLabel(12))
            Case 13
                StatusStrip1.Items.Add(GetStatusLabel(13))
            Case 14
                StatusStrip1.Items.Add(GetStatusLabel(14))
            Case 15
                StatusStrip1.Items.Add(GetStatusLabel(15))
            Case 16
                StatusStrip1.Items.Add(GetStatusLabel(16))
            Case 17
                StatusStrip1.Items.Add(GetStatusLabel(17))
            Case 18
                StatusStrip1.Items.Add(GetStatusLabel(18))
            Case 19
                StatusStrip1.Items.Add(GetStatusLabel(19))
            Case 20
                StatusStrip1.Items.Add(GetStatusLabel(20))
            Case 21
                StatusStrip1.Items.Add(GetStatusLabel(21))
            Case 22
                StatusStrip1.Items.Add(GetStatusLabel(22))
            Case 23
                StatusStrip1.Items.Add(GetStatusLabel(23))
        End Select
    End Sub


    'LISTBOX 3 - COMANDOS ENVIADOS E RECEBIDOS DO AMC
    Private Sub ListBox3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox3.KeyUp
        'Controle da Qtxt
        Try
            ' With Ctrl held, KeyCode 65 is the A key and 67 is the C key.
            If e.Control = True Then
                Select Case e.KeyCode
                    'SELECIONAR TODOS
                    Case 65
                        ' Select all: clears the selection, then adds every index, so the whole
                        ' log is selected.
                        sender.SelectedItems.Clear()
                        For N As Integer = 0 To sender.Items.Count - 1
                            sender.SelectedIndices.Add(N)
                        Next

                    'COPIAR
                    Case 67
                        Dim Str As String = Nothing
                        ' Copy: joins the selected lines with newlines, with none before the first
                        ' or after the last.
                        For Each O As String In sender.SelectedItems
                            If Str Is Nothing Then
                                Str = O
                            Else
                                Str = Str & System.Environment.NewLine & O
                            End If
                        Next
                        ' When nothing is selected, Str stays Nothing and the clipboard is left as
                        ' it was.
                        If Not Str Is Nothing Then My.Computer.Clipboard.SetText(Str)
                End Select
            End If
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub ListBox3_KeyUp" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Logs each buffer written by AC. Control.Invoke runs CollectionAdd on the thread that owns
    ''' ListBox3 and waits until the line is added. Bytes 01 0A are logged as " -&gt; TxD - 0x010A".
    ''' If CommTimer is 0.0125 above StartTimer, the time column shows (00012.50000000).
    ''' </summary>
    Private Sub AC_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnWrite
        Try

            'Cria um  delegate que aponta para o  método para adicionar itens na ListBox com Thread Seguro
            Dim Delegate_Add As CollectionAdd_Delegate = New CollectionAdd_Delegate(AddressOf CollectionAdd)

            'Executa o delegate
            ListBox3.Invoke(Delegate_Add, ListBox3.Items, " -> TxD - 0x" & ByteArrayToHexString(Buffer) & " (" & Format(1000 * (CommTimer - StartTimer), "00000.00000000") & ")")
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub AC_OnWrite" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Same path as AC_OnWrite, but for received buffers, marked " &lt;- RxD".
    ''' </summary>
    Private Sub AC_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnRead
        Try


            'Cria uma  delegate que aponta para o  método para adicionar itens na ListBox com Thread Seguro
            Dim Delegate_Add As CollectionAdd_Delegate = New CollectionAdd_Delegate(AddressOf CollectionAdd)

            'Executa o delegate
            ListBox3.Invoke(Delegate_Add, ListBox3.Items, " <- RxD - 0x" & ByteArrayToHexString(Buffer) & " (" & Format(1000 * (CommTimer - StartTimer), "00000.00000000") & ")")

            
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub AC_OnRead" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Logs a plain "Busy..." line with no time, through the same Invoke path.
    ''' </summary>
    Public Sub AC_OnBusy(ByVal Port As String) Handles AC.OnBusy
        Try
            'Cria um  delegate que aponta para o  método para adicionar itens na ListBox com Thread Seguro
            Dim Delegate_Add As CollectionAdd_Delegate = New CollectionAdd_Delegate(AddressOf CollectionAdd)

            'Executa o delegate
            ListBox3.Invoke(Delegate_Add, ListBox3.Items, "Busy...")
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub AC_OnBusy" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Logs a plain "Idle..." line with no time, through the same Invoke path.
    ''' </summary>
    Public Sub AC_OnIdle(ByVal Port As String) Handles AC.OnIdle
        Try
            'Cria um  delegate que aponta para o  método para adicionar itens na ListBox com Thread Seguro
            Dim Delegate_Add As CollectionAdd_Delegate = New CollectionAdd_Delegate(AddressOf CollectionAdd)

            'Executa o delegate
            ListBox3.Invoke(Delegate_Add, ListBox3.Items, "Idle...")
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub AC_OnIdle" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Logs a pin being set, with the Pin and State enum names and the time since StartTimer,
    ''' marked " -&gt; ".
    ''' </summary>
    Private Sub AC_OnSet(ByVal Port As String, ByVal Pin As COM_Interface.ifcCI.ePin, ByVal State As COM_Interface.ifcCI.eState, ByVal CommTimer As Double) Handles AC.OnSet
        Try
            'Cria um  delegate que aponta para o  método para adicionar itens na ListBox com Thread Seguro
            Dim Delegate_Add As CollectionAdd_Delegate = New CollectionAdd_Delegate(AddressOf CollectionAdd)

            'Executa o delegate
            ListBox3.Invoke(Delegate_Add, ListBox3.Items, " -> " & Pin.ToString & " - " & State.ToString & " (" & Format(1000 * (CommTimer - StartTimer), "00000.00000000") & ")")
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub AC_OnSet" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Logs a pin state that was read, in the same format as AC_OnSet but marked " &lt;- ".
    ''' </summary>
    Private Sub AC_OnGet(ByVal Port As String, ByVal Pin As COM_Interface.ifcCI.ePin, ByVal State As COM_Interface.ifcCI.eState, ByVal CommTimer As Double) Handles AC.OnGet
        Try
            'Cria um  delegate que aponta para o  método para adicionar itens na ListBox com Thread Seguro
            Dim Delegate_Add As CollectionAdd_Delegate = New CollectionAdd_Delegate(AddressOf CollectionAdd)

            'Executa o delegate
            ListBox3.Invoke(Delegate_Add, ListBox3.Items, " <- " & Pin.ToString & " - " & State.ToString & " (" & Format(1000 * (CommTimer - StartTimer), "00000.00000000") & ")")
        Catch ex As Exception
            MsgBox("Class frmAMC: Sub AC_OnGet" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the exception message to ListBox4, one list line per line of the message.
    ''' </summary>
    Private Sub AC_OnException(ByVal Port As String, ByVal Exception As System.Exception) Handles AC.OnException
        Try

            Dim ExceptionMessage As String = Exception.Message

            'Cria um  delegate que aponta para o  método para adicionar itens na ListBox com Thread Seguro
            Dim Delegate_Add As CollectionAdd_Delegate = New CollectionAdd_Delegate(AddressOf CollectionAdd)

            ' vbNewLine is two characters, CR and LF. IndexOf is zero-based while Mid is
            ' one-based, so the text before the break is Mid(msg, 1, IndexOf).
            While ExceptionMessage.IndexOf(vbNewLine) >= 0
                ListBox4.Invoke(Delegate_Add, ListBox4.Items, Mid(ExceptionMessage, 1, ExceptionMessage.IndexOf(vbNewLine)))
                ' Skips the two break characters. For "A" CR LF "BC" (length 5), IndexOf is 1, so
                ' Mid starts at 4 for 5-1-2=2 characters, which leaves "BC".
                ExceptionMessage = Mid(ExceptionMessage, ExceptionMessage.IndexOf(vbNewLine) + 3, ExceptionMessage.Length - ExceptionMessage.IndexOf(vbNewLine) - 2)
            End While
            ' The text after the last break, or the whole message if it had none, becomes the
            ' final line.
            ListBox4.Invoke(Delegate_Add, ListBox4.Items, ExceptionMessage)

        Catch ex As Exception
            MsgBox("Class frmAMC: Sub AC_OnException" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try
    End Sub


    'Métodos
    Private Sub ObjectSet(ByVal [Object] As Object, ByVal Value As Object)
        [Object] = Value
    End Sub

    ''' <summary>
    ''' Late-bound Add, so any collection with an Add method works. The event handlers pass it
    ''' ListBox3.Items or ListBox4.Items through Invoke.
    ''' </summary>
    Private Sub CollectionAdd(ByVal Collection As Object, ByVal Value As Object)
        Collection.Add(Value)
    End Sub

    Private Sub LoadSetting(ByVal Collection As ComboBox.ObjectCollection, ByVal Settings As String)
        Dim Str As String

        Do
            If Settings.IndexOf(";") > -1 Then
                Str = Mid(Settings, 1, Settings.IndexOf(";"))
                Collection.Add(Str)
                Settings = Mid(Settings, Settings.IndexOf(";") + 2, Settings.Length - (Settings.IndexOf(";") + 1))
            End If
        Loop Until Settings.IndexOf(";") < 0
    End Sub

    ''' <summary>
    ''' Switches between the idle layout (True) and the running layout (False). Start and the serial
    ''' settings follow the flag, while stop and send follow its opposite.
    ''' </summary>
    Private Sub Controls_Enabled(ByVal Enabled As Boolean)
        ' With the flag False, the title-bar control box is hidden while the port runs.
        ControlBox = Enabled

        'ToolStrip Principal
        ToolStripButton1.Enabled = Enabled
        ToolStripButton2.Enabled = Not Enabled
        ToolStripButton3.Enabled = Not Enabled
        ' The clear-log button stays usable in both layouts.
        ToolStripButton4.Enabled = True

        'Outros Controles
        ComboBox1.Enabled = Enabled
        ComboBox2.Enabled = Enabled
        ComboBox3.Enabled = Enabled
        ComboBox4.Enabled = Enabled
        ComboBox5.Enabled = Enabled

        ComboBox6.Enabled = Enabled
        ' Sets up the inputs for each function kind. Cases 0 and 3 take only a timeout, case 1
        ' takes pin and state but no timeout, and case 2 takes all three. Indices outside 0 to 3
        ' leave these fields unchanged.
        Select Case ComboBox6.SelectedIndex
            Case 0
                ComboBox7.SelectedIndex = -1
                ComboBox8.SelectedIndex = -1
                TextBox1.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)
                ComboBox7.Enabled = False
                ComboBox8.Enabled = False
                TextBox1.Enabled = Enabled
            Case 1
                ComboBox7.SelectedIndex = 0
                ComboBox8.SelectedIndex = 0
                ' Case 1 empties TextBox1, so an @TIMEOUT in its template would be replaced by
                ' empty text.
                TextBox1.Text = ""
                ComboBox7.Enabled = Enabled
                ComboBox8.Enabled = Enabled
                TextBox1.Enabled = False
            Case 2
                ComboBox7.SelectedIndex = 0
                ComboBox8.SelectedIndex = 0
                TextBox1.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)
                ComboBox7.Enabled = Enabled
                ComboBox8.Enabled = Enabled
                TextBox1.Enabled = Enabled
            Case 3
                ComboBox7.SelectedIndex = -1
                ComboBox8.SelectedIndex = -1
                TextBox1.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)
                ComboBox7.Enabled = False
                ComboBox8.Enabled = False
                TextBox1.Enabled = Enabled
        End Select

        ' The script editor toolbar and list are locked while running, so the loaded script cannot
        ' be edited.
        ToolStrip2.Enabled = Enabled
        ListBox1.Enabled = Enabled
        If Enabled = False Then
            ' Clearing the selection while running means no line looks selected for editing.
            ListBox1.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Splits one script line of the form NAME(arg,arg,...) into the values FunctionAdd needs. Data
    ''' is a one-based VB Collection: Data(1) is the name and Data(2) onward are the arguments.
    ''' </summary>
    Private Sub ParseFunction(ByVal Str As String, ByRef Fcn As eFunction, ByRef Pin As ePin, ByRef Stt As eState, ByRef Tou As Integer)
        Dim Data As New Collection

        'Tirar todos os espaços
        Str = Str.Replace(" ", "")

        'Pegar o nome da função
        Data.Add(Mid(Str, 1, Str.IndexOf("(")))

        'Argumentos
        Str = Mid(Str, Str.IndexOf("(") + 2, Str.Length - Str.IndexOf("(") - 2)
        While Str.IndexOf(",") >= 0
            Data.Add(Mid(Str, 1, Str.IndexOf(",")))
            Str = Mid(Str, Str.IndexOf(",") + 2, Str.Length - Str.IndexOf(",") - 1)
        End While
        Data.Add(Str)


        ' The name match is exact after spaces are removed. An unrecognised name, or a pin or
        ' state text outside the lists, leaves the matching ByRef outputs unchanged.
        Select Case Data(1)
            Case "WRITE"
                Fcn = eFunction.Write
                Pin = ePin.None
                Stt = eState.None
                ' The argument text is converted implicitly to Integer. Non-numeric text raises
                ' InvalidCastException, which ends the load in ToolStripButton1's catch.
                Tou = Data(2)
            Case "SET"
                Fcn = eFunction.Set

                Select Case Data(2)
                    Case "DTR"
                        Pin = ePin.DTR
                    Case "RTS"
                        Pin = ePin.RTS
                    Case "DCD"
                        Pin = ePin.DCD
                    Case "CTS"
                        Pin = ePin.CTS
                    Case "DSR"
                        Pin = ePin.DSR
                End Select

                Select Case Data(3)
                    Case "LOW"
                        Stt = eState.Low
                    Case "HIGH"
                        Stt = eState.High
                End Select

                ' SET takes no timeout argument, so zero is passed.
                Tou = 0

            Case "GET"
                Fcn = eFunction.Get

                Select Case Data(2)
                    Case "DTR"
                        Pin = ePin.DTR
                    Case "RTS"
                        Pin = ePin.RTS
                    Case "DCD"
                        Pin = ePin.DCD
                    Case "CTS"
                        Pin = ePin.CTS
                    Case "DSR"
                        Pin = ePin.DSR
                End Select

                Select Case Data(3)
                    Case "LOW"
                        Stt = eState.Low
                    Case "HIGH"
                        Stt = eState.High
                End Select

                ' GET takes a fourth argument, the timeout, after pin and state.
                Tou = Data(4)

            Case "DELAY"
                Fcn = eFunction.Delay
                Pin = ePin.None
                Stt = eState.None
                ' DELAY, like WRITE, takes only a duration and uses no pin or state.
                Tou = Data(2)
        End Select
    End Sub


    ''' <summary>
    ''' Builds uppercase hex with two digits per byte and no separators. An empty array returns
    ''' Nothing, which the log concatenation treats as empty text.
    ''' </summary>
    Private Function ByteArrayToHexString(ByVal ByteArray() As Byte) As String
        Dim HexString As String = Nothing

        For N = 0 To ByteArray.Length - 1
            ' Hex drops leading zeros, so the missing digit is added back. For byte 10, Hex gives
            ' "A", one "0" is prefixed, and the result is "0A".
            HexString = HexString & New String("0", 2 - Hex(ByteArray(N)).Length) + Hex(ByteArray(N))
        Next

        'Retornar a String Convertida
        Return HexString
    End Function

    Private Function HexStringToByteArray(ByVal HexString As String) As Byte()
        Dim ByteArray As Byte() = Nothing

        For N = 0 To (HexString.Length \ 2) - 1
            If ByteArray Is Nothing Then
                ReDim ByteArray(0 To 0)
            Else
                ReDim Preserve ByteArray(0 To ByteArray.Length)
            End If
            ByteArray(ByteArray.Length - 1) = Convert.ToInt32(Mid(HexString, N * 2 + 1, 2), 16)
        Next

        'Retornar o Array Convertido
        Return ByteArray
    End Function

    ''' <summary>
    ''' Fills dsMain from the database: the privilege flags for this form and user, then every
    ''' literal for this form in all three languages. It then keys LITERAIS by NOME.
    ''' </summary>
    Private Sub InitLiteralDatabase()
        'CRIAR ACESSO AO BANCO DE LITERAIS
        cdbiMain = New Database_Interface.cssDI(sttMain.Default.Default_ConnectionString)

        Dim Command As String

        'BUSCAR AS PERMISSÕES DO FORMULÁRIO
        Command = "SELECT T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR, T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR, T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR, T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR, T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR, T001_B_CONFIRMAR AS CONFIRMAR FROM (T003_NIVEIS_DE_ACESSO INNER JOIN (T001_FORMULARIOS INNER JOIN T004_PRIVILEGIOS_DE_ACESSO ON T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) INNER JOIN T005_USUARIOS ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T005_USUARIOS.T003_I_CODIGO WHERE T001_S_NOME = @FORMULARIO AND T005_S_NOME = @USUARIO"
        ' The values are placed inside single quotes with embedded apostrophes doubled. The same
        ' quoting is used for both placeholders.
        Command = Command.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        Command = Command.Replace("@USUARIO", "'" & Replace(UserName, "'", "''") & "'")
        cdbiMain.OpenTable("PRIVILEGIOS", Command, dsMain)

        'BUSCAR OS LITERAIS DO FORMULÁRIO
        Command = "SELECT T002_S_NOME AS NOME, T002_S_PORTUGUES AS PORTUGUES, T002_S_ESPANHOL AS ESPANHOL, T002_S_INGLES AS INGLES FROM T001_FORMULARIOS INNER JOIN T002_LITERAIS ON T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO WHERE T001_S_NOME = @FORMULARIO"
        Command = Command.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        ' NOME is the lookup name, such as "Label1" or "ComboBox2.0". PORTUGUES, ESPANHOL and
        ' INGLES are the column names that Language selects between.
        cdbiMain.OpenTable("LITERAIS", Command, dsMain)

        'CRIAR CHAVE PRIMÁRIA NA TABELA "LITERAIS" PARA FACILITAR A BUSCA DO LITERAL CONFORME O SEU CÓDIGO
        Dim KEYS(0 To 0) As Data.DataColumn
        KEYS(0) = dsMain.Tables("LITERAIS").Columns("NOME")
        ' DataRowCollection.Find only works on a table with a primary key, so every later Find
        ' call relies on this single-column NOME key.
        dsMain.Tables("LITERAIS").PrimaryKey = KEYS
    End Sub

    ''' <summary>
    ''' Copies the caption text for the window, toolbar buttons, tab pages and labels from LITERAIS,
    ''' one row per control name.
    ''' </summary>
    Private Sub InitLabels()
        Dim rows As Data.DataRowCollection = dsMain.Tables("LITERAIS").Rows

        [Text] = rows.Find("DialogsTitle").Item(Language)
        ToolStripButton1.Text = rows.Find("ToolStripButton1").Item(Language)
        ToolStripButton2.Text = rows.Find("ToolStripButton2").Item(Language)
        ToolStripButton3.Text = rows.Find("ToolStripButton3").Item(Language)
        ToolStripButton4.Text = rows.Find("ToolStripButton4").Item(Language)

        ToolStripButton5.Text = rows.Find("ToolStripButton5").Item(Language)
        ToolStripButton6.Text = rows.Find("ToolStripButton6").Item(Language)
        ToolStripButton7.Text = rows.Find("ToolStripButton7").Item(Language)
        ToolStripButton8.Text = rows.Find("ToolStripButton8").Item(Language)

        TabPage1.Text = rows.Find("TabPage1").Item(Language)
        TabPage2.Text = rows.Find("TabPage2").Item(Language)
        TabPage3.Text = rows.Find("TabPage3").Item(Language)
        TabPage4.Text = rows.Find("TabPage4").Item(Language)
        TabPage5.Text = rows.Find("TabPage5").Item(Language)

        Label1.Text = rows.Find("Label1").Item(Language)
        Label2.Text = rows.Find("Label2").Item(Language)
        Label3.Text = rows.Find("Label3").Item(Language)
        Label4.Text = rows.Find("Label4").Item(Language)
        Label5.Text = rows.Find("Label5").Item(Language)

        Label6.Text = rows.Find("Label6").Item(Language)
        Label7.Text = rows.Find("Label7").Item(Language)
        Label8.Text = rows.Find("Label8").Item(Language)
        Label9.Text = rows.Find("Label9").Item(Language)

        Label10.Text = rows.Find("Label10").Item(Language)
        Label11.Text = rows.Find("Label11").Item(Language)
        Label12.Text = rows.Find("Label12").Item(Language)
        Label13.Text = rows.Find("Label13").Item(Language)
        Label14.Text = rows.Find("Label14").Item(Language)
        Label15.Text = rows.Find("Label15").Item(Language)
        Label16.Text = rows.Find("Label16").Item(Language)
        Label17.Text = rows.Find("Label17").Item(Language)
        Label18.Text = rows.Find("Label18").Item(Language)

        rows = Nothing
    End Sub

    ''' <summary>
    ''' Returns the literal StatusStrip1.&lt;Index&gt; in the current language. A missing row makes
    ''' Find return Nothing, and the Item call then throws.
    ''' </summary>
    Private Function GetStatusLabel(ByVal Index As Integer) As String
        Dim Str As String
        Dim rows As Data.DataRowCollection = dsMain.Tables("LITERAIS").Rows

        Str = rows.Find("StatusStrip1." & Index.ToString).Item(Language)

        rows = Nothing
        Return Str
    End Function
End Class
