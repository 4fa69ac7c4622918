Imports System.Data

''' <summary>
''' A record form over T007_ANUNCIADORES. The handlers below answer the form's Init and On events:
''' they fill dsMaster, bind the controls through bsMaster and take every caption from the LITERAIS
''' table.
''' </summary>
Public Class frmANUNCIADORES
    Inherits frmMaster

#Region "Declaration region"
    ''' <summary>
    ''' Matched against T001_S_NOME in both queries, so it must equal the form's row in
    ''' T001_FORMULARIOS, or no privileges and no literals are loaded.
    ''' </summary>
    Public FormName As String = "frmANUNCIADORES"
    ''' <summary>
    ''' Names the LITERAIS column read by every Item(Language) call, so it must be PORTUGUES,
    ''' ESPANHOL or INGLES, the aliases of the literal query.
    ''' </summary>
    Public Language As String = "PORTUGUES"
    Public UserName As String = "Admin"
#End Region

#Region "Literal database routine"
    Private Sub InitLiteralDatabaseEvent() Handles Me.InitLiteralDatabase

        'creates a new instance of the database interface
        cdbiMaster = New Database_Interface.cssDI(sttMain.Default.Default_ConnectionString)

        Dim arrpk() As DataColumn

        'defines the privileges' SELECT instruction
        Dim SelectInstruction As String = "SELECT T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR, T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR, T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR, T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR, T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR, T001_B_CONFIRMAR AS CONFIRMAR FROM (T003_NIVEIS_DE_ACESSO INNER JOIN (T001_FORMULARIOS INNER JOIN T004_PRIVILEGIOS_DE_ACESSO ON T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) INNER JOIN T005_USUARIOS ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T005_USUARIOS.T003_I_CODIGO WHERE T001_S_NOME = @FORMULARIO AND T005_S_NOME = @USUARIO"
        ' The query grants each privilege except CONFIRMAR only when the form's T001 flag and the
        ' level's T004 flag are both true. Doubling single quotes keeps the name inside its SQL
        ' literal, so a'b becomes 'a''b'.
        SelectInstruction = SelectInstruction.Replace("@FORMULARIO", "'" & FormName.Replace("'", "''") & "'")
        SelectInstruction = SelectInstruction.Replace("@USUARIO", "'" & UserName.Replace("'", "''") & "'")

        'fill the database with privileges
        cdbiMaster.OpenTable("PRIVILEGIOS", SelectInstruction, dsMaster)

        'defines the literal's SELECT instruction
        SelectInstruction = "SELECT T002_S_NOME AS NOME, T002_S_PORTUGUES AS PORTUGUES, T002_S_ESPANHOL AS ESPANHOL, T002_S_INGLES AS INGLES FROM T001_FORMULARIOS INNER JOIN T002_LITERAIS ON T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO WHERE T001_S_NOME = @FORMULARIO"
        SelectInstruction = SelectInstruction.Replace("@FORMULARIO", "'" & FormName.Replace("'", "''") & "'")

        'fill the database with literals
        cdbiMaster.OpenTable("LITERAIS", SelectInstruction, dsMaster)

        'defines the literal's primary key column
        arrpk = New DataColumn(0) {}
        ' Every Rows.Find in this form looks literals up by NOME, and setting this key throws if
        ' two literals of the form share a name.
        arrpk(0) = dsMaster.Tables("LITERAIS").Columns("NOME")
        dsMaster.Tables("LITERAIS").PrimaryKey = arrpk
    End Sub
#End Region

#Region "Dialogs routine"
    Private Sub InitDialogsTitleEvent(ByRef DialogsTitle As String) Handles Me.InitDialogsTitle
        ' Needs the keyed LITERAIS table, so it relies on InitLiteralDatabase having run. A
        ' missing DialogsTitle row makes Find return Nothing and the Item call throw.
        DialogsTitle = dsMaster.Tables("LITERAIS").Rows.Find("DialogsTitle").Item(Language)
    End Sub
#End Region

#Region "Privileges routine"
    ''' <summary>
    ''' Only the first privilege row is read, and Item(0) throws when the user or form has no row.
    ''' Each Boolean is stored in its String parameter as True or False, and a null flag makes CType
    ''' throw.
    ''' </summary>
    Private Sub InitDataToolStripEvent(ByRef AllowNew As String, ByRef AllowEdit As String, ByRef AllowDelete As String, ByRef AllowScroll As String, ByRef AllowConfirm As String) Handles Me.InitDataToolStrip
        AllowNew = CType(dsMaster.Tables("PRIVILEGIOS").Rows.Item(0).Item("INCLUIR"), Boolean)
        AllowEdit = CType(dsMaster.Tables("PRIVILEGIOS").Rows.Item(0).Item("ALTERAR"), Boolean)
        AllowDelete = CType(dsMaster.Tables("PRIVILEGIOS").Rows.Item(0).Item("EXCLUIR"), Boolean)
        ' Scrolling is allowed whatever VISUALIZAR says.
        AllowScroll = True
        AllowConfirm = CType(dsMaster.Tables("PRIVILEGIOS").Rows.Item(0).Item("CONFIRMAR"), Boolean)
    End Sub
#End Region

#Region "Master database routine"
    Private Sub InitMasterDataBaseEvent() Handles Me.InitMasterDataBase
        'fill the database with the announcers
        cdbiMaster.OpenTable("T007_ANUNCIADORES", "SELECT * FROM T007_ANUNCIADORES ORDER BY T006_I_CODIGO ASC, T007_I_CODIGO ASC", dsMaster)
        ' The query sorts by interface and then by address, so each interface's announcers are
        ' listed together.
        cdbiMaster.SetColumnAttributes("T007_ANUNCIADORES", "T006_I_CODIGO", dsMaster, Database_Interface.cssDI.eColumnType.Numeric_Integer_NotNull)
        cdbiMaster.SetColumnAttributes("T007_ANUNCIADORES", "T007_I_CODIGO", dsMaster, Database_Interface.cssDI.eColumnType.Numeric_Integer_NotNull)

        'creates the master bindingsource
        bsMaster = New BindingSource
        ' The supervised controls bind through bsMaster, so it has to exist before they are added.
        bsMaster.DataSource = dsMaster
        bsMaster.DataMember = "T007_ANUNCIADORES"
    End Sub
#End Region

#Region "Master controls routine"
    Private Sub InitMasterControlsEvent() Handles Me.InitMasterControls
        Dim OnlyEnabling As Enabling_Engine.cssEE.eEnablingType = Enabling_Engine.cssEE.eEnablingType.OnlyEnabling

        cceMaster.AddSupervisedTextBox(TextBox1, bsMaster, "T007_I_CODIGO", 2, Mask_Engine.cssME.eMaskType.UnsignedInteger, OnlyEnabling)
        cceMaster.AddSupervisedTextBox(TextBox2, bsMaster, "T007_S_NOME", 50, Mask_Engine.cssME.eMaskType.Alphanumeric, OnlyEnabling)
        cceMaster.AddSupervisedTextBox(TextBox3, bsMaster, "T007_S_DESCRICAO_CURTA", 50, Mask_Engine.cssME.eMaskType.Alphanumeric, OnlyEnabling)
        cceMaster.AddSupervisedTextBox(TextBox4, bsMaster, "T007_S_DESCRICAO_LONGA", 500, Mask_Engine.cssME.eMaskType.Alphanumeric, OnlyEnabling)
        cceMaster.AddSupervisedCheckBox(CheckBox1, bsMaster, "T007_B_SUPERVISIONAR", True, False, DBNull.Value, CheckState.Unchecked, OnlyEnabling)
    End Sub
#End Region

#Region "Masters labels routine"
    Private Sub InitMasterLabelsEvent() Handles Me.InitMasterLabels
        'initializes master labels
        With dsMaster.Tables("LITERAIS").Rows
            Me.tsbAdd.Text = .Find("tsbAdd").Item(Language)
            Me.tsbEdit.Text = .Find("tsbEdit").Item(Language)
            Me.tsbDelete.Text = .Find("tsbDelete").Item(Language)
            Me.tsbSave.Text = .Find("tsbSave").Item(Language)
            Me.tsbCancel.Text = .Find("tsbCancel").Item(Language)

            Me.TabPage1.Text = .Find("TabPage1").Item(Language)

            Me.Label1.Text = .Find("Label1").Item(Language)
            Me.Label2.Text = .Find("Label2").Item(Language)
            Me.Label3.Text = .Find("Label3").Item(Language)
            Me.Label4.Text = .Find("Label4").Item(Language)
            Me.Label5.Text = .Find("Label5").Item(Language)
        End With
        ' Called directly so the status label is filled at start. With no rows, Position is -1 and
        ' Count is 0, so the label shows 0 and 0.
        OnChangeMasterRecordEvent(bsMaster.Count, bsMaster.Position)
    End Sub
#End Region

#Region "Interface routines"
    Private Sub OnChangeMasterRecordEvent(ByVal Count As Integer, ByVal Position As Integer) Handles Me.OnChangeMasterRecord
        ' The literal holds @ATUAL and @TOTAL markers. Position is zero-based, so the first of 5
        ' records shows 1 and 5.
        Me.tslCurrentRecord.Text = dsMaster.Tables("LITERAIS").Rows.Find("tslCurrentRecord").Item(Language).Replace("@ATUAL", (Position + 1).ToString).Replace("@TOTAL", Count.ToString)
    End Sub

    Private Sub OnAddedEvent() Handles Me.OnAdded
        'a new announcer takes the next free address of the interface and is supervised
        Dim Address As Integer = 1
        ' Counts up from 1 to the lowest address not yet used on interface 1. With 1, 2 and 4
        ' taken, the loop stops at 3; with 1 to 32 taken, it reaches 33, which OnSaveEvent
        ' rejects.
        While dsMaster.Tables("T007_ANUNCIADORES").Select("T006_I_CODIGO = 1 AND T007_I_CODIGO = " & Address.ToString).Length > 0
            Address += 1
        End While
        bsMaster.Current("T006_I_CODIGO") = 1
        bsMaster.Current("T007_I_CODIGO") = Address
        bsMaster.Current("T007_B_SUPERVISIONAR") = True
        ' The values were set on the row itself, so this pushes them to the bound controls without
        ' rereading the schema.
        bsMaster.ResetBindings(False)
    End Sub

    ''' <summary>
    ''' Val reads the leading number of the text, so an empty box gives 0 and is rejected, and 12abc
    ''' is read as 12. AllowSave is only ever set to False, so a valid address leaves the caller's
    ''' value.
    ''' </summary>
    Private Sub OnSaveEvent(ByRef AllowSave As Boolean) Handles Me.OnSave
        'the address is the bus address of the panel, 1 to 32
        If CInt(Val(TextBox1.Text)) < 1 Or CInt(Val(TextBox1.Text)) > 32 Then
            ShowMessage(dsMaster.Tables("LITERAIS").Rows.Find("ErrorMessage1").Item(Language), MsgBoxStyle.Critical)
            AllowSave = False
        End If
    End Sub
#End Region

End Class
