Imports Database_Interface

Public Class frmLogin
    'Variáveis Privadas
    Private cdbiMain As cssDI
    Private dsMain As New DataSet
    Private Updating As Boolean = False
    Private SelectedLanguage As Integer
    'Variáveis Públicas
    Public FormName As String = "frmLogin"
#Region "Procedimentos para Inicialização do Form"
    Private Sub frmLogin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Under Mono, ShowInTaskbar = False below recreates the window and raises Load again:
            ' the auto start has already run.
            If Not Me.ShowInTaskbar Then Exit Sub
            'Conecta com o Banco de Dados
            cdbiMain = New cssDI(sttMain.Default.Default_ConnectionString)
            InitConfigDatabase()
            InitLiteralDatabase()
            'Verifica se o Aplicativo já está Rodando
            If AlreadyRunning() Then
                MsgBox(MessageBoxText(4), MsgBoxStyle.Critical, MessageBoxTitle(1))
                Application.Exit()
                End
            End If
            If CBool(dsMain.Tables("T011_CONFIGURACOES").Rows(0).Item("T011_S_AUTO_START")) Then
                Me.Hide()
                Me.Opacity = 0
                Me.ShowInTaskbar = False
                Select Case dsMain.Tables("T011_CONFIGURACOES").Rows(0).Item("T011_S_LANGUAGE")
                    Case "1"
                        frmMain.Language = "ESPANHOL"
                    Case "2"
                        frmMain.Language = "INGLES"
                    Case Else
                        frmMain.Language = "PORTUGUES"
                End Select
                frmMain.UserName = "Auto"
                frmMain.WindowState = FormWindowState.Minimized
                frmMain.Show()
                frmMain.Run()
            Else
                InitLabels()
                InitControls()
                TextBox2.Select()
            End If
        Catch ex As Exception
            Try
                MsgBox(ex.Message, MsgBoxStyle.Critical, MessageBoxTitle(1))
            Catch
                ' With no literals loaded there is no translated title: the error goes out under
                ' the form's own.
                MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
            End Try
        End Try
    End Sub
    Private Sub frmLogin_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            Application.Exit()
        Catch ex As Exception
            Try
                MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar fechar aplicativo.
            End Try
        End Try
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Try
            If Not Updating Then
                SelectedLanguage = ComboBox1.SelectedIndex
                Updating = True
                InitLabels()
                Updating = False
            End If
        Catch ex As Exception
            Try
                MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar validar acesso.
            End Try
        End Try
    End Sub
    Private Sub PasswordAuthentication_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress, TextBox2.KeyPress, ComboBox1.KeyPress
        Try
            If Asc(e.KeyChar) = 13 Then
                Button1_Click(sender, New System.EventArgs)
            ElseIf Asc(e.KeyChar) = 27 Then
                Button2_Click(sender, New System.EventArgs)
            End If
        Catch ex As Exception
            Try
                MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar validar acesso.
            End Try
        End Try
    End Sub
    Private Sub PasswordChange_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress
        Try
            If Asc(e.KeyChar) = 13 Then
                Button3_Click(sender, New System.EventArgs)
            End If
        Catch ex As Exception
            Try
                MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar validar acesso.
            End Try
        End Try
    End Sub
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        TextBox3.Text = TextBox1.Text
    End Sub
    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        TextBox1.Text = TextBox3.Text
    End Sub
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        TextBox4.Text = TextBox2.Text
    End Sub
    Private Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        TextBox2.Text = TextBox4.Text
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If ValidatePassword(TextBox1.Text, TextBox2.Text) Then
                UpdateConfigDatabase()
                Me.Opacity = 0
                Me.Hide()
                frmMain.Language = Language()
                frmMain.UserName = ValidatedUserName(TextBox1.Text)
                frmMain.Show()
            Else
                MsgBox(MessageBoxText(1), MsgBoxStyle.Critical, MessageBoxTitle(1))
            End If
        Catch ex As Exception
            Try
                MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar validar acesso.
            End Try
        End Try
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Me.Close()
        Catch ex As Exception
            Try
                MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar cancelar acesso.
            End Try
        End Try
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            If ValidatePassword(TextBox3.Text, TextBox4.Text) Then
                If TextBox5.Text = TextBox6.Text Then
                    UpdateUserDatabase()
                    TextBox2.Text = TextBox5.Text
                    MsgBox(MessageBoxText(3), MsgBoxStyle.Information, MessageBoxTitle(2))
                Else
                    MsgBox(MessageBoxText(2), MsgBoxStyle.Critical, MessageBoxTitle(1))
                End If
            Else
                MsgBox(MessageBoxText(1), MsgBoxStyle.Critical, MessageBoxTitle(1))
            End If
        Catch ex As Exception
            Try
                MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar validar modificação de senha.
            End Try
        End Try
    End Sub
    Private Sub ComboBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBox1.DrawItem
        If e.Index <> -1 Then
            'SE O ÍNDICE FOR DIFERENTE DE -1 SIGNIFICA QUE ELE TEM DE SER DESENHADO.
            e.Graphics.DrawImage(ImageList1.Images(SelectedLanguage * 3 + e.Index), e.Bounds.Left, e.Bounds.Top)
        End If
    End Sub
    Private Function AlreadyRunning() As Boolean
        Dim CrtProc As Process = Process.GetCurrentProcess
        Dim AllProc() As Process = Process.GetProcessesByName(CrtProc.ProcessName)
        ' Under Mono the other instances carry the runtime's name, and their command line names the program.
        If IO.Path.GetFileName(CrtProc.MainModule.FileName).StartsWith("mono") Then AllProc = Process.GetProcessesByName(IO.Path.GetFileName(CrtProc.MainModule.FileName)).Where(Function(p) IO.File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains(CrtProc.ProcessName & ".exe")).Concat({CrtProc}).ToArray()
        If AllProc.Length = 1 Then Return False
        For i As Integer = 0 To AllProc.Length - 1
            If AllProc(i).MainModule.FileName = CrtProc.MainModule.FileName And AllProc(i).StartTime < CrtProc.StartTime Then
                Return True
            End If
        Next
        Return False
    End Function
    Private Sub InitLiteralDatabase()
        Dim SqlStr As String
        Dim Keys(0) As DataColumn

        SqlStr = "SELECT T002_S_NOME AS NOME, T002_S_PORTUGUES AS PORTUGUES, T002_S_ESPANHOL AS ESPANHOL, T002_S_INGLES AS INGLES " & _
                    "FROM T001_FORMULARIOS INNER JOIN T002_LITERAIS ON " & _
                    "T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO WHERE T001_S_NOME = @FORMULARIO"

        SqlStr = SqlStr.Replace("@FORMULARIO", "'" & FormName & "'")
        cdbiMain.OpenTable("LITERAIS", SqlStr, dsMain)

        Keys(0) = dsMain.Tables("LITERAIS").Columns("NOME")
        dsMain.Tables("LITERAIS").PrimaryKey = Keys
    End Sub
    Private Sub InitConfigDatabase()
        Dim SqlStr As String

        SqlStr = "SELECT * FROM T011_CONFIGURACOES"
        cdbiMain.OpenTable("T011_CONFIGURACOES", SqlStr, dsMain)
    End Sub
    Private Sub UpdateConfigDatabase()
        Dim bdbConnection As System.Data.Common.DbConnection = Nothing
        Dim bdbCommand As System.Data.Common.DbCommand = Nothing
        Dim bdbTransaction As System.Data.Common.DbTransaction = Nothing
        Dim SqlStr As String

        Try
            'Monta o comando SQL de atualização das configurações
            SqlStr = "UPDATE T011_CONFIGURACOES SET T011_S_LOGON = @LOGON, T011_S_LANGUAGE = @LANGUAGE"

            SqlStr = SqlStr.Replace("@LOGON", "'" & Replace(TextBox1.Text, "'", "''") & "'")
            SqlStr = SqlStr.Replace("@LANGUAGE", ComboBox1.SelectedIndex.ToString)

            Call cdbiMain.QueryConnect(bdbConnection, bdbCommand, bdbTransaction)
            'Atualiza as configurações
            Call cdbiMain.QueryRun(bdbCommand, SqlStr)

            'Torna permanente as alterações na tabela
            Call cdbiMain.QueryCommit(bdbTransaction)

        Catch ex As Exception
            'Desfaz as alterações na tabela
            Try
                Call cdbiMain.QueryRollback(bdbTransaction)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar atualizar configurações.
            End Try
            Throw New Exception("Erro ao atualizar configurações do sistema." & vbNewLine & _
                                ex.Message)
        Finally
            'Libera os Objetos do Banco de Dados
            Try
                Call cdbiMain.QueryDisconnect(bdbConnection, bdbCommand)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar liberar recursos da memória.
            End Try
        End Try
    End Sub
    Private Sub UpdateUserDatabase()
        Dim bdbConnection As System.Data.Common.DbConnection = Nothing
        Dim bdbCommand As System.Data.Common.DbCommand = Nothing
        Dim bdbTransaction As System.Data.Common.DbTransaction = Nothing
        Dim SqlStr As String

        Try
            'Monta o comando SQL de atualização de senha de usuário
            SqlStr = "UPDATE T005_USUARIOS SET T005_S_SENHA = @SENHA WHERE T005_S_LOGIN = @LOGIN"

            SqlStr = SqlStr.Replace("@LOGIN", "'" & Replace(TextBox3.Text, "'", "''") & "'")
            SqlStr = SqlStr.Replace("@SENHA", "'" & PasswordHash(TextBox5.Text, Nothing) & "'")

            Call cdbiMain.QueryConnect(bdbConnection, bdbCommand, bdbTransaction)
            'Atualiza o usuário
            Call cdbiMain.QueryRun(bdbCommand, SqlStr)

            'Torna permanente as alterações na tabela
            Call cdbiMain.QueryCommit(bdbTransaction)

        Catch ex As Exception
            'Desfaz as alterações na tabela
            Try
                Call cdbiMain.QueryRollback(bdbTransaction)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar atualizar senha de usuário.
            End Try
            Throw New Exception("Erro ao atualizar senha do usuário." & vbNewLine & _
                                ex.Message)
        Finally
            'Libera os Objetos do Banco de Dados
            Try
                Call cdbiMain.QueryDisconnect(bdbConnection, bdbCommand)
            Catch
                'Impossibilitar erros catastróficos de interface ao tentar liberar recursos da memória.
            End Try
        End Try
    End Sub
    Private Sub InitLabels()
        'Carrega todos os labels referentes ao idioma selecionado
        With dsMain.Tables("LITERAIS").Rows
            'Títulos
            Me.Text = .Find("DialogsTitle")(Language())
            TabPage1.Text = .Find("TabPage1")(Language())
            TabPage2.Text = .Find("TabPage2")(Language())
            'Labels
            Label1.Text = .Find("Label1")(Language())
            Label2.Text = .Find("Label2")(Language())
            Label3.Text = .Find("Label3")(Language())
            Label4.Text = .Find("Label4")(Language())
            Label5.Text = .Find("Label5")(Language())
            Label6.Text = .Find("Label6")(Language())
            Label7.Text = .Find("Label7")(Language())
            'ComboBox
            If ComboBox1.Items.Count = 0 Then
                For I As Integer = 0 To 2
                    ComboBox1.Items.Add(.Find("ComboBox1." & I.ToString)(Language()))
                Next
            Else
                For I As Integer = 0 To 2
                    ComboBox1.Items(I) = .Find("ComboBox1." & I.ToString)(Language())
                Next
            End If
            'Buttons
            Button1.Text = .Find("Button1")(Language())
            Button2.Text = .Find("Button2")(Language())
            Button3.Text = .Find("Button3")(Language())
        End With
    End Sub
    Private Function MessageBoxTitle(ByVal Index As Integer) As String
        Dim Str = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxTitle" & Index.ToString)(Language())

        Return Str
    End Function
    Private Function MessageBoxText(ByVal Index As Integer) As String
        Dim Str = dsMain.Tables("LITERAIS").Rows.Find("MessageBoxText" & Index.ToString)(Language())

        Return Str
    End Function
    Private Sub InitControls()
        'Restaura última configuração de logon desconectado
        TextBox1.Text = dsMain.Tables("T011_CONFIGURACOES").Rows(0).Item("T011_S_LOGON")
        ComboBox1.SelectedIndex = CInt(dsMain.Tables("T011_CONFIGURACOES").Rows(0).Item("T011_S_LANGUAGE"))
    End Sub
    Private Function Language() As String
        Dim Reto As String

        Select Case ComboBox1.SelectedIndex
            Case 1
                'ESPANHOL
                Reto = "ESPANHOL"
            Case 2
                Reto = "INGLES"
            Case Else
                Reto = "PORTUGUES"
        End Select

        Return Reto
    End Function
    Private Function ValidatePassword(ByVal Login As String, ByVal Password As String) As Boolean
        Dim SqlStr As String

        ' The password is stored salted and hashed, so the query fetches it and the hash is
        ' compared here.
        SqlStr = "SELECT T005_S_SENHA AS AUTENTICACAO FROM T005_USUARIOS WHERE T005_S_LOGIN = @LOGIN"

        SqlStr = SqlStr.Replace("@LOGIN", "'" & Replace(Login, "'", "''") & "'")

        If dsMain.Tables.Contains("AUTENTICACAO") Then dsMain.Tables.Remove("AUTENTICACAO")

        cdbiMain.OpenTable("AUTENTICACAO", SqlStr, dsMain)

        Dim Rows As DataRowCollection = dsMain.Tables("AUTENTICACAO").Rows
        Dim Result As Boolean = Rows.Count > 0 AndAlso Not IsDBNull(Rows(0).Item(0)) AndAlso PasswordHash(Password, Rows(0).Item(0)) = Rows(0).Item(0)

        Return Result
    End Function
    ''' <summary>
    ''' T005_S_SENHA as stored: the salt and the PBKDF2 hash of the password, both Base64,
    ''' joined by a colon. Stored gives the salt to check a password against; Nothing draws a
    ''' new salt.
    ''' </summary>
    Private Function PasswordHash(ByVal Password As String, ByVal Stored As String) As String
        Dim Salt() As Byte
        If Stored Is Nothing Then
            Salt = New Byte(15) {}
            Security.Cryptography.RandomNumberGenerator.Create().GetBytes(Salt)
        Else
            Salt = Convert.FromBase64String(Stored.Split(":"c)(0))
        End If
        Using Hash As New Security.Cryptography.Rfc2898DeriveBytes(Password, Salt, 10000)
            Return Convert.ToBase64String(Salt) & ":" & Convert.ToBase64String(Hash.GetBytes(32))
        End Using
    End Function
    ''' <summary>
    ''' The name (T005_S_NOME) of the user with this login: the main window and every form read
    ''' their privileges by that name.
    ''' </summary>
    Private Function ValidatedUserName(ByVal Login As String) As String
        Dim bdbConnection As System.Data.Common.DbConnection = Nothing
        Dim bdbCommand As System.Data.Common.DbCommand = Nothing
        Dim bdbTransaction As System.Data.Common.DbTransaction = Nothing
        Try
            Call cdbiMain.QueryConnect(bdbConnection, bdbCommand, bdbTransaction)
            bdbCommand.CommandText = "SELECT T005_S_NOME FROM T005_USUARIOS WHERE T005_S_LOGIN = @LOGIN"
            Dim Parameter As System.Data.Common.DbParameter = bdbCommand.CreateParameter()
            Parameter.ParameterName = "@LOGIN"
            Parameter.Value = Login
            bdbCommand.Parameters.Add(Parameter)
            Return CStr(bdbCommand.ExecuteScalar())
        Finally
            Call cdbiMain.QueryDisconnect(bdbConnection, bdbCommand)
        End Try
    End Function
#End Region
End Class
