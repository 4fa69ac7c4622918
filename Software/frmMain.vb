' Declares the main window's state: engine objects from the imported libraries, a DataSet with a
' BindingSource slot, serial-port settings, an alarm collection, public user and language strings,
' Win32 window-messaging imports, and the designer's control fields. The constructor builds the
' controls with InitializeComponent before anything else can touch them. Dispose releases the
' designer's component container and then the base form.
Imports Graphic_Interface
Imports Control_Engine
Imports FenvaRio.cssACM

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " DECLARAÇÕES "

    'ENGENHARIAS
    Dim WithEvents Supervisory As New cssGI.cssSupervisory
    ''' <summary>
    ''' cdbiMain is declared without New, so it stays Nothing until assigned; any member call before
    ''' that throws a NullReferenceException.
    ''' </summary>
    Dim cdbiMain As Database_Interface.cssDI
    Dim cceMain As New cssCE
    'VARIÁVEIS GERAIS
    Dim dsMain As New DataSet
    ''' <summary>
    ''' bsMain, like cdbiMain, is Nothing until assigned, unlike dsMain, which is created with the
    ''' form.
    ''' </summary>
    Dim bsMain As BindingSource
    Dim EventKey As Integer
    ''' <summary>
    ''' Running starts False on every new instance of the form.
    ''' </summary>
    Dim Running As Boolean = False
    ''' <summary>
    ''' The serial-port settings are kept as separate fields. Parity and StopBits use the
    ''' System.IO.Ports enums, so they can go straight into a SerialPort without conversion.
    ''' </summary>
    Dim PortName As String
    Dim BaudRate As Integer
    Dim DataBits As Integer
    Dim Parity As System.IO.Ports.Parity
    Dim StopBits As System.IO.Ports.StopBits
    ''' <summary>
    ''' Alarms is a Visual Basic Collection. It uses 1-based indexes, and adding an item under a key
    ''' that already exists raises an ArgumentException.
    ''' </summary>
    Dim Alarms As New Collection
    'ATALHOS
    Dim T011_S_AUTO_SWITCH As Boolean
    'PUBLIC
    Public FormName As String = "frmMain"
    ''' <summary>
    ''' Language and UserName are public, so code outside the form can read or replace these
    ''' defaults after construction.
    ''' </summary>
    Public Language As String = "PORTUGUES"
    Public UserName As String = "Admin"

    'FUNÇÕES DE ENVIO DE MENSAGEM (PC TO LCN)
    Private Declare Auto Function FindWindow Lib "user32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpWindowName As String) As IntPtr
    ''' <summary>
    ''' SendMessage blocks until the target window has handled the message. Its hWnd can come from
    ''' FindWindow, which returns IntPtr.Zero when no window matches. Declare Auto selects the
    ''' Unicode or ANSI entry point at run time.
    ''' </summary>
    Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

#End Region

    ''' <summary>
    ''' InitializeComponent must run first; until it does, every control field below is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer added no components, and the check avoids a
        ' NullReferenceException. Managed resources are released only when disposing is True, not
        ' during finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, whatever the branch above did.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers in the class attach to these controls with Handles clauses.
    ''' Reassigning a field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripMenuItem4_3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5_3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5_4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6_1_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6_1_2 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These control fields are Friend, so other code in the same assembly can reach the controls
    ''' directly, not only through the form's own methods.
    ''' </summary>
    Friend WithEvents dgvMain As System.Windows.Forms.DataGridView
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem6_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6_2_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripMenuItem4_4 As System.Windows.Forms.ToolStripMenuItem

End Class
