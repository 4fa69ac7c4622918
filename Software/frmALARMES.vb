Option Explicit On

Imports Control_Engine
Imports Enabling_Engine
Imports Database_Interface
Imports Mask_Engine
Imports Timer = System.Windows.Forms.Timer

''' <summary>
''' This screen edits the alarms of each supervised annunciator. Captions come from the language
''' table, and toolbar actions follow the user's access rights.
''' </summary>
Public Class frmALARMES

#Region "Variáveis"

    'Nome do formulário para pesquisa dos literais
    Public FormName As [String] = "frmALARMES"

    'Variável que identifica o idioma separado para o Language
    Public Language As [String] = "PORTUGUES"

    'Variável que identifica o nome do usuário
    Public UserName As [String] = "Admin"

#End Region

#Region "Implemenação dos Métodos abstratos e virtuais da Classe frmMasterDetail"

    ''' <summary>
    ''' Both the privileges and the literals must be loaded before the other init events, since
    ''' those events read them.
    ''' </summary>
    Private Sub InitLiteralDatabaseEvent() Handles Me.InitLiteralDatabase
        'Conecta ao banco de dados e recuperar parcialmente os literais
        cdbiMasterDetail = New cssDI(sttMain.Default.Default_ConnectionString)
        Dim strSQL As String
        ' Each action is allowed only when both the form flag and the access level flag are set.
        ' CONFIRMAR depends on the form flag alone.
        strSQL = _
             "SELECT T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR, " & _
             "T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR, " & _
             "T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR, " & _
             "T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR, " & _
             "T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR, " & _
             "T001_B_CONFIRMAR AS CONFIRMAR " & _
             "FROM (T003_NIVEIS_DE_ACESSO INNER JOIN (T001_FORMULARIOS " & _
             "INNER JOIN T004_PRIVILEGIOS_DE_ACESSO ON " & _
             "T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) " & _
             "ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) " & _
             "INNER JOIN T005_USUARIOS ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = " & _
             "T005_USUARIOS.T003_I_CODIGO WHERE T001_S_NOME = @FORMULARIO AND " & _
             "T005_S_NOME = @USUARIO"

        'Substitui o nome do formulário e o usuário
        strSQL = strSQL.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        ' Single quotes in the names are doubled because the values are written into the SQL text.
        strSQL = strSQL.Replace("@USUARIO", "'" & Replace(UserName, "'", "''") & "'")

        'Abre a tabela dos privilégios
        cdbiMasterDetail.OpenTable("PRIVILEGIOS", strSQL, dsMasterDetail)

        'Monta o comando de consulta
        strSQL = _
             "SELECT T002_S_NOME AS NOME, " & _
             "T002_S_PORTUGUES AS PORTUGUES, " & _
             "T002_S_ESPANHOL AS ESPANHOL, " & _
             "T002_S_INGLES AS INGLES " & _
             "FROM T001_FORMULARIOS INNER JOIN T002_LITERAIS ON " & _
             "T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO " & _
             "WHERE T001_S_NOME = @FORMULARIO"

        'Substitui o nome do formulário
        strSQL = strSQL.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")

        'Abre a tabela dos literais
        cdbiMasterDetail.OpenTable("LITERAIS", strSQL, dsMasterDetail)

        'Cria um DataColumn para a chave primária
        Dim MyColumns(0) As DataColumn

        'Cria a Coluna que será a chave primária
        MyColumns(0) = dsMasterDetail.Tables("LITERAIS").Columns("NOME")
        ' The key on NOME is what makes Rows.Find work on literal names in the methods below.
        dsMasterDetail.Tables("LITERAIS").PrimaryKey = MyColumns

    End Sub

    ''' <summary>
    ''' The row named DialogsTitle must exist in the literals table.
    ''' </summary>
    Private Sub InitDialogsTitleEvent(ByRef DialogsTitle As String) Handles Me.InitDialogsTitle

        'Apresenta na barra do formulário o título da Mensagem lido de uma tabela de literais.
        DialogsTitle = dsMasterDetail.Tables("LITERAIS").Rows.Find("DialogsTitle").Item(Language)

    End Sub

    Private Sub InitDataToolStripEvent(ByRef AllowNew As String, ByRef AllowEdit As String, ByRef AllowDelete As String, ByRef AllowScroll As String, ByRef AllowConfirm As String) Handles Me.InitDataToolStrip

        'Privilégios dos botões do ToolStrip
        AllowNew = CType(dsMasterDetail.Tables("PRIVILEGIOS").Rows(0).Item("INCLUIR"), Boolean)
        ' Only the first privilege row is read. If the user has no row for this form, Rows(0)
        ' throws.
        AllowEdit = CType(dsMasterDetail.Tables("PRIVILEGIOS").Rows(0).Item("ALTERAR"), Boolean)
        AllowDelete = CType(dsMasterDetail.Tables("PRIVILEGIOS").Rows(0).Item("EXCLUIR"), Boolean)
        ' Scrolling is always allowed, whatever the user's rights.
        AllowScroll = True
        AllowConfirm = CType(dsMasterDetail.Tables("PRIVILEGIOS").Rows(0).Item("CONFIRMAR"), Boolean)

    End Sub

    Private Sub InitMasterDataBaseEvent() Handles Me.InitMasterDataBase

        ' The ascending ORDER BY fixes the combo order that the index-to-code mapping relies on.
        cdbiMasterDetail.OpenTable("T009_CRITICIDADE", "SELECT T009_CRITICIDADE.T009_I_CODIGO" & _
        ", T002_LITERAIS.T002_S_PORTUGUES AS PORTUGUES" & _
        ", T002_LITERAIS.T002_S_ESPANHOL AS ESPANHOL" & _
        ", T002_LITERAIS.T002_S_INGLES AS INGLES" & _
        " FROM T002_LITERAIS INNER JOIN T009_CRITICIDADE" & _
        " ON (T002_LITERAIS.T002_S_NOME = T009_CRITICIDADE.T002_S_NOME)" & _
        " AND (T002_LITERAIS.T001_I_CODIGO = T009_CRITICIDADE.T001_I_CODIGO)" & _
        " ORDER BY T009_CRITICIDADE.T009_I_CODIGO ASC", dsMasterDetail)

        'Coloca a Criticidade nos combobox
        Dim i As Integer
        For i = 0 To dsMasterDetail.Tables("T009_CRITICIDADE").Rows.Count - 1
            ' Language must name one of the columns PORTUGUES, ESPANHOL or INGLES.
            ComboBox1.Items.Add(dsMasterDetail.Tables("T009_CRITICIDADE").Rows(i).Item(Language))
        Next

        ' Only annunciators marked for supervision are listed in the master pane.
        cdbiMasterDetail.OpenTable("T007_ANUNCIADORES", _
        "SELECT * FROM T007_ANUNCIADORES WHERE T007_B_SUPERVISIONAR = TRUE ORDER BY T006_I_CODIGO ASC, T007_I_CODIGO ASC", _
        dsMasterDetail)

        cdbiMasterDetail.SetColumnAttributes("T007_ANUNCIADORES", _
        "T006_I_CODIGO", dsMasterDetail, cssDI.eColumnType.Numeric_Integer_NotNull)

        cdbiMasterDetail.SetColumnAttributes("T007_ANUNCIADORES", _
        "T007_I_CODIGO", dsMasterDetail, cssDI.eColumnType.Numeric_Integer_NotNull)

        'Define o Data Source para o Controle
        bsMaster = New BindingSource
        ' The binding sources are built here, before the grids and controls are bound to them.
        bsMaster.DataSource = dsMasterDetail
        bsMaster.DataMember = "T007_ANUNCIADORES"

    End Sub

    Private Sub InitDetailDataBaseEvent() Handles Me.InitDetailDataBase

        cdbiMasterDetail.OpenTable("T008_ALARMES", _
        "SELECT * FROM T008_ALARMES ORDER BY T006_I_CODIGO ASC, T007_I_CODIGO ASC, T008_I_CODIGO ASC", _
        dsMasterDetail)

        ' The three key columns are given the Numeric_Integer_NotNull type used for the detail
        ' filter and the new-key logic.
        cdbiMasterDetail.SetColumnAttributes("T008_ALARMES", "T006_I_CODIGO", dsMasterDetail, cssDI.eColumnType.Numeric_Integer_NotNull)
        cdbiMasterDetail.SetColumnAttributes("T008_ALARMES", "T007_I_CODIGO", dsMasterDetail, cssDI.eColumnType.Numeric_Integer_NotNull)
        cdbiMasterDetail.SetColumnAttributes("T008_ALARMES", "T008_I_CODIGO", dsMasterDetail, cssDI.eColumnType.Numeric_Integer_NotNull)

        'Define o Data Source para o Controle
        bsDetail = New BindingSource
        bsDetail.DataSource = dsMasterDetail
        bsDetail.DataMember = "T008_ALARMES"

    End Sub

    Private Sub InitMasterGridsEvent() Handles Me.InitMasterGrids

        'Limpa as colunas do grid Master
        dgvMaster.Columns.Clear()

        'Não gera colunas automaticamente
        dgvMaster.AutoGenerateColumns() = False

        'Associa a fonte de dados ao dgvMaster
        dgvMaster.DataSource = bsMaster

        'Adiciona o Binding do dgvMaster
        cceMasterDetail.AddDataGridViewBinding(dgvMaster, "T007_I_CODIGO", 100)
        ' These column names must match the names looked up later when the headers are set.
        cceMasterDetail.AddDataGridViewBinding(dgvMaster, "T007_S_NOME", 310)

        'Adiciona DataGridView à variável de supervisão
        cceMasterDetail.AddSupervisedControl(dgvMaster, cssEE.eEnablingType.Supervised_SearchField)


    End Sub

    Private Sub InitDetailGridsEvent() Handles Me.InitDetailGrids

        'Limpa as colunas do dgvDetail
        dgvDetail.Columns.Clear()

        'Não gera colunas automaticamente
        dgvDetail.AutoGenerateColumns() = False

        'Associa a fonte de dados ao dgvDetail
        dgvDetail.DataSource = bsDetail

        'Adiciona o Binding do dgvDetail
        cceMasterDetail.AddDataGridViewBinding(dgvDetail, "T007_I_CODIGO", 100)
        cceMasterDetail.AddDataGridViewBinding(dgvDetail, "T008_I_CODIGO", 100)
        cceMasterDetail.AddDataGridViewBinding(dgvDetail, "T008_S_NOME", 210)

        cceMasterDetail.AddSupervisedControl(dgvDetail, cssEE.eEnablingType.Supervised_SearchField)

    End Sub

    Private Sub InitMasterControlsEvent() Handles Me.InitMasterControls

        'Adiciona SupervisedTextBox à variável de supervisão

        cceMasterDetail.AddSupervisedTextBox( _
        Me.TextBox1, _
        Me.bsMaster, _
        "T007_S_NOME", _
        50, _
        cssME.eMaskType.Alphanumeric, _
        cssEE.eEnablingType.Supervised_EnableDisable)

        ' TextBox2 has no binding; it only holds the master search text.
        cceMasterDetail.AddSupervisedTextBox( _
        Me.TextBox2, _
        Nothing, _
        Nothing, _
        50, _
        cssME.eMaskType.Alphanumeric, _
        cssEE.eEnablingType.Supervised_SearchField)

    End Sub
    Private Sub InitDetailControlsEvent() Handles Me.InitDetailControls

        'T008_S_NOME, T008_S_DESCRICAO_CURTA, T008_S_DESCRICAO_LONGA
        cceMasterDetail.AddSupervisedTextBox( _
        Me.TextBox3, _
        Me.bsDetail, _
        "T008_S_NOME", _
        50, _
        cssME.eMaskType.Alphanumeric, _
        cssEE.eEnablingType.Supervised_SaveCancel)

        ' The combo is not data bound; its value is moved to and from T009_I_CODIGO in code.
        cceMasterDetail.AddSupervisedControl( _
        Me.ComboBox1, _
        cssEE.eEnablingType.Supervised_SaveCancel)

        cceMasterDetail.AddSupervisedTextBox( _
        Me.TextBox4, _
        Me.bsDetail, _
        "T008_S_DESCRICAO_CURTA", _
        50, _
        cssME.eMaskType.Alphanumeric, _
        cssEE.eEnablingType.Supervised_SaveCancel)

        ' The long description is given a limit of 500, while the other text fields get 50.
        cceMasterDetail.AddSupervisedTextBox( _
        Me.TextBox5, _
        Me.bsDetail, _
        "T008_S_DESCRICAO_LONGA", _
        500, _
        cssME.eMaskType.Alphanumeric, _
        cssEE.eEnablingType.Supervised_SaveCancel)

        cceMasterDetail.AddSupervisedTextBox( _
       Me.TextBox6, _
       Nothing, _
       Nothing, _
       50, _
       cssME.eMaskType.Alphanumeric, _
       cssEE.eEnablingType.Supervised_SearchField)

    End Sub
    Private Sub InitMasterLabelsEvent() Handles Me.InitMasterLabels

        'Variável de acesso ao dataset
        Dim LiteralRows As DataRowCollection

        'Atribula o acesso ao dataset
        LiteralRows = dsMasterDetail.Tables("LITERAIS").Rows

        'ToolStrip
        tsbAdd.Text = CType(LiteralRows.Find("tsbAdd").Item(Language), String)
        ' Every literal key must exist in the table, because Rows.Find returns Nothing for a
        ' missing key and reading Item then throws.
        tsbEdit.Text = CType(LiteralRows.Find("tsbEdit").Item(Language), String)
        tsbDelete.Text = CType(LiteralRows.Find("tsbDelete").Item(Language), String)
        tsbSave.Text = CType(LiteralRows.Find("tsbSave").Item(Language), String)
        tsbCancel.Text = CType(LiteralRows.Find("tsbCancel").Item(Language), String)

        'TabPage1 do TabControl1
        TabPage1.Text = CType(LiteralRows.Find("TabPage1").Item(Language), String)

        'TabPage2 do TabControl1
        TabPage2.Text = CType(LiteralRows.Find("TabPage2").Item(Language), String)

        'Coloca o nome dos Labels
        Label1.Text = CType(LiteralRows.Find("Label1").Item(Language), String)
        Label2.Text = CType(LiteralRows.Find("Label2").Item(Language), String)

        ' Headers are looked up by grid name plus field, for example "dgvMaster.T007_S_NOME".
        dgvMaster.Columns("T007_I_CODIGO").HeaderText = CType(LiteralRows.Find("dgvMaster.T007_I_CODIGO").Item(Language), String)
        dgvMaster.Columns("T007_S_NOME").HeaderText = CType(LiteralRows.Find("dgvMaster.T007_S_NOME").Item(Language), String)

        'Desassocia o obejto da variável para não haver um vazamento de memória
        LiteralRows = Nothing

    End Sub

    Private Sub InitDetailLabelsEvent() Handles Me.InitDetailLabels

        'Variável de acesso ao dataset
        Dim LiteralRows As DataRowCollection

        'Atribula o acesso ao dataset
        LiteralRows = dsMasterDetail.Tables("LITERAIS").Rows

        'TabPage1 do TabControl2
        TabPage3.Text = CType(LiteralRows.Find("TabPage3").Item(Language), String)

        'TabPage2 do TabControl2
        TabPage4.Text = CType(LiteralRows.Find("TabPage4").Item(Language), String)

        'Coloca o nome dos Labels
        Label3.Text = CType(LiteralRows.Find("Label3").Item(Language), String)
        Label4.Text = CType(LiteralRows.Find("Label4").Item(Language), String)
        Label5.Text = CType(LiteralRows.Find("Label5").Item(Language), String)
        Label6.Text = CType(LiteralRows.Find("Label6").Item(Language), String)
        Label7.Text = CType(LiteralRows.Find("Label7").Item(Language), String)

        dgvDetail.Columns("T007_I_CODIGO").HeaderText = CType(LiteralRows.Find("dgvDetail.T007_I_CODIGO").Item(Language), String)
        dgvDetail.Columns("T008_I_CODIGO").HeaderText = CType(LiteralRows.Find("dgvDetail.T008_I_CODIGO").Item(Language), String)
        dgvDetail.Columns("T008_S_NOME").HeaderText = CType(LiteralRows.Find("dgvDetail.T008_S_NOME").Item(Language), String)

        'Desassocia o obejto da variável para não haver um vazamento de memória
        LiteralRows = Nothing

    End Sub

    Private Sub OnChangeMasterRecordEvent(ByVal Count As Integer, ByVal Position As Integer) Handles Me.OnChangeMasterRecord
        ' Moving to another annunciator filters the alarm list again, from its first alarm (as
        ' in UpdateMasterFilter).
        bsDetail.MoveFirst()
        UpdateDetailFilter()
    End Sub
    Private Sub OnChangeDetailRecordEvent(ByVal Count As Integer, ByVal Position As Integer) Handles Me.OnChangeDetailRecord

        Dim LiteralRows As DataRowCollection
        LiteralRows = dsMasterDetail.Tables("LITERAIS").Rows

        ' The literal contains @ATUAL and @TOTAL. Position starts at 0, so with position 0 and 5
        ' records it shows 1 and 5.
        tslCurrentRecord.Text = LiteralRows.Find("tslCurrentRecord").Item(Language).Replace("@ATUAL", (Position + 1).ToString).Replace("@TOTAL", Count.ToString)

        LiteralRows = Nothing

        Try
            ' The combo holds the criticality names in ascending T009_I_CODIGO order, so code 1
            ' sits at index 0 and code 3 at index 2; this only lines up while the codes start at 1
            ' without gaps. If there is no current alarm or its code is null, the selection is
            ' cleared.
            ComboBox1.SelectedIndex = -1 + bsDetail.Current.Item("T009_I_CODIGO")
        Catch
            ComboBox1.SelectedIndex = -1
        End Try

        ' The alarm filter is applied again on every move, so it stays tied to the current
        ' annunciator.
        UpdateDetailFilter()

    End Sub

    Private Sub OnAddedEvent() Handles MyBase.OnAdded

        Dim strSQL As String

        ' The next alarm number is counted per annunciator, on the interface of the selected
        ' annunciator, the same value given to the new row below.
        strSQL = "SELECT MAX(T008_I_CODIGO) AS MAX FROM T008_ALARMES WHERE T006_I_CODIGO = @INTERFACE AND T007_I_CODIGO = @ANUNCIADOR"
        ' The current interface and annunciator codes are integers, converted to text and placed
        ' straight into the query.
        strSQL = strSQL.Replace("@INTERFACE", bsMaster.Current.Item("T006_I_CODIGO"))
        strSQL = strSQL.Replace("@ANUNCIADOR", bsMaster.Current.Item("T007_I_CODIGO"))

        cdbiMasterDetail.OpenTable("KEY", strSQL, dsMasterDetail)
        ' MAX returns null when the annunciator has no alarms yet, so it is set to 0 and the first
        ' alarm gets number 1. If MAX is 7, the new alarm gets 8.
        If dsMasterDetail.Tables("KEY").Rows(0).Item("MAX").Equals(DBNull.Value) Then dsMasterDetail.Tables("KEY").Rows(0).Item("MAX") = 0

        'Prepara a interface do anunciador
        bsDetail.Current.Item("T006_I_CODIGO") = bsMaster.Current.Item("T006_I_CODIGO")
        'Prepara o Anunciador
        bsDetail.Current.Item("T007_I_CODIGO") = bsMaster.Current.Item("T007_I_CODIGO")
        'Prepara o ID, que na verdade é a chave primária
        bsDetail.Current.Item("T008_I_CODIGO") = dsMasterDetail.Tables("KEY").Rows(0).Item("MAX") + 1

        ' The KEY table is removed so that each add runs a fresh query and no leftover table stays
        ' in the dataset.
        dsMasterDetail.Tables.Remove("KEY")

    End Sub

    Private Sub OnCanceledEvent() Handles MyBase.OnCanceled
        Try
            ' After a cancel, the combo is set back from the stored code, using the same mapping
            ' as when a record is shown.
            ComboBox1.SelectedIndex = -1 + bsDetail.Current.Item("T009_I_CODIGO")
        Catch
            ComboBox1.SelectedIndex = -1
        End Try

    End Sub

    Private Sub OnSaveEvent(ByRef AllowSave As Boolean) Handles Me.OnSave
        ' This is the reverse of the mapping used when a record is shown: index 2 is saved as code
        ' 3, and an empty selection (-1) is saved as 0.
        bsDetail.Current.Item("T009_I_CODIGO") = ComboBox1.SelectedIndex + 1
    End Sub

#End Region

#Region "Eventos dos Controles"

    Private Sub dgvMaster_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvMaster.DataError

        ' IndexOutOfRangeException from the grid is ignored; all other data errors are reported.
        If (e.Exception.GetType() IsNot GetType(System.IndexOutOfRangeException)) Then
            CatchException(e.Exception, "Class frmALARMES: Sub dgvMaster_DataError")
        End If

    End Sub

    Private Sub dgvDetail_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvDetail.DataError

        If (e.Exception.GetType() IsNot GetType(System.IndexOutOfRangeException)) Then
            CatchException(e.Exception, "Class frmALARMES: Sub dgvDetail_DataError")
        End If

    End Sub

    Private Sub TextBox4To5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress, TextBox5.KeyPress

        Try

            Dim Start As Integer
            Dim Length As Integer

            ' Enter is handled here for the multiline descriptions. The selection is replaced by
            ' CRLF: with "abcdef", Start 2 and Length 2, the result is "ab" + CRLF + "ef".
            If (Asc(e.KeyChar) = Windows.Forms.Keys.Enter) Then

                'Pega a posição do cursor
                Start = CInt(sender.SelectionStart)

                'Pega o tamanho do contéudo selecionado do cursor
                Length = CInt(sender.SelectionLength)

                'Coloca o máximo chars parametrizados no controle seguido de um Enter
                sender.Text = Mid(sender.Text, 1, Start) & vbCrLf & _
                Mid(sender.Text, Start + Length + 1, Len(sender.Text) - Len(Mid(sender.Text, 1, Start)) - Len(Mid(sender.Text, Start + 1, Length)))

                'Coloca o cursor uma posição a frente do Enter inserido
                sender.SelectionStart = Start + 2
                ' The cursor moves past both CR and LF, so it lands 2 characters after Start.
                sender.SelectionLength = 0

            End If

        Catch ex As Exception

            CatchException(ex, "Class frmALARMES: Sub TextBox4To5_KeyPress")

        Finally

            FinallySetCursor()

        End Try

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        Try
            tmrMaster.Stop()
            ' Each keystroke restarts the 2000 ms timer, so the filter runs only once, 2 seconds
            ' after typing stops.
            tmrMaster.Interval = 2000
            tmrMaster.Start()

        Catch ex As Exception
            CatchException(ex, "Class frmALARMES: Sub TextBox2_TextChanged")

        Finally
            FinallySetCursor()

        End Try

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

        Try

            tmrDetail.Stop()
            ' This works like the master search: the alarm filter runs 2 seconds after the last
            ' keystroke.
            tmrDetail.Interval = 2000
            tmrDetail.Start()

        Catch ex As Exception
            CatchException(ex, "Class frmALARMES: Sub TextBox6_TextChanged")

        Finally
            FinallySetCursor()

        End Try

    End Sub

    Private WithEvents tmrMaster As New Timer
    Private Sub tmrMaster_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrMaster.Tick

        Try

            'Define estado do timer
            tmrMaster.Stop()

            'Muda o cursor para o cursor de espera
            SetCursor(Cursors.WaitCursor)

            'Atualiza o filtro
            UpdateMasterFilter()
            ' As in tmrDetail_Tick: with no announcer left, the alarm list follows it here.
            If bsMaster.Count = 0 Then OnChangeMasterRecordEvent(0, -1)
            If bsDetail.Count = 0 Then OnChangeDetailRecordEvent(0, -1) : cceMasterDetail.EnablingEngine.View(Me, bsDetail)

        Catch ex As Exception
            CatchException(ex, "Class frmALARMES: Sub tmrMaster_Tick")

        Finally
            FinallySetCursor()

        End Try

    End Sub

    Private WithEvents tmrDetail As New Timer
    Private Sub tmrDetail_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrDetail.Tick

        Try

            'Define estado do timer
            tmrDetail.Stop()

            'Muda o cursor para o cursor de espera
            SetCursor(Cursors.WaitCursor)

            'Atualiza o filtro
            ' From the first alarm, as in UpdateMasterFilter.
            bsDetail.MoveFirst()
            UpdateDetailFilter()
            ' Mono raises no CurrentChanged when a filter empties the alarm list, so the record
            ' label and the tool-bar are brought up to it here.
            If bsDetail.Count = 0 Then OnChangeDetailRecordEvent(0, -1) : cceMasterDetail.EnablingEngine.View(Me, bsDetail)

        Catch ex As Exception
            CatchException(ex, "Class frmALARMES: Sub tmrDetail_Tick")

        Finally
            FinallySetCursor()

        End Try

    End Sub

#End Region

#Region "Métodos Privados"

    'Atualiza o Filtro do DataGridView
    Private Sub UpdateMasterFilter()

        ' The first row is made current before the filter: Mono's BindingSource keeps a Position
        ' past the end of the filtered list and then raises no CurrentChanged.
        bsMaster.MoveFirst()
        ' An empty search box removes the filter and all supervised annunciators are shown.
        If TextBox2.Text = "" Then
            bsMaster.Filter = ""
        Else
            ' This is a prefix search, so "BOMB" matches "BOMBA 1". Single quotes are doubled so
            ' that they do not end the filter string.
            bsMaster.Filter = "T007_S_NOME LIKE '" + TextBox2.Text.Replace("'", "''") + "%'"

        End If

    End Sub

    'Atualiza o Filtro do DataGridView
    Private Sub UpdateDetailFilter()

        Try

            If TextBox6.Text = "" Then
                ' The detail grid only shows the alarms whose shift type and annunciator match the
                ' current master row.
                bsDetail.Filter = "T006_I_CODIGO = " + bsMaster.Current.Item("T006_I_CODIGO").ToString + _
                " AND T007_I_CODIGO = " + bsMaster.Current.Item("T007_I_CODIGO").ToString

            Else
                bsDetail.Filter = "T006_I_CODIGO = " + bsMaster.Current.Item("T006_I_CODIGO").ToString + _
                " AND T007_I_CODIGO = " + bsMaster.Current.Item("T007_I_CODIGO").ToString + _
                " AND T008_S_NOME LIKE '" + TextBox6.Text.Replace("'", "''") + "%'"
            End If

        Catch
            ' When there is no current annunciator, the filter is set on code -1 instead of
            ' keeping the filter of the previous annunciator.
            bsDetail.Filter = "T006_I_CODIGO = -1"

        End Try

    End Sub

#End Region

End Class
