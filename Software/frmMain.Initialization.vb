' Loads the data and texts the main form needs and wraps the announcer commands. Each Init method
' runs a query through cdbiMain.OpenTable into dsMain, and most first remove any table of the same
' name, so calling one again starts from a fresh table. Each key column is set so that DataTable
' lookups by value work. The order of calls matters: InitLiteralDatabase and InitConfigDatabase
' must run before InitLabels, because it reads LITERAIS and T011_CONFIGURACOES. InitEventDatabase
' must run before InitEventDataGridView, which binds to the bsMain it creates, and the grid must
' be built before InitLabels sets its column headers by name. The command subs send one ACM
' command to an announcer and report any failure in a message box instead of raising it.
Imports System.IO.Ports
Imports FenvaRio

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "MÉTODOS PRIVADOS"

    ''' <summary>
    ''' Sends ActivateInputTest to the announcer whose address is passed. An exception from
    ''' SendCommand is shown in a critical message box titled with the form's caption. The inner
    ''' empty Catch also swallows a failure of MsgBox itself, so no exception ever reaches the
    ''' caller.
    ''' </summary>
    Private Sub ActivateInputTest(ByVal Announcer As Byte)

        Try
            ACM.SendCommand(Announcer, cssACM.eCommand.ActivateInputTest)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ActivateInputTest" & vbNewLine & _
                       ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as ActivateInputTest with the DeactivateTests command. The sub name in the
    ''' message tells the user which command failed.
    ''' </summary>
    Private Sub DeactivateTests(ByVal Announcer As Byte)

        Try
            ACM.SendCommand(Announcer, cssACM.eCommand.DeactivateTests)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub DeactivateTests" & vbNewLine & _
                       ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Sends AcknowledgeAlarm to one announcer, with the same swallow-and-report handling as the
    ''' other command subs.
    ''' </summary>
    Private Sub AcknowledgeAlarm(ByVal Announcer As Byte)

        Try
            ACM.SendCommand(Announcer, cssACM.eCommand.AcknowledgeAlarm)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub AcknowledgeAlarm" & vbNewLine & _
                       ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Sends RearmAlarm to one announcer. Errors are shown, not raised.
    ''' </summary>
    Private Sub RearmAlarm(ByVal Announcer As Byte)

        Try
            ACM.SendCommand(Announcer, cssACM.eCommand.RearmAlarm)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub RearmAlarm" & vbNewLine & _
                       ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try

    End Sub

    ''' <summary>
    ''' Sends AcknowledgeBuzzer to one announcer. Errors are shown, not raised.
    ''' </summary>
    Private Sub AcknowledgeBuzzer(ByVal Announcer As Byte)

        Try
            ACM.SendCommand(Announcer, cssACM.eCommand.AcknowledgeBuzzer)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub AcknowledgeBuzzer" & vbNewLine & _
                       ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try

    End Sub

#End Region

#Region "INICIALIZAÇÃO DO DATABASE"

    ''' <summary>
    ''' Builds two lookup tables: PRIVILEGIOS, with the permissions of the current user per form,
    ''' and LITERAIS, with the translated texts of the current form. Both are keyed by NOME so that
    ''' Rows.Find(name) works, which InitLabels relies on.
    ''' </summary>
    Private Sub InitLiteralDatabase()

        Dim Command As String

        ' T004 links forms to access levels, and T005 ties the user to one access level. Each
        ' permission is the AND of the form's own flag and the level's privilege. For example, a
        ' form with T001_B_INCLUIR true whose level has T004_B_INCLUIR false yields INCLUIR false.
        Command = "SELECT T001_S_NOME AS NOME, " & _
                         "T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR, " & _
                         "T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR, " & _
                         "T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR, " & _
                         "T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR, " & _
                         "T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR " & _
                  "FROM (T003_NIVEIS_DE_ACESSO " & _
                  "INNER JOIN (T001_FORMULARIOS " & _
                  "INNER JOIN T004_PRIVILEGIOS_DE_ACESSO ON T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) " & _
                  "ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) " & _
                  "INNER JOIN T005_USUARIOS ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T005_USUARIOS.T003_I_CODIGO " & _
                  "WHERE T005_S_NOME = @USUARIO"

        ' The user name is inlined as a SQL string literal, with each single quote doubled so the
        ' name stays inside the literal; for example, ab'c becomes 'ab''c'.
        Command = Command.Replace("@USUARIO", "'" & Replace(UserName, "'", "''") & "'")

        cdbiMain.OpenTable("PRIVILEGIOS", Command, dsMain)

        Dim PK(0) As DataColumn

        ' NOME is the key. Setting a primary key requires unique values, so two rows with the same
        ' form name would make the assignment throw.
        PK(0) = dsMain.Tables("PRIVILEGIOS").Columns("NOME")

        dsMain.Tables("PRIVILEGIOS").PrimaryKey = PK

        ' One row per literal name of the form, with one column per language. InitLabels picks the
        ' column through Language.
        Command = "SELECT T002_S_NOME AS NOME, " &
                         "T002_S_PORTUGUES AS PORTUGUES, " & _
                         "T002_S_ESPANHOL AS ESPANHOL, " & _
                         "T002_S_INGLES AS INGLES " & _
                  "FROM T001_FORMULARIOS " & _
                  "INNER JOIN T002_LITERAIS ON T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO " & _
                  "WHERE T001_S_NOME = @FORMULARIO"

        Command = Command.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")

        cdbiMain.OpenTable("LITERAIS", Command, dsMain)

        ' Gives the LITERAIS key a new one-element array instead of reusing the array already
        ' assigned to PRIVILEGIOS.
        ReDim PK(0)

        PK(0) = dsMain.Tables("LITERAIS").Columns("NOME")

        dsMain.Tables("LITERAIS").PrimaryKey = PK

    End Sub

    ''' <summary>
    ''' Reloads the configuration table. Only its first row is used, here and in InitLabels.
    ''' </summary>
    Private Sub InitConfigDatabase()

        Dim Command As String

        Command = "SELECT * FROM T011_CONFIGURACOES"

        If (dsMain.Tables.Contains("T011_CONFIGURACOES")) Then
            dsMain.Tables.Remove("T011_CONFIGURACOES")
        End If

        cdbiMain.OpenTable("T011_CONFIGURACOES", Command, dsMain)

        ' Rows(0) requires the table to hold at least one row; an empty T011_CONFIGURACOES throws
        ' here.
        T011_S_AUTO_SWITCH = dsMain.Tables("T011_CONFIGURACOES").Rows(0)("T011_S_AUTO_SWITCH")

    End Sub

    ''' <summary>
    ''' Reads the serial settings from the first row of T006_INTERFACES and translates each stored
    ''' code into a port value. A code that matches no Case leaves that property at whatever it held
    ''' before.
    ''' </summary>
    Private Sub InitInterfaceDatabase()

        Dim Command As String
        Dim dr As DataRow

        Command = "SELECT * FROM T006_INTERFACES"

        If (dsMain.Tables.Contains("T006_INTERFACES")) Then
            dsMain.Tables.Remove("T006_INTERFACES")
        End If

        cdbiMain.OpenTable("T006_INTERFACES", Command, dsMain)

        dr = dsMain.Tables("T006_INTERFACES").Rows(0)

        Me.PortName = dr("T006_S_PORT")

        ' The code indexes the list of rates in order; for example, a stored 2 gives 9600 and a
        ' stored 7 gives 115200.
        Select Case dr("T006_I_BAUD_RATE")
            Case 0 : Me.BaudRate = 2400
            Case 1 : Me.BaudRate = 4800
            Case 2 : Me.BaudRate = 9600
            Case 3 : Me.BaudRate = 14400
            Case 4 : Me.BaudRate = 19200
            Case 5 : Me.BaudRate = 38400
            Case 6 : Me.BaudRate = 57600
            Case 7 : Me.BaudRate = 115200
        End Select

        ' Code n gives n + 4 data bits; for example, 4 gives 8 and 0 gives 4.
        Select Case dr("T006_I_DATA_BITS")
            Case 0 : Me.DataBits = 4
            Case 1 : Me.DataBits = 5
            Case 2 : Me.DataBits = 6
            Case 3 : Me.DataBits = 7
            Case 4 : Me.DataBits = 8
        End Select

        ' The codes 0 to 4 follow the order of the System.IO.Ports.Parity members, which are the
        ' same numbers.
        Select Case dr("T006_I_PARITY")
            Case 0 : Me.Parity = Parity.None
            Case 1 : Me.Parity = Parity.Odd
            Case 2 : Me.Parity = Parity.Even
            Case 3 : Me.Parity = Parity.Mark
            Case 4 : Me.Parity = Parity.Space
        End Select

        ' The codes 0 to 3 likewise equal the numeric values of the StopBits members None, One,
        ' Two and OnePointFive.
        Select Case dr("T006_I_STOP_BITS")
            Case 0 : Me.StopBits = StopBits.None
            Case 1 : Me.StopBits = StopBits.One
            Case 2 : Me.StopBits = StopBits.Two
            Case 3 : Me.StopBits = StopBits.OnePointFive
        End Select

    End Sub

    ''' <summary>
    ''' Loads only the announcers flagged for supervision, in ascending code order. No primary key
    ''' is set on this table.
    ''' </summary>
    Private Sub InitAnnouncerDatabase()

        Dim Command As String


        Command = "SELECT * FROM T007_ANUNCIADORES " & _
                  "WHERE T007_B_SUPERVISIONAR = TRUE " & _
                  "ORDER BY T007_I_CODIGO ASC"

        If (dsMain.Tables.Contains("T007_ANUNCIADORES")) Then
            dsMain.Tables.Remove("T007_ANUNCIADORES")
        End If

        cdbiMain.OpenTable("T007_ANUNCIADORES", Command, dsMain)

    End Sub

    ''' <summary>
    ''' Loads every alarm with its criticality columns added to the row. The inner joins drop alarms
    ''' that have no matching announcer or criticality row.
    ''' </summary>
    Private Sub InitAlarmDatabase()

        Dim Command As String
        Dim PK(0 To 1) As DataColumn

        ' The announcer join matches both the announcer code and the interface code (T006). An
        ' alarm whose announcer exists under another interface is therefore excluded.
        Command = "SELECT T008_ALARMES.*, T009_CRITICIDADE.* " & _
                  "FROM T009_CRITICIDADE " & _
                  "INNER JOIN (T007_ANUNCIADORES " & _
                             "INNER JOIN T008_ALARMES ON (T007_ANUNCIADORES.T007_I_CODIGO = T008_ALARMES.T007_I_CODIGO) AND (T007_ANUNCIADORES.T006_I_CODIGO = T008_ALARMES.T006_I_CODIGO)) ON T009_CRITICIDADE.T009_I_CODIGO = T008_ALARMES.T009_I_CODIGO " & _
                  "ORDER BY T008_ALARMES.T007_I_CODIGO ASC, T008_ALARMES.T008_I_CODIGO ASC"

        If (dsMain.Tables.Contains("T008_ALARMES")) Then
            dsMain.Tables.Remove("T008_ALARMES")
        End If

        cdbiMain.OpenTable("T008_ALARMES", Command, dsMain)

        ' The key is the pair (announcer code, alarm code), so a lookup must pass both values in
        ' that order.
        PK(0) = dsMain.Tables("T008_ALARMES").Columns("T007_I_CODIGO")
        PK(1) = dsMain.Tables("T008_ALARMES").Columns("T008_I_CODIGO")

        dsMain.Tables("T008_ALARMES").PrimaryKey = PK

    End Sub

    ''' <summary>
    ''' Loads the event history, wraps it in a new BindingSource for the grid, keys it, and records
    ''' the highest event code in EventKey.
    ''' </summary>
    Private Sub InitEventDatabase()

        Dim Command As String
        Dim PK(0 To 4) As DataColumn

        Command = "SELECT * FROM T010_HISTORICO " & _
                  "ORDER BY T010_I_CODIGO"

        If (dsMain.Tables.Contains("T010_HISTORICO")) Then
            dsMain.Tables.Remove("T010_HISTORICO")
        End If

        cdbiMain.OpenTable("T010_HISTORICO", Command, dsMain)

        ' bsMain is recreated on every call so that it points at the table just loaded.
        ' InitEventDataGridView binds the grid to this instance.
        bsMain = New BindingSource
        bsMain.DataSource = dsMain
        bsMain.DataMember = "T010_HISTORICO"

        ' Five columns together identify a history row: announcer, alarm, alarm time,
        ' normalization time and sequence. Any two rows equal in all five would make the key
        ' assignment throw.
        PK(0) = dsMain.Tables("T010_HISTORICO").Columns("T007_I_CODIGO")
        PK(1) = dsMain.Tables("T010_HISTORICO").Columns("T008_I_CODIGO")
        PK(2) = dsMain.Tables("T010_HISTORICO").Columns("T010_D_DATA_ALARME")
        PK(3) = dsMain.Tables("T010_HISTORICO").Columns("T010_D_DATA_NORMALIZACAO")
        PK(4) = dsMain.Tables("T010_HISTORICO").Columns("T010_I_SEQUENCIA")

        dsMain.Tables("T010_HISTORICO").PrimaryKey = PK

        ' MAX returns one row even when the history is empty; in that case its single value is
        ' DBNull.
        Command = "SELECT MAX(T010_I_CODIGO) FROM T010_HISTORICO"

        ' The result table is named by the literal text MAX(T010_I_CODIGO) and is removed first,
        ' like the other tables.
        If (dsMain.Tables.Contains("MAX(T010_I_CODIGO)")) Then
            dsMain.Tables.Remove("MAX(T010_I_CODIGO)")
        End If

        cdbiMain.OpenTable("MAX(T010_I_CODIGO)", Command, dsMain)

        ' An empty history gives EventKey 0. Otherwise EventKey is the highest stored code; for
        ' example, codes 1 to 57 give 57.
        If (dsMain.Tables("MAX(T010_I_CODIGO)").Rows(0)(0).Equals(DBNull.Value) = True) Then
            Me.EventKey = 0
        Else
            Me.EventKey = dsMain.Tables("MAX(T010_I_CODIGO)").Rows(0)(0)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the event grid from scratch. With auto generation off, only the eight history
    ''' fields added here appear. Each column is created by cceMain.AddDataGridViewBinding with the
    ''' given width and is then reached by the field name, which InitLabels also uses for the
    ''' headers.
    ''' </summary>
    Private Sub InitEventDataGridView()

        dgvMain.Columns.Clear()
        dgvMain.AutoGenerateColumns = False

        Call cceMain.AddDataGridViewBinding(dgvMain, "T010_I_CODIGO", 100)
        dgvMain.Columns("T010_I_CODIGO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Call cceMain.AddDataGridViewBinding(dgvMain, "T007_I_CODIGO", 100)
        dgvMain.Columns("T007_I_CODIGO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Call cceMain.AddDataGridViewBinding(dgvMain, "T008_I_CODIGO", 100)
        dgvMain.Columns("T008_I_CODIGO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' The alarm column is wider (150) because it shows the full date and time; the other time
        ' columns show the time of day only.
        Call cceMain.AddDataGridViewBinding(dgvMain, "T010_D_DATA_ALARME", 150)
        dgvMain.Columns("T010_D_DATA_ALARME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvMain.Columns("T010_D_DATA_ALARME").DefaultCellStyle.Format = "dd/MM/yyyy HH:mm:ss"

        Call cceMain.AddDataGridViewBinding(dgvMain, "T010_D_DATA_NORMALIZACAO", 100)
        dgvMain.Columns("T010_D_DATA_NORMALIZACAO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvMain.Columns("T010_D_DATA_NORMALIZACAO").DefaultCellStyle.Format = "HH:mm:ss"

        Call cceMain.AddDataGridViewBinding(dgvMain, "T010_D_DATA_CONHECIMENTO", 100)
        dgvMain.Columns("T010_D_DATA_CONHECIMENTO").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvMain.Columns("T010_D_DATA_CONHECIMENTO").DefaultCellStyle.Format = "HH:mm:ss"

        Call cceMain.AddDataGridViewBinding(dgvMain, "T010_D_DATA_REARME", 100)
        dgvMain.Columns("T010_D_DATA_REARME").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        dgvMain.Columns("T010_D_DATA_REARME").DefaultCellStyle.Format = "HH:mm:ss"

        Call cceMain.AddDataGridViewBinding(dgvMain, "T010_I_SEQUENCIA", 100)
        dgvMain.Columns("T010_I_SEQUENCIA").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' Bound once its columns stand: Mono fills no cells of columns added to a grid already
        ' bound, which a second Run meets.
        dgvMain.DataSource = bsMain

        ' Newest alarms come first. Mono's bound grid leaves the list unsorted, so the binding
        ' source sorts it as well.
        dgvMain.Sort(dgvMain.Columns("T010_D_DATA_ALARME"), System.ComponentModel.ListSortDirection.Descending)
        bsMain.Sort = "T010_D_DATA_ALARME DESC"

    End Sub

#End Region

#Region "INICIALIZAÇÃO DOS LABELS"

    ''' <summary>
    ''' Fills every visible text in the current language. Each Find looks up a LITERAIS row by NOME,
    ''' and the column selected by Language supplies the text. A name missing from LITERAIS makes
    ''' Find return Nothing, and the indexing then throws.
    ''' </summary>
    Private Sub InitLabels()

        With dsMain.Tables("LITERAIS").Rows

            Dim i, j As Int32

            Me.Text = .Find("DialogsTitle")(Language)

            Me.ToolStripMenuItem1.Text = .Find("ToolStripMenuItem1")(Language)
            Me.ToolStripMenuItem1_1.Text = .Find("ToolStripMenuItem1_1")(Language)
            Me.ToolStripMenuItem2.Text = .Find("ToolStripMenuItem2")(Language)
            Me.ToolStripMenuItem2_1.Text = .Find("ToolStripMenuItem2_1")(Language)
            Me.ToolStripMenuItem3.Text = .Find("ToolStripMenuItem3")(Language)
            Me.ToolStripMenuItem3_1.Text = .Find("ToolStripMenuItem3_1")(Language)
            Me.ToolStripMenuItem3_2.Text = .Find("ToolStripMenuItem3_2")(Language)
            Me.ToolStripMenuItem4.Text = .Find("ToolStripMenuItem4")(Language)
            Me.ToolStripMenuItem4_1.Text = .Find("ToolStripMenuItem4_1")(Language)
            Me.ToolStripMenuItem4_2.Text = .Find("ToolStripMenuItem4_2")(Language)
            Me.ToolStripMenuItem4_3.Text = .Find("ToolStripMenuItem4_3")(Language)
            Me.ToolStripMenuItem4_4.Text = .Find("ToolStripMenuItem4_4")(Language)
            Me.ToolStripMenuItem5.Text = .Find("ToolStripMenuItem5")(Language)
            Me.ToolStripMenuItem5_1.Text = .Find("ToolStripMenuItem5_1")(Language)
            Me.ToolStripMenuItem5_2.Text = .Find("ToolStripMenuItem5_2")(Language)
            Me.ToolStripMenuItem5_3.Text = .Find("ToolStripMenuItem5_3")(Language)
            Me.ToolStripMenuItem5_4.Text = .Find("ToolStripMenuItem5_4")(Language)
            Me.ToolStripMenuItem6.Text = .Find("ToolStripMenuItem6")(Language)
            Me.ToolStripMenuItem6_1.Text = .Find("ToolStripMenuItem6_1")(Language)
            Me.ToolStripMenuItem6_1_1.Text = .Find("ToolStripMenuItem6_1_1")(Language)
            Me.ToolStripMenuItem6_1_2.Text = .Find("ToolStripMenuItem6_1_2")(Language)
            Me.ToolStripMenuItem6_2.Text = .Find("ToolStripMenuItem6_2")(Language)
            Me.ToolStripMenuItem6_2_1.Text = .Find("ToolStripMenuItem6_2_1")(Language)
            Me.ToolStripMenuItem7.Text = .Find("ToolStripMenuItem7")(Language)

            Me.TabPage1.Text = .Find("TabPage1")(Language)
            Me.TabPage2.Text = .Find("TabPage2")(Language)
            Me.TabPage3.Text = .Find("TabPage3")(Language)
            Me.TabPage4.Text = .Find("TabPage4")(Language)

            Me.Label1.Text = .Find("Label1")(Language)
            Me.Label2.Text = .Find("Label2")(Language)
            Me.Label3.Text = .Find("Label3")(Language)
            Me.Label4.Text = .Find("Label4")(Language)
            Me.Label5.Text = .Find("Label5")(Language)
            Me.Label6.Text = .Find("Label6")(Language)

            ' Grid headers are stored under the grid name, a dot and the field name, so they
            ' cannot clash with control names.
            dgvMain.Columns("T010_I_CODIGO").HeaderText = .Find("dgvMain.T010_I_CODIGO")(Language)
            dgvMain.Columns("T007_I_CODIGO").HeaderText = .Find("dgvMain.T007_I_CODIGO")(Language)
            dgvMain.Columns("T008_I_CODIGO").HeaderText = .Find("dgvMain.T008_I_CODIGO")(Language)
            dgvMain.Columns("T010_D_DATA_ALARME").HeaderText = .Find("dgvMain.T010_D_DATA_ALARME")(Language)
            dgvMain.Columns("T010_D_DATA_NORMALIZACAO").HeaderText = .Find("dgvMain.T010_D_DATA_NORMALIZACAO")(Language)
            dgvMain.Columns("T010_D_DATA_CONHECIMENTO").HeaderText = .Find("dgvMain.T010_D_DATA_CONHECIMENTO")(Language)
            dgvMain.Columns("T010_D_DATA_REARME").HeaderText = .Find("dgvMain.T010_D_DATA_REARME")(Language)
            dgvMain.Columns("T010_I_SEQUENCIA").HeaderText = .Find("dgvMain.T010_I_SEQUENCIA")(Language)

            ComboBox1.Items.Clear()

            ' One template literal yields all 32 entries: @NUMERO is replaced by the two-digit
            ' number, so i = 7 inserts 07.
            For i = 1 To 32

                ComboBox1.Items.Add(.Find("ComboBox1")(Language).Replace("@NUMERO", Format(i, "00")))

            Next

            ' Selects the first entry. Without it, the box would have no selection after Clear.
            ComboBox1.SelectedIndex = 0

            ComboBox2.Items.Clear()

            ' Same template scheme with 96 numbered entries.
            For j = 1 To 96

                ComboBox2.Items.Add(.Find("ComboBox2")(Language).Replace("@NUMERO", Format(j, "00")))

            Next

            ComboBox2.SelectedIndex = 0

            ' Hands the Supervisory control its tooltip and drop-down texts, so its menus show the
            ' same language as the form.
            Supervisory.BuzzerToolTipLiteral = .Find("BuzzerToolTipLiteral")(Language)
            Supervisory.AnnouncerToolTipLiteral = .Find("AnnouncerToolTipLiteral")(Language)
            Supervisory.AlarmToolTipLiteral = .Find("AlarmToolTipLiteral")(Language)
            Supervisory.LedToolTipLiteral = .Find("LedToolTipLiteral")(Language)
            Supervisory.InputToolTipLiteral = .Find("InputToolTipLiteral")(Language)
            Supervisory.OutputToolTipLiteral = .Find("OutputToolTipLiteral")(Language)
            Supervisory.ActivateLedTestDropDownLiteral = .Find("ActivateLedTestDropDownLiteral")(Language)
            Supervisory.ActivateInputTestDropDownLiteral = .Find("ActivateInputTestDropDownLiteral")(Language)
            Supervisory.DeactivateTestsDropDownLiteral = .Find("DeactivateTestsDropDownLiteral")(Language)
            Supervisory.AcknowledgeAlarmDropDownLiteral = .Find("AcknowledgeAlarmDropDownLiteral")(Language)
            Supervisory.RearmAlarmDropDownLiteral = .Find("RearmAlarmDropDownLiteral")(Language)
            Supervisory.AcknowledgeBuzzerDropDownLiteral = .Find("AcknowledgeBuzzerDropDownLiteral")(Language)

        End With

        ' The company name comes from the first configuration row, which is why InitConfigDatabase
        ' has to run first.
        ToolStripStatusLabel1.Text = dsMain.Tables("T011_CONFIGURACOES").Rows(0)("T011_S_COMPANY")

    End Sub

#End Region

End Class
