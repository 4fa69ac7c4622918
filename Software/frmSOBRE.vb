' Fills an About dialog's caption and labels with translated text read from a database when the
' form loads. On load it opens a connection from the default connection string and reads two
' result sets into one DataSet. The first holds this user's privileges on this form; the second
' holds the form's literal texts. InitLiteralDatabase must run before InitLabels, which reads the
' literals table it builds.
Imports Database_Interface

Public NotInheritable Class frmSOBRE

#Region " Attributes "
    Private cdbiMain As cssDI

    Private dsMain As New DataSet

    ''' <summary>
    ''' The public fields choose which form's rows and which user are queried, and which literal
    ''' column supplies the text, so callers must set them before the form loads.
    ''' </summary>
    Public FormName As String = "frmSOBRE"
    Public Language As String = "PORTUGUES"
    Public UserName As String = "Admin"
#End Region

#Region " Control "
    Private Sub frmSOBRE_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            InitLiteralDatabase()
            InitLabels()
        Catch ex As Exception
            ' Any failure, such as a missing literal, ends in this message, and labels not yet
            ' assigned keep their designer text.
            MsgBox("Class frmSOBRE: Sub frmSOBRE_Load" & vbCrLf & ex.Message, vbCritical, Me.Text)
        End Try
    End Sub
#End Region

    Private Sub InitLiteralDatabase()
        Dim sSQL As String
        Dim idcColumns(0) As DataColumn

        'Literais data
        cdbiMain = New cssDI(sttMain.Default.Default_ConnectionString)

        'Recordset Definitions
        sSQL = "SELECT T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR, " & _
               "T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR, " & _
               "T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR, " & _
               "T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR, " & _
               "T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR, " & _
               "T001_B_CONFIRMAR AS CONFIRMAR " & _
               "FROM (T003_NIVEIS_DE_ACESSO " & _
               "INNER JOIN (T001_FORMULARIOS " & _
               "INNER JOIN T004_PRIVILEGIOS_DE_ACESSO " & _
               "ON T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) " & _
               "ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) " & _
               "INNER JOIN T005_USUARIOS " & _
               "ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T005_USUARIOS.T003_I_CODIGO " & _
               "WHERE T001_S_NOME = @FORMULARIO AND T005_S_NOME = @USUARIO"
        ' Doubling apostrophes keeps the name inside one SQL string literal, so a'b becomes
        ' 'a''b'.
        sSQL = sSQL.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        sSQL = sSQL.Replace("@USUARIO", "'" & Replace(UserName, "'", "''") & "'")
        cdbiMain.OpenTable("PRIVILEGIOS", sSQL, dsMain)

        sSQL = "SELECT T002_S_NOME AS NOME, T002_S_PORTUGUES AS PORTUGUES, T002_S_ESPANHOL AS ESPANHOL, T002_S_INGLES AS INGLES " & _
               "FROM T001_FORMULARIOS " & _
               "INNER JOIN T002_LITERAIS ON T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO " & _
               "WHERE T001_S_NOME = @FORMULARIO"
        sSQL = sSQL.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        cdbiMain.OpenTable("LITERAIS", sSQL, dsMain)
        idcColumns(0) = dsMain.Tables("LITERAIS").Columns("NOME")
        ' Rows.Find needs this key on NOME, and duplicate NOME values would make setting the key
        ' fail.
        dsMain.Tables("LITERAIS").PrimaryKey = idcColumns
    End Sub

    Private Sub InitLabels()
        With dsMain.Tables("LITERAIS").Rows
            ' Find returns Nothing for an absent key, so .Item throws.
            Me.Text = .Find("DialogsTitle").Item(Language)
            Label1.Text = .Find("Label1").Item(Language)
            Label2.Text = .Find("Label2").Item(Language)
            ' The @VERSAO placeholder becomes the assembly version, such as 1.0.0.0.
            Label3.Text = .Find("Label3").Item(Language).Replace("@VERSAO", My.Application.Info.Version.ToString)
            Label4.Text = .Find("Label4").Item(Language)
            Label5.Text = .Find("Label5").Item(Language)
        End With
    End Sub

End Class
