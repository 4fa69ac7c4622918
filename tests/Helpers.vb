Imports System.IO
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helpers: a private copy of the seed database for each test, the panel stand-in on a
''' pseudo-terminal, a wait that keeps the forms' messages flowing, and a closer for the
''' message boxes that the forms show.
''' </summary>
Public Module Helpers

    Public ReadOnly BinFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>The colour of an announcer's tile while it answers with no alarm.</summary>
    Public ReadOnly Online As Color = Color.FromArgb(255, 128, 255, 128)

    ''' <summary>The announcer tiles that the main window shows.</summary>
    Public Function Tiles(ByVal Main As Software.frmMain) As List(Of Control)
        Return Field(Of Panel)(Main, "Panel1").Controls.Cast(Of Control)().Where(Function(c) c.Visible).ToList()
    End Function

    ''' <summary>Points the program's connection string at a fresh copy of the seed database.</summary>
    Public Function FreshDatabase() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "sw-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        ' Made from the seed data, as the build makes bin/Software.db.
        Dim Maker As Process = Process.Start(New ProcessStartInfo("sh", String.Format("-c ""sqlite3 '{0}' < '{1}'""", Path.Combine(Folder, "Software.db"), Path.Combine(BinFolder, "..", "Software", "Software.sql"))) With {.UseShellExecute = False})
        Maker.WaitForExit()
        AppDomain.CurrentDomain.SetData("DataDirectory", Folder & Path.DirectorySeparatorChar)
        ' The runner's process reads no settings of the program's own config file, so the
        ' program's connection string is given here as Software.exe.config gives it.
        Dim Settings As Configuration.ApplicationSettingsBase = GetType(Software.frmLogin).Assembly.GetType("Software.sttMain").GetProperty("Default").GetValue(Nothing)
        Settings("Default_ConnectionString") = "Data Source=|DataDirectory|Software.db"
        Return Path.Combine(Folder, "Software.db")
    End Function

    ''' <summary>The messages that the display stand-in logs from now on (tests/run names its log).</summary>
    Public Function DisplayMessages() As Func(Of String)
        Dim Log As String = Environment.GetEnvironmentVariable("USER32_DISPLAY_LOG")
        Dim Start As Long = If(File.Exists(Log), New FileInfo(Log).Length, 0)
        Return Function() If(File.Exists(Log), File.ReadAllText(Log).Substring(CInt(Start)), "")
    End Function

    Public Function Query(ByVal Database As String, ByVal SQL As String) As DataTable
        Dim Table As New DataTable
        Using Connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Database)
            Using Adapter As New Mono.Data.Sqlite.SqliteDataAdapter(SQL, Connection)
                Adapter.Fill(Table)
            End Using
        End Using
        Return Table
    End Function

    Public Sub Execute(ByVal Database As String, ByVal SQL As String)
        Using Connection As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Database)
            Connection.Open()
            Using Command As New Mono.Data.Sqlite.SqliteCommand(SQL, Connection)
                Command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>Keeps the message loop running until Condition holds; False on time-out.</summary>
    Public Function WaitUntil(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 10) As Boolean
        Dim Deadline As DateTime = DateTime.Now.AddSeconds(Seconds)
        Do
            Application.DoEvents()
            If Condition() Then Return True
            Thread.Sleep(10)
        Loop While DateTime.Now < Deadline
        Return False
    End Function

    ''' <summary>
    ''' Runs a test's forms on a thread of their own: the program ends with Application.Exit, which
    ''' leaves a quit message behind on the thread that called it.
    ''' </summary>
    Public Sub UI(ByVal Body As Action)
        Dim Failure As Exception = Nothing
        Dim Worker As New Thread(Sub()
                                     Try
                                         Body()
                                     Catch ex As Exception
                                         Failure = ex
                                     Finally
                                         CloseAll()
                                     End Try
                                 End Sub)
        Worker.SetApartmentState(ApartmentState.STA)
        Worker.Start()
        Worker.Join()
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    Public Sub Pump(ByVal Seconds As Double)
        WaitUntil(Function() False, Seconds)
    End Sub

    Public Function FindControl(Of T As Control)(ByVal Parent As Control, ByVal Name As String) As T
        Return CType(Parent.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>A field of a form (its controls and menu items are Friend to the program).</summary>
    Public Function Field(Of T)(ByVal Owner As Object, ByVal Name As String) As T
        Dim Type As Type = Owner.GetType()
        Dim Info As Reflection.FieldInfo = Nothing
        Dim Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public
        ' A WithEvents field is a property over a hidden field.
        Dim Prop As Reflection.PropertyInfo = Type.GetProperty(Name, Flags)
        If Prop IsNot Nothing Then Return CType(Prop.GetValue(Owner), T)
        While Info Is Nothing
            Info = Type.GetField(Name, Flags)
            Type = Type.BaseType
        End While
        Return CType(Info.GetValue(Owner), T)
    End Function

    ''' <summary>Types one key into a control, as the keyboard would raise it.</summary>
    Public Sub Press(ByVal Target As Control, ByVal Key As Char)
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Target, New Object() {New KeyPressEventArgs(Key)})
    End Sub

    ''' <summary>The open form with the given name, or Nothing.</summary>
    Public Function OpenForm(ByVal Name As String) As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = Name AndAlso Not f.IsDisposed)
    End Function

    ''' <summary>
    ''' Closes every form as the user would, so that their FormClosing stops their ports and
    ''' timers, and stops the blink timer of each main window's views.
    ''' </summary>
    Public Sub CloseAll()
        ' Updates that the link threads queued may still arrive and show a message.
        Using D As New Dialogs
            ' A link thread may still be handing a reply's events to a form after Stop: a form
            ' closed under it shows an error from that thread, which Mono's X11 driver can
            ' deadlock on. So the forms close once no pool thread is at work.
            WaitUntil(Function()
                          Dim Free, Max, IO As Integer
                          ThreadPool.GetAvailableThreads(Free, IO)
                          ThreadPool.GetMaxThreads(Max, IO)
                          Return Free = Max
                      End Function)
            Pump(0.3)
            For Each Form As Form In Application.OpenForms.Cast(Of Form)().OrderBy(Function(f) TypeOf f Is Software.frmMain).ToList()
                If TypeOf Form Is Software.frmMain Then Field(Of IDisposable)(Form, "Supervisory").Dispose()
                If Not Form.IsDisposed Then Form.Close()
                Form.Dispose()
            Next
            Pump(0.3)
        End Using
    End Sub

End Module

''' <summary>
''' Closes every message box that opens while it lives, answering with Answer, and keeps their
''' texts in Messages.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    ''' <summary>What to do with a dialog of the given form name once it shows; it is closed after.</summary>
    Public ReadOnly Handlers As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly Handled As New HashSet(Of Form)
    ''' <summary>The first failure inside a handler, thrown again when the closer is disposed.</summary>
    Private Failure As Exception
    ' Two timers: a tick does not fire again while it runs, and the message boxes that a
    ' handler brings up must still be closed.
    Private WithEvents BoxTicker As New System.Windows.Forms.Timer With {.Interval = 50}
    Private WithEvents FormTicker As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New(Optional ByVal Answer As DialogResult = DialogResult.OK)
        Me.Answer = Answer
        BoxTicker.Start()
        FormTicker.Start()
    End Sub

    Private Sub BoxTicker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles BoxTicker.Tick
        For Each Form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Form.GetType().Name = "MessageBoxForm" Then
                ' Mono's message box draws its text from a private string field.
                Messages.Add(String.Join(" ", Form.GetType().GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(Form)))) & " " & Form.Text)
                Form.DialogResult = Answer
                Form.Close()
            End If
        Next
    End Sub

    Private Sub FormTicker_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles FormTicker.Tick
        For Each Form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Handlers.ContainsKey(Form.Name) AndAlso Form.Visible AndAlso Handled.Add(Form) Then
                Try
                    Handlers(Form.Name)(Form)
                Catch ex As Exception
                    If Failure Is Nothing Then Failure = ex
                Finally
                    Form.Close()
                End Try
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        BoxTicker.Dispose()
        FormTicker.Dispose()
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub
End Class

''' <summary>The panel stand-in, started on a pseudo-terminal of its own.</summary>
Public Class PanelStandIn
    Implements IDisposable

    Public ReadOnly PortName As String
    Private ReadOnly Process As Process

    ''' <summary>PortName is a fresh path, or one that the port lists show, such as /dev/ttyUSB7.</summary>
    Public Sub New(ByVal Protocol As String, Optional ByVal Addresses As String = "1,2", Optional ByVal PortName As String = Nothing)
        Me.PortName = If(PortName, "/tmp/ttyTEST" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Dim Info As New ProcessStartInfo("python3", String.Format("""{0}"" {1} --protocol {2} --addresses {3}", Path.Combine(BinFolder, "..", "stubs", "panel.py"), Me.PortName, Protocol, Addresses))
        Info.UseShellExecute = False
        Info.RedirectStandardInput = True
        Info.RedirectStandardOutput = True
        Info.EnvironmentVariables.Remove("LD_PRELOAD")
        Process = Process.Start(Info)
        If Process.StandardOutput.ReadLine() Is Nothing Then Throw New Exception("The panel stand-in did not start.")
    End Sub

    Public Sub Send(ByVal Line As String)
        Process.StandardInput.WriteLine(Line)
        Process.StandardInput.Flush()
        Thread.Sleep(50)
    End Sub

    ''' <summary>The state of one panel, as the stand-in prints it.</summary>
    Public Function State(ByVal Address As Integer) As String
        Process.StandardInput.WriteLine("dump " & Address.ToString())
        Process.StandardInput.Flush()
        Return Process.StandardOutput.ReadLine()
    End Function

    ''' <summary>Stops the stand-in with SIGTERM (Mono's Kill sends SIGKILL), so that it removes its link.</summary>
    Public Sub [Stop]()
        If Not Process.HasExited Then
            Process.StandardInput.Close()
            Process.Start("kill", Process.Id.ToString()).WaitForExit()
            Process.WaitForExit()
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub
End Class
