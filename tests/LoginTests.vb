Imports Software

''' <summary>frmLogin and the start of frmMain, on a copy of the seed database.</summary>
Public Class LoginTests

    ''' <summary>
    ''' Each test instance works on its own copy of the seed database from FreshDatabase, so
    ''' inserted users, privileges and changed passwords never reach another test.
    ''' </summary>
    Private ReadOnly Database As String = FreshDatabase()
    Private Login As frmLogin

    ''' <summary>
    ''' Opens a new login form and pumps messages for a second so its load finishes; a message box
    ''' raised while loading becomes a test failure carrying its text, instead of being left
    ''' unanswered.
    ''' </summary>
    Private Sub ShowLogin()
        Login = New frmLogin
        Using D As New Dialogs
            Login.Show()
            Pump(1)
            If D.Messages.Count > 0 Then Throw New Exception(D.Messages(0))
        End Using
    End Sub

    ''' <summary>
    ''' Looks up a text box on the current login form by control name; ShowLogin must run first,
    ''' since Login is Nothing until then.
    ''' </summary>
    Private Function Box(ByVal Name As String) As TextBox
        Return FindControl(Of TextBox)(Login, Name)
    End Function

    <Fact>
    Public Sub AdministratorLogsInAndAWrongPasswordStays()
        UI(Sub()
            ShowLogin()
            ' The seed configuration remembers Admin as the last logon, so the user box arrives
            ' filled and only the password is typed.
            Assert.Equal("Admin", Box("TextBox1").Text)
            Box("TextBox2").Text = "wrong"
            Using D As New Dialogs
                FindControl(Of Button)(Login, "Button1").PerformClick()
                Assert.True(WaitUntil(Function() D.Messages.Count > 0))
                Assert.Contains("Usuário ou senha inválidos.", D.Messages(0))
            End Using
            ' A rejected password leaves the main form unopened and the login form up for another
            ' try.
            Assert.Null(OpenForm("frmMain"))

            Box("TextBox2").Text = "admin"
            ' Enter in the password box logs in the same way Button1 does.
            Press(Box("TextBox2"), ChrW(13))
            Assert.True(WaitUntil(Function() OpenForm("frmMain") IsNot Nothing AndAlso OpenForm("frmMain").Visible))
            Assert.Equal("Supervisão de anunciadores", OpenForm("frmMain").Text)
            ' Once the main form is up, the login form is hidden rather than closed.
            Assert.False(Login.Visible)
           End Sub)
    End Sub

    <Fact>
    Public Sub AUserWhoseNameDiffersFromTheLoginGetsTheMenusOfItsLevel()
        ' Level 2 may view every form except frmRELOGIO and frmAMC, since the third selected value
        ' is false only for those two names.
        Execute(Database, "INSERT INTO T003_NIVEIS_DE_ACESSO VALUES (2, 'Operador')")
        Execute(Database, "INSERT INTO T004_PRIVILEGIOS_DE_ACESSO SELECT T001_I_CODIGO, 2, T001_S_NOME NOT IN ('frmRELOGIO', 'frmAMC'), 1, 1, 1, 1 FROM T001_FORMULARIOS")
        ' The password column holds a salt and a hash in the two-part shape checked in the
        ' password-change test, and it has to be one the login accepts for the op123 typed below.
        Execute(Database, "INSERT INTO T005_USUARIOS VALUES (3, 2, 'Operador Um', 'oper', '4oVFf0GcaxOHDsfD2PF3cQ==:AJA3UJfY72T5p7l5cw15SxrxDVSj7qGTxliZ7OG94Ck=')")
        UI(Sub()
            ShowLogin()
            Box("TextBox1").Text = "oper"
            Box("TextBox2").Text = "op123"
            Using D As New Dialogs
                FindControl(Of Button)(Login, "Button1").PerformClick()
                Assert.True(WaitUntil(Function() OpenForm("frmMain") IsNot Nothing AndAlso OpenForm("frmMain").Visible))
                ' The extra half second after the main form shows lets a message raised late in
                ' its load still be caught by the empty check.
                Pump(0.5)
                Assert.Empty(D.Messages)
            End Using
            Dim Main As frmMain = CType(OpenForm("frmMain"), frmMain)
            ' UserName receives the user's display name, not the login that was typed.
            Assert.Equal("Operador Um", Main.UserName)
            Assert.False(Field(Of ToolStripMenuItem)(Main, "ToolStripMenuItem5_1").Available)
            Assert.True(Field(Of ToolStripMenuItem)(Main, "ToolStripMenuItem5_2").Available)
           End Sub)
    End Sub

    <Fact>
    Public Sub EscapeClosesTheLogin()
        UI(Sub()
            ShowLogin()
            ' ChrW(27) is Escape; the form is expected to close and be disposed, not merely
            ' hidden.
            Press(Box("TextBox1"), ChrW(27))
            Assert.True(WaitUntil(Function() Login.IsDisposed))
           End Sub)
    End Sub

    <Fact>
    Public Sub ChangesThePasswordOnlyWhenTheConfirmationMatches()
        UI(Sub()
            ShowLogin()
            ' Tab index 1 holds the password change: TextBox4 takes the current password, TextBox5
            ' the new one and TextBox6 its confirmation.
            FindControl(Of TabControl)(Login, "TabControl1").SelectedIndex = 1
            Box("TextBox4").Text = "admin"
            Box("TextBox5").Text = "new1"
            Box("TextBox6").Text = "new2"
            Using D As New Dialogs
                FindControl(Of Button)(Login, "Button3").PerformClick()
                Assert.True(WaitUntil(Function() D.Messages.Count > 0))
                Assert.Contains("diferentes", D.Messages(0))
                Box("TextBox6").Text = "new1"
                FindControl(Of Button)(Login, "Button3").PerformClick()
                Assert.True(WaitUntil(Function() D.Messages.Count > 1))
                Assert.Contains("Senha alterada", D.Messages(1))
            End Using
            ' Kept salted and hashed, and the new password logs in.
            Dim Stored As String = Query(Database, "SELECT T005_S_SENHA FROM T005_USUARIOS WHERE T005_S_LOGIN = 'Admin'").Rows(0)(0)
            Assert.DoesNotContain("new1", Stored)
            ' 24 padded Base64 characters decode to 16 bytes and 44 decode to 32, so the row must
            ' hold a salt and a hash joined by a colon.
            Assert.Matches("^[A-Za-z0-9+/=]{24}:[A-Za-z0-9+/=]{44}$", Stored)
            ' Nothing is typed into the password box here, so this login succeeds only because the
            ' change left working credentials in the login fields.
            Press(Box("TextBox2"), ChrW(13))
            Assert.True(WaitUntil(Function() OpenForm("frmMain") IsNot Nothing AndAlso OpenForm("frmMain").Visible))
           End Sub)
    End Sub

    <Fact>
    Public Sub SwitchingTheLanguageRelabelsAndIsRemembered()
        UI(Sub()
            ShowLogin()
            ' Index 2 of the language list gives the English captions checked below.
            FindControl(Of ComboBox)(Login, "ComboBox1").SelectedIndex = 2
            Assert.Equal("System login", Login.Text)
            Assert.Equal("Log in", FindControl(Of Button)(Login, "Button1").Text)
            Box("TextBox2").Text = "admin"
            FindControl(Of Button)(Login, "Button1").PerformClick()
            Assert.True(WaitUntil(Function() OpenForm("frmMain") IsNot Nothing AndAlso OpenForm("frmMain").Visible))
            Assert.Equal("Annunciator supervision", OpenForm("frmMain").Text)
            Dim Config As DataRow = Query(Database, "SELECT * FROM T011_CONFIGURACOES").Rows(0)
            ' A successful login stores the user and the chosen language index in the
            ' configuration row for the next start.
            Assert.Equal("Admin", Config("T011_S_LOGON"))
            Assert.Equal("2", Config("T011_S_LANGUAGE").ToString())
           End Sub)
    End Sub

End Class
