Imports System.IO
Imports Software

''' <summary>How the program starts: auto start, the README's start command, one instance only.</summary>
Public Class StartTests

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test starts from its own
    ''' FreshDatabase copy.
    ''' </summary>
    Private ReadOnly Database As String = FreshDatabase()

    <Fact>
    Public Sub AutoStartSupervisesMinimisedAsAuto()
        UI(Sub()
            Using Panel As New PanelStandIn("native")
                ' Auto start is switched on and language code '1' is stored; the assertions below
                ' expect that code to reach the main form as "ESPANHOL".
                Execute(Database, "UPDATE T011_CONFIGURACOES SET T011_S_AUTO_START = 1, T011_S_LANGUAGE = '1'")
                Execute(Database, "UPDATE T006_INTERFACES SET T006_S_PORT = '" & Panel.PortName & "'")
                Dim Exceptions As String = Path.Combine(Environment.CurrentDirectory, "Exception.txt")
                ' Any Exception.txt left by an earlier run is removed, so the later File.Exists
                ' check only sees what this run writes.
                If File.Exists(Exceptions) Then File.Delete(Exceptions)
                Dim Login As New frmLogin
                ' The Dialogs scope covers the whole auto start; an empty Messages list means no
                ' message box was raised before frmMain appeared.
                Using D As New Dialogs
                    Login.Show()
                    Assert.True(WaitUntil(Function() OpenForm("frmMain") IsNot Nothing AndAlso OpenForm("frmMain").Visible))
                    Assert.Empty(D.Messages)
                End Using
                Dim Main As frmMain = OpenForm("frmMain")
                Try
                    Assert.Equal("Auto", Main.UserName)
                    Assert.Equal("ESPANHOL", Main.Language)
                    Assert.True(Field(Of Boolean)(Main, "Running"))
                    ' With auto start the login form is left open at opacity 0 rather than being
                    ' closed.
                    Assert.Equal(0.0, Login.Opacity)
                    ' One link polls the port: both announcers come online and no read fails.
                    Assert.True(WaitUntil(Function() Tiles(Main).Where(Function(t) t.BackColor = Online).Count() = 2))
                    ' Gives the polling a few more seconds, so a failing read would have time to
                    ' write Exception.txt.
                    Pump(3)
                    Assert.False(File.Exists(Exceptions))
                Finally
                    ' Menu item 3_2 stops supervision; it sits in Finally so the port is released
                    ' even when an assertion fails.
                    Field(Of ToolStripMenuItem)(Main, "ToolStripMenuItem3_2").PerformClick()
                End Try
            End Using
           End Sub)
    End Sub

    ''' <summary>Names of the top-level windows on the display.</summary>
    Private Function Windows() As String
        ' Redirecting standard output requires UseShellExecute to be False; xwininfo with -root
        ' -tree prints every window with its quoted name.
        Dim Info As New ProcessStartInfo("xwininfo", "-root -tree") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using P As Process = Process.Start(Info)
            Return P.StandardOutput.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub TheReadmeCommandStartsTheProgramAndASecondStartIsRefused()
        UI(Sub()
            Dim Root As String = Path.GetFullPath(Path.Combine(BinFolder, ".."))
            ' The first README line containing "mono Software.exe" is taken as the start command,
            ' exactly as a user would copy it.
            Dim Command As String = File.ReadAllLines(Path.Combine(Root, "README.md")).First(Function(l) l.Contains("mono Software.exe")).Trim()
            Dim Script As String = Path.GetTempFileName()
            File.WriteAllText(Script, Command)
            ' bash runs the saved line from the repository root, so any relative paths or extra
            ' commands in it resolve as they would for a user.
            Dim First As Process = Process.Start(New ProcessStartInfo("bash", Script) With {.UseShellExecute = False, .WorkingDirectory = Root})
            Dim Second As Process = Nothing
            Try
                ' "Acesso ao sistema" is the login window's title; seeing it proves the first
                ' start reached the login form.
                Assert.True(WaitUntil(Function() Windows().Contains("Acesso ao sistema"), 30))
                ' The second start is launched directly from BinFolder, and the refusal is
                ' expected as a window named "Erro", matched with its quotes as xwininfo prints
                ' it.
                Second = Process.Start(New ProcessStartInfo("mono", "Software.exe") With {.UseShellExecute = False, .WorkingDirectory = BinFolder})
                Assert.True(WaitUntil(Function() Windows().Contains("""Erro"""), 30))
            Finally
                ' Second stays Nothing when the first wait fails, which is why both entries are
                ' null-checked.
                For Each P As Process In {First, Second}
                    If P IsNot Nothing AndAlso Not P.HasExited Then P.Kill()
                Next
                ' pkill -f matches whole command lines, reaching processes the bash script started
                ' that killing First alone would not end.
                Process.Start("pkill", "-f ""mono Software.exe""").WaitForExit()
                Process.Start("pkill", "-f ""panel.py /dev/ttyUSB0""").WaitForExit()
                Process.Start("pkill", "-f ""tail -f /tmp/panel.in""").WaitForExit()
            End Try
           End Sub)
    End Sub

End Class
