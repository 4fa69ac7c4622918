Imports System.Data

''' <summary>
''' A record form over T006_INTERFACES with the same privilege, literal and label flow as
''' frmANUNCIADORES. Its text boxes are bound through bsMaster, while its five combo boxes hold
''' codes that are copied to and from the current row by hand.
''' </summary>
Public Class frmINTERFACES
    Inherits frmMaster

#Region "Declaration region"
    ''' <summary>
    ''' Matched against T001_S_NOME, so it must equal the form's row in T001_FORMULARIOS.
    ''' </summary>
    Public FormName As String = "frmINTERFACES"
    ''' <summary>
    ''' Selects the LITERAIS column read by every Item(Language) call.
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
        ' CONFIRMAR comes from the form's flag alone, while the other privileges need both the
        ' form's and the level's flag. Doubled quotes keep the name inside its SQL literal.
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
        ' Lets Rows.Find look literals up by NOME, including the ComboBox3.0 style option texts.
        arrpk(0) = dsMaster.Tables("LITERAIS").Columns("NOME")
        dsMaster.Tables("LITERAIS").PrimaryKey = arrpk
    End Sub
#End Region

#Region "Dialogs routine"
    Private Sub InitDialogsTitleEvent(ByRef DialogsTitle As String) Handles Me.InitDialogsTitle
        DialogsTitle = dsMaster.Tables("LITERAIS").Rows.Find("DialogsTitle").Item(Language)
    End Sub
#End Region

#Region "Privileges routine"
    Private Sub InitDataToolStripEvent(ByRef AllowNew As String, ByRef AllowEdit As String, ByRef AllowDelete As String, ByRef AllowScroll As String, ByRef AllowConfirm As String) Handles Me.InitDataToolStrip
        ' Only the first privilege row counts, and Item(0) throws when there is none.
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
        'fill the database with the serial interfaces
        cdbiMaster.OpenTable("T006_INTERFACES", "SELECT * FROM T006_INTERFACES ORDER BY T006_I_CODIGO ASC", dsMaster)
        ' The key is an AutoNumber, so OnAddedEvent never sets it.
        cdbiMaster.SetColumnAttributes("T006_INTERFACES", "T006_I_CODIGO", dsMaster, Database_Interface.cssDI.eColumnType.AutoNumber)

        'creates the master bindingsource
        bsMaster = New BindingSource
        ' The text boxes bind through bsMaster, so it must exist before InitMasterControls adds
        ' them.
        bsMaster.DataSource = dsMaster
        bsMaster.DataMember = "T006_INTERFACES"
    End Sub
#End Region

#Region "Master controls routine"
    Private Sub InitMasterControlsEvent() Handles Me.InitMasterControls
        Dim UnsignedInteger As Mask_Engine.cssME.eMaskType = Mask_Engine.cssME.eMaskType.UnsignedInteger
        Dim OnlyEnabling As Enabling_Engine.cssEE.eEnablingType = Enabling_Engine.cssEE.eEnablingType.OnlyEnabling

        cceMaster.AddSupervisedTextBox(TextBox1, bsMaster, "T006_S_PORT", 250, Mask_Engine.cssME.eMaskType.Alphanumeric, OnlyEnabling)
        cceMaster.AddSupervisedTextBox(TextBox2, bsMaster, "T006_I_TIMEOUT", 5, UnsignedInteger, OnlyEnabling)
        cceMaster.AddSupervisedTextBox(TextBox3, bsMaster, "T006_I_RETRY", 2, UnsignedInteger, OnlyEnabling)
        cceMaster.AddSupervisedTextBox(TextBox4, bsMaster, "T006_I_DELAY", 5, UnsignedInteger, OnlyEnabling)
        cceMaster.AddSupervisedTextBox(TextBox5, bsMaster, "T006_I_WAKE", 5, UnsignedInteger, OnlyEnabling)
        ' The combos are supervised only for enabling and have no binding source, so a choice made
        ' in them reaches the row only through OnSaveEvent.
        cceMaster.AddSupervisedControl(ComboBox1, OnlyEnabling)
        cceMaster.AddSupervisedControl(ComboBox2, OnlyEnabling)
        cceMaster.AddSupervisedControl(ComboBox3, OnlyEnabling)
        cceMaster.AddSupervisedControl(ComboBox4, OnlyEnabling)
        cceMaster.AddSupervisedControl(ComboBox5, OnlyEnabling)

        'baud rates 2400 to 115200 and data bits 4 to 8, in the order of their codes
        ComboBox1.Items.AddRange(New Object() {"2400", "4800", "9600", "14400", "19200", "38400", "57600", "115200"})
        ' The index of each item is the code stored in the row: baud code 2 shows 9600, and
        ' data-bits code 4 shows 8.
        ComboBox2.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
    End Sub
#End Region

#Region "Masters labels routine"
    Private Sub InitMasterLabelsEvent() Handles Me.InitMasterLabels
        Dim I As Integer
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
            Me.Label6.Text = .Find("Label6").Item(Language)
            Me.Label7.Text = .Find("Label7").Item(Language)
            Me.Label8.Text = .Find("Label8").Item(Language)
            Me.Label9.Text = .Find("Label9").Item(Language)
            Me.Label10.Text = .Find("Label10").Item(Language)

            'parity None, Odd, Even, Mark, Space; stop bits None, One, Two, OnePointFive; protocol native, MODBUS
            For I = 0 To 4
                ' Option texts come from the literals ComboBox3.0 to ComboBox3.4, ComboBox4.0 to
                ' ComboBox4.3 and ComboBox5.0 to ComboBox5.1. A missing one makes Find return
                ' Nothing and the Item call throw. Items are appended, so each list holds one copy
                ' only if this runs once.
                ComboBox3.Items.Add(.Find("ComboBox3." & I.ToString).Item(Language))
            Next
            For I = 0 To 3
                ComboBox4.Items.Add(.Find("ComboBox4." & I.ToString).Item(Language))
            Next
            For I = 0 To 1
                ComboBox5.Items.Add(.Find("ComboBox5." & I.ToString).Item(Language))
            Next
        End With
        ' The combos are filled for the first record only now, once all their items exist, since a
        ' code beyond the item count would show blank.
        ShowCodes()
    End Sub
#End Region

#Region "Interface routines"
    ''' <summary>
    ''' The combos are not bound: they show the codes of the current row, and OnSave copies them
    ''' back, as frmCONFIGURACOES does with its check boxes.
    ''' </summary>
    Private Sub ShowCodes()
        Dim Combos() As ComboBox = {ComboBox1, ComboBox2, ComboBox3, ComboBox4, ComboBox5}
        Dim Columns() As String = {"T006_I_BAUD_RATE", "T006_I_DATA_BITS", "T006_I_PARITY", "T006_I_STOP_BITS", "T006_I_PROTOCOLO"}
        For I As Integer = 0 To Combos.Length - 1
            Try
                ' A null code, a code beyond the items, or no current row on an empty table makes
                ' this throw, and the combo is cleared instead. For example, a baud code of 9 with
                ' eight items shows blank.
                Combos(I).SelectedIndex = bsMaster.Current(Columns(I))
            Catch
                Combos(I).SelectedIndex = -1
            End Try
        Next
    End Sub

    Private Sub OnChangeMasterRecordEvent(ByVal Count As Integer, ByVal Position As Integer) Handles Me.OnChangeMasterRecord
        ' Unbound combos do not follow navigation, so each record change reloads them before the
        ' status label is updated.
        ShowCodes()
        Me.tslCurrentRecord.Text = dsMaster.Tables("LITERAIS").Rows.Find("tslCurrentRecord").Item(Language).Replace("@ATUAL", (Position + 1).ToString).Replace("@TOTAL", Count.ToString)
    End Sub

    Private Sub OnAddedEvent() Handles Me.OnAdded
        'a new interface starts as 9600 8N1, native protocol
        bsMaster.Current("T006_S_PORT") = ""
        ' Codes index the combo lists: 2 is 9600 and data-bits 4 is 8. Parity 0 and protocol 0
        ' pick the first literal of their lists, and stop bits 1 picks the second.
        bsMaster.Current("T006_I_BAUD_RATE") = 2
        bsMaster.Current("T006_I_DATA_BITS") = 4
        bsMaster.Current("T006_I_PARITY") = 0
        bsMaster.Current("T006_I_STOP_BITS") = 1
        bsMaster.Current("T006_I_TIMEOUT") = 250
        bsMaster.Current("T006_I_RETRY") = 2
        bsMaster.Current("T006_I_DELAY") = 10
        bsMaster.Current("T006_I_WAKE") = 5
        bsMaster.Current("T006_I_PROTOCOLO") = 0
        bsMaster.ResetBindings(False)
        ' ResetBindings reaches only the bound text boxes, so ShowCodes must follow for the
        ' combos.
        ShowCodes()
    End Sub

    Private Sub OnCanceledEvent() Handles Me.OnCanceled
        ' Combo edits live only in the controls, so after a cancel they are reloaded from the row.
        ShowCodes()
    End Sub

    Private Sub OnSaveEvent(ByRef AllowSave As Boolean) Handles Me.OnSave
        ' The selected indices are written into the current row before this handler returns. A
        ' combo with nothing selected writes -1, which ShowCodes later shows as blank. AllowSave
        ' is left unchanged.
        bsMaster.Current("T006_I_BAUD_RATE") = ComboBox1.SelectedIndex
        bsMaster.Current("T006_I_DATA_BITS") = ComboBox2.SelectedIndex
        bsMaster.Current("T006_I_PARITY") = ComboBox3.SelectedIndex
        bsMaster.Current("T006_I_STOP_BITS") = ComboBox4.SelectedIndex
        bsMaster.Current("T006_I_PROTOCOLO") = ComboBox5.SelectedIndex
    End Sub
#End Region

End Class
