' Configures a settings record for one form: it loads the current user's privileges and the form's
' translated captions, binds the single T011_CONFIGURACOES table, and manages a startup shortcut.
' All data lives in dsMaster, filled through cdbiMaster. The handlers depend on one another:
' InitLiteralDatabase creates cdbiMaster and the LITERAIS and PRIVILEGIOS tables that the later
' handlers read. InitMasterDataBase creates bsMaster, which the control, cancel and save handlers
' read. On save, the checkbox states are copied into the row and the shortcut is created or
' removed before OnCompanyChange reports the saved company.
Imports System.Data

Public Class frmCONFIGURACOES
    Inherits frmMaster

#Region "Declaration region"
    Public Event OnCompanyChange(ByVal Company As String)

    ''' <summary>
    ''' Key for both lookup queries, so it must equal a T001_S_NOME value or the privilege and
    ''' literal tables come back empty.
    ''' </summary>
    Public FormName As String = "frmCONFIGURACOES"
    ''' <summary>
    ''' Used as a column name of LITERAIS, so it must be one of the aliases PORTUGUES, ESPANHOL or
    ''' INGLES.
    ''' </summary>
    Public Language As String = "PORTUGUES"
    Public UserName As String = "Admin"
#End Region

#Region "Literal database routine"
    Private Sub InitLiteralDatabaseEvent() Handles Me.InitLiteralDatabase

        'creates a new instance of the database interface
        cdbiMaster = New Database_Interface.cssDI(sttMain.Default.Default_ConnectionString)

        ' Loads the tables that the dialog, privilege and label handlers read, so it has to run
        ' before them.
        Dim arrpk() As DataColumn

        'defines the privileges' SELECT instruction
        Dim SelectInstruction As String = "SELECT T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR, T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR, T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR, T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR, T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR, T001_B_CONFIRMAR AS CONFIRMAR FROM (T003_NIVEIS_DE_ACESSO INNER JOIN (T001_FORMULARIOS INNER JOIN T004_PRIVILEGIOS_DE_ACESSO ON T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) INNER JOIN T005_USUARIOS ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T005_USUARIOS.T003_I_CODIGO WHERE T001_S_NOME = @FORMULARIO AND T005_S_NOME = @USUARIO"
        ' Single quotes are doubled before inlining, so a name a'b is written into the query as
        ' 'a''b'.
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
        ' LITERAIS needs NOME as its primary key because every caption lookup uses Rows.Find,
        ' which requires one.
        arrpk(0) = dsMaster.Tables("LITERAIS").Columns("NOME")
        dsMaster.Tables("LITERAIS").PrimaryKey = arrpk
    End Sub
#End Region

#Region "Dialogs routine"
    Private Sub InitDialogsTitleEvent(ByRef DialogsTitle As String) Handles Me.InitDialogsTitle
        ' Find returns Nothing for a missing key, so a form without a DialogsTitle literal fails
        ' here.
        DialogsTitle = dsMaster.Tables("LITERAIS").Rows.Find("DialogsTitle").Item(Language)
    End Sub
#End Region

#Region "Privileges routine"
    ''' <summary>
    ''' Each view, add, edit and delete right in the query is the AND of the form flag (T001) and
    ''' the access-level flag (T004), so both must allow it; CONFIRMAR comes from the form alone.
    ''' Only the first row is read, and if the user has no matching row, Item(0) raises an
    ''' exception. The parameters are strings, so the Booleans arrive as "True" or "False".
    ''' </summary>
    Private Sub InitDataToolStripEvent(ByRef AllowNew As String, ByRef AllowEdit As String, ByRef AllowDelete As String, ByRef AllowScroll As String, ByRef AllowConfirm As String) Handles Me.InitDataToolStrip
        AllowNew = CType(dsMaster.Tables("PRIVILEGIOS").Rows.Item(0).Item("INCLUIR"), Boolean)
        AllowEdit = CType(dsMaster.Tables("PRIVILEGIOS").Rows.Item(0).Item("ALTERAR"), Boolean)
        AllowDelete = CType(dsMaster.Tables("PRIVILEGIOS").Rows.Item(0).Item("EXCLUIR"), Boolean)
        ' Scrolling is granted regardless of privileges.
        AllowScroll = True
        AllowConfirm = CType(dsMaster.Tables("PRIVILEGIOS").Rows.Item(0).Item("CONFIRMAR"), Boolean)
    End Sub
#End Region

#Region "Master database routine"
    Private Sub InitMasterDataBaseEvent() Handles Me.InitMasterDataBase
        'fill the database with the configurations
        cdbiMaster.OpenTable("T011_CONFIGURACOES", "SELECT * FROM T011_CONFIGURACOES", dsMaster)
        cdbiMaster.SetColumnAttributes("T011_CONFIGURACOES", "T011_I_CODIGO", dsMaster, Database_Interface.cssDI.eColumnType.AutoNumber)

        'creates the master bindingsource
        bsMaster = New BindingSource
        ' The binding source goes through the DataSet with a DataMember, so Current is the
        ' DataRowView of the current T011 row.
        bsMaster.DataSource = dsMaster
        bsMaster.DataMember = "T011_CONFIGURACOES"
    End Sub
#End Region

#Region "Master controls routine"
    Private Sub InitMasterControlsEvent() Handles Me.InitMasterControls
        cceMaster.AddSupervisedTextBox(TextBox1, bsMaster, "T011_S_COMPANY", 250, Mask_Engine.cssME.eMaskType.Alphanumeric, Enabling_Engine.cssEE.eEnablingType.OnlyEnabling)
        cceMaster.AddSupervisedControl(CheckBox1, Enabling_Engine.cssEE.eEnablingType.OnlyEnabling)
        cceMaster.AddSupervisedControl(CheckBox2, Enabling_Engine.cssEE.eEnablingType.OnlyEnabling)

        'set the value of the checkbox controls
        Try
            ' The checkboxes are filled by hand instead of through the supervised-control binding.
            ' If there is no current row or the value does not convert to Boolean, the Catch
            ' leaves the box unchecked.
            CheckBox1.Checked = bsMaster.Current("T011_S_AUTO_START")
        Catch
            CheckBox1.Checked = False
        End Try

        Try
            CheckBox2.Checked = bsMaster.Current("T011_S_AUTO_SWITCH")
        Catch
            CheckBox2.Checked = False
        End Try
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
            Me.TabPage2.Text = .Find("TabPage2").Item(Language)

            Me.Label1.Text = .Find("Label1").Item(Language)
            Me.Label2.Text = .Find("Label2").Item(Language)
            Me.Label3.Text = .Find("Label3").Item(Language)

            ' Placeholders are replaced with fixed values, so a template such as "@ATUAL/@TOTAL"
            ' shows "1/1".
            Me.tslCurrentRecord.Text = .Find("tslCurrentRecord").Item(Language).Replace("@ATUAL", "1").Replace("@TOTAL", "1")

        End With
    End Sub
#End Region

#Region "Interface routines"
    ''' <summary>
    ''' Rereads the checkboxes from the row, dropping unsaved clicks, with the same False fallback
    ''' as InitMasterControls.
    ''' </summary>
    Private Sub OnCanceledEvent() Handles Me.OnCanceled
        'set the value of the checkbox controls
        Try
            CheckBox1.Checked = bsMaster.Current("T011_S_AUTO_START")
        Catch
            CheckBox1.Checked = False
        End Try

        Try
            CheckBox2.Checked = bsMaster.Current("T011_S_AUTO_SWITCH")
        Catch
            CheckBox2.Checked = False
        End Try
    End Sub

    Private Sub OnSavedEvent() Handles Me.OnSaved
        ' Raised once the row is saved, so listeners that reread it get the new company.
        RaiseEvent OnCompanyChange(bsMaster.Current("T011_S_COMPANY"))
    End Sub

    ''' <summary>
    ''' AllowSave is never changed, so the save goes ahead with whatever value the caller passed in.
    ''' The checkbox states are copied into the row first so that the save stores them.
    ''' </summary>
    Private Sub OnSaveEvent(ByRef AllowSave As Boolean) Handles Me.OnSave
        bsMaster.Current("T011_S_AUTO_START") = CheckBox1.Checked
        bsMaster.Current("T011_S_AUTO_SWITCH") = CheckBox2.Checked

        ' A checked box rewrites the startup shortcut each time. An unchecked box deletes the
        ' shortcut only if it exists, which avoids an error from a missing file.
        If CheckBox1.Checked Then
            CreateShortcut(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) + "\ANTRON .NET 2.0.lnk", _
                           System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\TORDAVIK\ANTRON .NET 2.0\", _
                           "Software.exe", _
                           System.Environment.GetFolderPath(System.Environment.SpecialFolder.ProgramFiles) + "\TORDAVIK\ANTRON .NET 2.0\ANTRON.ico", _
                           0)
        ElseIf My.Computer.FileSystem.FileExists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) + "\ANTRON .NET 2.0.lnk") Then
            My.Computer.FileSystem.DeleteFile(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Startup) + "\ANTRON .NET 2.0.lnk")
        End If
    End Sub

    ''' <summary>
    ''' TargetDirectory must end with a backslash, because the target path is formed by plain
    ''' concatenation with TargetFile.
    ''' </summary>
    Private Sub CreateShortcut(ByVal ShortcutLink As String, ByVal TargetDirectory As String, ByVal TargetFile As String, ByVal IconLocation As String, ByVal IconIndex As Integer)
        Dim MyShell As New IWshRuntimeLibrary.WshShell

        'cast the returned link to a shortcut
        Dim MyShortcut As IWshRuntimeLibrary.IWshShortcut = CType(MyShell.CreateShortcut(ShortcutLink), IWshRuntimeLibrary.IWshShortcut)

        'fills out its properties
        MyShortcut.WorkingDirectory = TargetDirectory
        MyShortcut.TargetPath = TargetDirectory & TargetFile
        ' Uses the "file,index" form. With IconIndex 0, this gives the icon path followed by ",0".
        MyShortcut.IconLocation = IconLocation & "," & IconIndex.ToString()

        'saves the link
        MyShortcut.Save()
    End Sub
#End Region

End Class
