' Runs a serial-port test window: it lets the user set port parameters, build an ordered list of
' functions, send one of 24 numbered commands through the AC object, and log the resulting events.
' InitLiteralDatabase must run first, because every caption, list entry and default value is then
' fetched by name from the LITERAIS table with Rows.Find, and Find needs the primary key set
' there. On Connect, each ListBox1 string goes through ParseFunction and is passed to
' AC.FunctionAdd after AC.Open. On Execute, the hex text boxes are converted to numbers and passed
' to the CMD method picked in ListBox2. AC's event handlers write timestamped lines into ListBox3
' and exception text into ListBox4, going through Invoke and CollectionAdd.
Imports System.IO.Ports
Imports System.Data
Imports Database_Interface
Imports SolreLix
Imports SolreLix.cssAC

Public Class frmANC

    ''' <summary>
    ''' Has the same signature as CollectionAdd, so the event handlers can pass it to Control.Invoke
    ''' along with an argument array.
    ''' </summary>
    Private Delegate Sub CollectionAdd_Delegate(ByVal Collection As Object, ByVal Value As Object)
    Private Delegate Sub ObjectSet_Delegate(ByVal [Object] As Object, ByVal Value As Object)

    ' Database Interface Class
    Private cdbiMain As cssDI

    ' Global Tables
    Private dsMain As New DataSet

    ' Global Constants
    Public FormName As String = "frmANC"
    ''' <summary>
    ''' Names the LITERAIS column that every Find(...).Item(Language) lookup reads, so it must match
    ''' one of the column aliases in the literals query: PORTUGUES, ESPANHOL or INGLES.
    ''' </summary>
    Public Language As String = "PORTUGUES"
    ''' <summary>
    ''' Quoted into the privilege query together with FormName; single quotes are doubled first, so
    ''' a name such as O'Neil becomes 'O''Neil'.
    ''' </summary>
    Public UserName As String = "Admin"

    ' Global Variables
    Private StartTimer As Double

    ''' <summary>
    ''' Declared WithEvents so the Handles AC.OnWrite and related clauses attach as soon as Load
    ''' assigns the field; until then no handler runs.
    ''' </summary>
    Private WithEvents AC As cssAC

    Private Sub frmANC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If any Find below gets no row, it returns Nothing and the .Item call throws. The Catch
        ' then shows the message and the rest of Load is skipped, including Controls_Enabled and
        ' the creation of AC.
        Try

            ' Init Database
            InitLiteralDatabase()

            ' Init Labels
            InitLabels()

            ' Load Com Ports
            For a As Integer = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                ' Lists the port names reported by My.Computer.Ports; with none found, ComboBox1
                ' stays empty and Connect shows ErrorMessage1.
                ComboBox1.Items.Add(My.Computer.Ports.SerialPortNames(a))
            Next
            If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0

            ' Load ComboBox2
            For a As Integer = 0 To 7
                ' Entries come from rows ComboBox2.0 to ComboBox2.7. Connect converts the selected
                ' text straight to Integer, so these literals must be numeric strings.
                ComboBox2.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox2." & a.ToString).Item(Language))
            Next
            If ComboBox2.Items.Count > 0 Then ComboBox2.SelectedIndex = 2

            ' Load ComboBox3
            For a As Integer = 0 To 4
                ' Connect also converts these five entries to Integer. The default index 4 selects
                ' the fifth row, ComboBox3.4.
                ComboBox3.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox3." & a.ToString).Item(Language))
            Next
            If ComboBox3.Items.Count > 0 Then ComboBox3.SelectedIndex = 4

            ' Load ComboBox4
            For a As Integer = 0 To 2
                ' Connect reads only the index here (0 None, 1 Even, 2 Odd), so the literal rows
                ' must be stored in that order.
                ComboBox4.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox4." & a.ToString).Item(Language))
            Next
            If ComboBox4.Items.Count > 0 Then ComboBox4.SelectedIndex = 0

            ' Load ComboBox5
            For a As Integer = 0 To 2
                ' Index order must match Connect's mapping: 0 None, 1 One, 2 Two. The default
                ' index 1 selects One.
                ComboBox5.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox5." & a.ToString).Item(Language))
            Next
            If ComboBox5.Items.Count > 0 Then ComboBox5.SelectedIndex = 1

            ' Load ComboBox6
            For a As Integer = 0 To 3
                ' The index chooses the template row ListBox1.0 to ListBox1.3 in
                ' ToolStripButton5_Click, and it chooses the enable layout in Controls_Enabled.
                ComboBox6.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox6." & a.ToString).Item(Language))
            Next
            If ComboBox6.Items.Count > 0 Then ComboBox6.SelectedIndex = 0

            ' Load ComboBox7
            For a As Integer = 0 To 4
                ' The selected text replaces @PIN. ParseFunction recognises only DTR, RTS, DCD,
                ' CTS and DSR once spaces are removed, so these literals must match one of them.
                ComboBox7.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox7." & a.ToString).Item(Language))
            Next
            If ComboBox7.Items.Count > 0 Then ComboBox7.SelectedIndex = 0

            ' Load ComboBox8
            For a As Integer = 0 To 1
                ' The selected text replaces @STATE, and ParseFunction recognises only LOW and
                ' HIGH.
                ComboBox8.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox8." & a.ToString).Item(Language))
            Next
            If ComboBox8.Items.Count > 0 Then ComboBox8.SelectedIndex = 0

            ' Load ComboBox9
            For a As Integer = 0 To 14
                ' Execute maps these 15 indexes, 0 to 14, to eSequence values in a fixed order, so
                ' the literal rows must follow that order.
                ComboBox9.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox9." & a.ToString).Item(Language))
            Next
            If ComboBox9.Items.Count > 0 Then ComboBox9.SelectedIndex = 0

            ' Load ComboBox10
            For a As Integer = 0 To 1
                ' Execute maps index 0 to eOscillator.Enabled and index 1 to Disabled.
                ComboBox10.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ComboBox10." & a.ToString).Item(Language))
            Next
            If ComboBox10.Items.Count > 0 Then ComboBox10.SelectedIndex = 0

            ' Init TextBoxes
            TextBox1.MaxLength = 5
            ' MaxLength sets both the input limit and the target length of the zero padding in
            ' TextBox2To8_Leave: 5 decimal digits here, 2 hex digits for TextBox2 to TextBox7, and
            ' 4 hex digits for TextBox8.
            TextBox1.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)
            TextBox2.MaxLength = 2
            TextBox2.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox2").Item(Language)
            TextBox3.MaxLength = 2
            TextBox3.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox3").Item(Language)
            TextBox4.MaxLength = 2
            TextBox4.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox4").Item(Language)
            TextBox5.MaxLength = 2
            TextBox5.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox5").Item(Language)
            TextBox6.MaxLength = 2
            TextBox6.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox6").Item(Language)
            TextBox7.MaxLength = 2
            TextBox7.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox7").Item(Language)
            TextBox8.MaxLength = 4
            TextBox8.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox8").Item(Language)

            ' Add Default Function
            ListBox1.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ListBox1.0").Item(Language).Replace("@TIMEOUT", TextBox1.Text))
            ' Seeds the function list with template ListBox1.0, with @TIMEOUT replaced by
            ' TextBox1's default, so Connect always has at least one entry unless the user removes
            ' it.
            ListBox1.SelectedIndex = 0

            ' Load ListBox2
            For a As Integer = 0 To 23
                ' The 24 command names follow the index order used by Execute (index n calls
                ' CMD_nn in hex, so 10 calls CMD_0A) and by ListBox2_SelectedIndexChanged (status
                ' row StatusStrip1.n).
                ListBox2.Items.Add(dsMain.Tables("LITERAIS").Rows.Find("ListBox2." & a.ToString).Item(Language))
            Next
            ListBox1.SelectedIndex = 0

            ' Set Controls Enabled State
            Controls_Enabled(True)

            ' Create a new AC class instance
            AC = New cssAC(250, 2, 10, eProtocol.NATIVE) ' Instance new AC class

        Catch ex As Exception : MsgBox("Class frmANC: Sub frmANC_Load" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Connect
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        ' Connect. Port settings are read from the combo boxes, AC is opened, and every listed
        ' function is registered before the controls are locked.
        Try
            If Not ComboBox1.Text = "" Then

                ' Open Com Port
                Dim COMPort As String = ComboBox1.SelectedItem.ToString
                ' SelectedItem holds the literal string, so CType parses it. A non-numeric literal
                ' throws here, and the Catch below calls AC.Close.
                Dim COMBaud As Integer = CType(ComboBox2.SelectedItem, Integer)
                Dim COMData As Integer = CType(ComboBox3.SelectedItem, Integer)
                Dim COMParity As Parity
                ' An index outside 0 to 2 leaves COMParity at its default value 0, which is
                ' Parity.None. The same holds for StopBits below, whose value 0 is StopBits.None.
                Select Case ComboBox4.SelectedIndex
                    Case 0 : COMParity = Parity.None
                    Case 1 : COMParity = Parity.Even
                    Case 2 : COMParity = Parity.Odd
                End Select

                Dim COMStop As StopBits
                Select Case ComboBox5.SelectedIndex
                    Case 0 : COMStop = StopBits.None
                    Case 1 : COMStop = StopBits.One
                    Case 2 : COMStop = StopBits.Two
                End Select
                AC.FunctionClear()
                ' The controls are disabled only after Open and every FunctionAdd return. An
                ' exception on the way closes the port and leaves the form in its disconnected
                ' layout.
                AC.Open(COMPort, COMBaud, COMData, COMParity, COMStop)

                ' Add Functions
                Dim Fcn As eFunction, Pin As ePin, Stt As eState, Tou As Integer
                ' Entries are registered in display order, so the up and down buttons decide the
                ' order of the FunctionAdd calls. For example, "SET(DTR, HIGH)" gives Set, DTR,
                ' HIGH and a timeout of 0.
                For a As Integer = 0 To ListBox1.Items.Count - 1
                    ParseFunction(CType(ListBox1.Items(a), String), Fcn, Pin, Stt, Tou)
                    ' CType to UInt32 throws OverflowException for a negative timeout. TextBox1
                    ' accepts only digits, but a template's own number could still be negative.
                    AC.FunctionAdd(Fcn, Pin, Stt, CType(Tou, UInt32))
                Next

                ' Disable Controls
                Controls_Enabled(False)
            Else
                ' ErrorMessage1 is shown when ComboBox1 has no text, which is the case when no
                ' serial port was listed.
                MsgBox(dsMain.Tables("LITERAIS").Rows.Find("ErrorMessage1").Item(Language), vbCritical, Text) ' Port can not be null
            End If

        Catch ex As Exception : AC.Close() : MsgBox("Class frmANC: Sub ToolStripButton1_Click" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Disconnect
    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Disconnect closes AC first and then restores the editable layout; if Close throws, the
        ' controls stay locked.
        Try

            ' Close COM Port
            AC.Close()

            ' Enable Controls
            Controls_Enabled(True)

        Catch ex As Exception : MsgBox("Class frmANC: Sub ToolStripButton2_Click" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Execute
    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Try

            ' Every event timestamp is printed relative to this value. For example, CommTimer
            ' 100.0125 against a StartTimer of 100.0 gives 1000 × 0.0125 = 12.5, shown as
            ' 00012.50000000.
            StartTimer = Microsoft.VisualBasic.DateAndTime.Timer

            ' Each box holds hex text, parsed with base 16 ("1F" gives 31) and then narrowed to
            ' Byte. The Leave handler keeps these values within the ranges it checks.
            Dim DATA As Byte = System.Convert.ToInt32(TextBox2.Text, 16)
            Dim IDEV As Byte = System.Convert.ToInt32(TextBox3.Text, 16)
            Dim CHAN As Byte = System.Convert.ToInt32(TextBox4.Text, 16)
            Dim CLIR As Byte = System.Convert.ToInt32(TextBox5.Text, 16)
            Dim CHDA As Byte = System.Convert.ToInt32(TextBox6.Text, 16)

            ' The index order must match the ComboBox9 rows; when nothing is selected, SEQU keeps
            ' its default value.
            Dim SEQU As eSequence
            Select Case ComboBox9.SelectedIndex
                Case 0 : SEQU = eSequence.A
                Case 1 : SEQU = eSequence.A5
                Case 2 : SEQU = eSequence.R8
                Case 3 : SEQU = eSequence.R10
                Case 4 : SEQU = eSequence.M
                Case 5 : SEQU = eSequence.M5
                Case 6 : SEQU = eSequence.F1_A
                Case 7 : SEQU = eSequence.SISTEM_F
                Case 8 : SEQU = eSequence.A5M
                Case 9 : SEQU = eSequence.MM
                Case 10 : SEQU = eSequence.R8S
                Case 11 : SEQU = eSequence.A5MC
                Case 12 : SEQU = eSequence.A5MP
                Case 13 : SEQU = eSequence.R8E
                Case 14 : SEQU = eSequence.R8I
            End Select

            Dim OSCI As eOscillator
            Select Case ComboBox10.SelectedIndex
                Case 0 : OSCI = eOscillator.Enabled
                Case 1 : OSCI = eOscillator.Disabled
            End Select

            Dim ADDR As Byte = System.Convert.ToInt32(TextBox7.Text, 16)
            ' TextBox8 holds up to 4 hex digits, capped by its Leave handler at 2047, so "07FF"
            ' becomes 2047 and fits in UInt16.
            Dim TOUT As UInt16 = System.Convert.ToInt32(TextBox8.Text, 16)

            ' The index selects the command, and each command takes only the arguments it needs.
            ' With no selection (-1) no case matches and nothing is sent, although StartTimer has
            ' already been reset.
            Select Case ListBox2.SelectedIndex
                Case 0 : AC.CMD_00(DATA)
                Case 1 : AC.CMD_01(DATA)
                Case 2 : AC.CMD_02(DATA)
                Case 3 : AC.CMD_03(DATA)
                Case 4 : AC.CMD_04(DATA)
                Case 5 : AC.CMD_05(DATA)
                Case 6 : AC.CMD_06(DATA)
                Case 7 : AC.CMD_07(DATA, IDEV)
                Case 8 : AC.CMD_08(DATA)
                Case 9 : AC.CMD_09(DATA)
                Case 10 : AC.CMD_0A(DATA)
                Case 11 : AC.CMD_0B(DATA)
                Case 12 : AC.CMD_0C(DATA)
                Case 13 : AC.CMD_0D(DATA)
                Case 14 : AC.CMD_0E(DATA)
                Case 15 : AC.CMD_0F(DATA)
                Case 16 : AC.CMD_10(DATA, IDEV)
                Case 17 : AC.CMD_11(DATA, OSCI)
                Case 18 : AC.CMD_12(DATA, ADDR)
                Case 19 : AC.CMD_13(DATA, TOUT)
                Case 20 : AC.CMD_14(DATA, IDEV, CLIR)
                Case 21 : AC.CMD_15(DATA, IDEV, CHDA)
                Case 22 : AC.CMD_16(DATA, IDEV, CHAN, SEQU)
                ' CMD_17 receives the local clock at the moment of the click.
                Case 23 : AC.CMD_17(DATA, Now)
            End Select
        Catch ex As Exception : MsgBox("Class frmANC: Sub ToolStripButton3_Click" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Clear
    Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        ' Clear empties the traffic log (ListBox3) and the exception log (ListBox4).
        ' Controls_Enabled keeps this button enabled in both states.
        Try

            ' Clear List Box
            ListBox3.Items.Clear()
            ListBox4.Items.Clear()

        Catch ex As Exception : MsgBox("Class frmANC: Sub ToolStripButton4_Click" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ''' <summary>
    ''' Adds a function built from the chosen template and the current pin, state and timeout to the
    ''' end of ListBox1.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Try
            ' Starts from the ComboBox6 text, which is kept only when the index is outside 0 to 3;
            ' otherwise the matching ListBox1.n template replaces it.
            Dim Str As String = CType(ComboBox6.SelectedItem, String)
            Select Case ComboBox6.SelectedIndex
                Case 0 : Str = CType(dsMain.Tables("LITERAIS").Rows.Find("ListBox1.0").Item(Language), String)
                Case 1 : Str = CType(dsMain.Tables("LITERAIS").Rows.Find("ListBox1.1").Item(Language), String)
                Case 2 : Str = CType(dsMain.Tables("LITERAIS").Rows.Find("ListBox1.2").Item(Language), String)
                Case 3 : Str = CType(dsMain.Tables("LITERAIS").Rows.Find("ListBox1.3").Item(Language), String)
            End Select
            ' Placeholders the template lacks are left as they are. For example, a template
            ' "GET(@PIN, @STATE, @TIMEOUT)" with DTR, HIGH and 500 becomes "GET(DTR, HIGH, 500)",
            ' which ParseFunction splits back into four parts.
            Str = Str.Replace("@PIN", CType(ComboBox7.SelectedItem, String))
            Str = Str.Replace("@STATE", CType(ComboBox8.SelectedItem, String))
            Str = Str.Replace("@TIMEOUT", TextBox1.Text)
            ListBox1.Items.Add(Str)
            ListBox1.SelectedIndex = ListBox1.Items.Count - 1
        Catch ex As Exception : MsgBox("Class frmANC: Sub ToolStripButton5_Click" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ''' <summary>
    ''' Removes the selected function and keeps a selection near the removed one.
    ''' </summary>
    Private Sub ToolStripButton6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        Try
            Dim Ind As Integer = ListBox1.SelectedIndex
            ' With three items and index 2 removed, two remain. Ind 2 is past the last index 1, so
            ' index 1 is selected; removing index 0 instead selects the item that moved up into
            ' slot 0.
            If Ind >= 0 Then ListBox1.Items.RemoveAt(Ind)
            If ListBox1.Items.Count > 0 Then
                If Ind <= ListBox1.Items.Count - 1 Then
                    ListBox1.SelectedIndex = Ind
                Else
                    ListBox1.SelectedIndex = Ind - 1
                End If
            End If
        Catch ex As Exception : MsgBox("Class frmANC: Sub ToolStripButton6_Click" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ''' <summary>
    ''' Moves the selected function up one place by swapping it with the item above. Index 0 and no
    ''' selection both fail the &gt; 0 test, so nothing moves.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        Try
            If ListBox1.SelectedIndex > 0 Then
                Dim Item As String = CType(ListBox1.Items(ListBox1.SelectedIndex - 1), String)
                ListBox1.Items(ListBox1.SelectedIndex - 1) = ListBox1.Items(ListBox1.SelectedIndex)
                ListBox1.Items(ListBox1.SelectedIndex) = Item
                ListBox1.SelectedIndex = ListBox1.SelectedIndex - 1
            End If
        Catch ex As Exception : MsgBox("Class frmANC: Sub ToolStripButton7_Click" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ''' <summary>
    ''' Moves the selected function down one place. The last item and no selection (-1) fail the
    ''' test, so nothing moves.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        Try
            If ListBox1.SelectedIndex >= 0 And ListBox1.SelectedIndex < ListBox1.Items.Count - 1 Then
                Dim Item As String = CType(ListBox1.Items(ListBox1.SelectedIndex + 1), String)

                ListBox1.Items(ListBox1.SelectedIndex + 1) = ListBox1.Items(ListBox1.SelectedIndex)
                ListBox1.Items(ListBox1.SelectedIndex) = Item

                ListBox1.SelectedIndex = ListBox1.SelectedIndex + 1
            End If
        Catch ex As Exception : MsgBox("Class frmANC: Sub ToolStripButton8_Click" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Function on ComboBox6 SelectedIndexChanged
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        ' Re-applies the layout for the new function type. This also resets the pin, state and
        ' timeout, and ComboBox6 can only change while the controls are enabled.
        Try
            Controls_Enabled(True)
        Catch ex As Exception : MsgBox("Class frmANC: Sub ComboBox6_SelectedIndexChanged" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Allows digit from 0 to 9 on TextBox1 KeyPress event
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Try
            ' Accepts only Backspace (code 8) and the digits 0 to 9. Any other key gets Handled =
            ' True, so it never reaches the text.
            If (Asc(e.KeyChar) = 08) Or ((Asc(e.KeyChar) >= 48) And (Asc(e.KeyChar) <= 57)) Then
                e.KeyChar = e.KeyChar.ToString.ToUpper
            Else
                e.Handled = True
            End If
        Catch ex As Exception : MsgBox("Class frmANC: Sub TextBox1_KeyPress" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Allow numbers between 1 and 99999 in text field 1
    Private Sub TextBox1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Leave
        ' Runs only for TextBox1. Text that is not numeric, or that is outside 1 to 99999 (such as
        ' "0"), is replaced with the TextBox1 default from LITERAIS.
        Dim Flg As Boolean
        Try
            Flg = False
            If Not IsNumeric(sender.Text) Then
                Flg = True
            ElseIf sender Is TextBox1 And (CSng(sender.Text) < 1 Or CSng(sender.Text) > 99999) Then
                Flg = True
            End If
            If sender Is TextBox1 And Flg Then sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)
        Catch ex As Exception : MsgBox("Class frmANC: Sub TextBox1_Leave" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Allows digit from 0 to F on text fields 2 to 8 KeyPress event
    Private Sub TextBox2To8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    Handles TextBox2.KeyPress, TextBox3.KeyPress, TextBox4.KeyPress, TextBox5.KeyPress, TextBox6.KeyPress, TextBox7.KeyPress, TextBox8.KeyPress
        Try
            ' Accepts Backspace, 0 to 9, A to F and a to f; a lowercase letter is turned into
            ' uppercase, so 'a' is entered as 'A'.
            If (Asc(e.KeyChar) = 08) Or ((Asc(e.KeyChar) >= 48) And (Asc(e.KeyChar) <= 57)) Or ((Asc(e.KeyChar) >= 65) And (Asc(e.KeyChar) <= 70)) Or ((Asc(e.KeyChar) >= 97) And (Asc(e.KeyChar) <= 102)) Then
                e.KeyChar = e.KeyChar.ToString.ToUpper
            Else
                e.Handled = True
            End If
        Catch ex As Exception : MsgBox("Class frmANC: Sub TextBox2To8_KeyPress" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Checks the range of text fields 2 to 8 and pads them with zeros
    Private Sub TextBox2To8_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles TextBox2.Leave, TextBox3.Leave, TextBox4.Leave, TextBox5.Leave, TextBox6.Leave, TextBox7.Leave, TextBox8.Leave
        ' sender is typed Object, so .Text and .MaxLength are resolved late-bound at run time.
        ' Empty or out-of-range text is replaced with the box's default literal, and the result is
        ' then zero-padded.
        Dim Flg As Boolean
        Try
            Flg = False
            If sender.Text Is Nothing Then
                Flg = True
            ElseIf sender.text = "" Then
                Flg = True
            ElseIf sender Is TextBox2 And (System.Convert.ToInt32(CStr(sender.Text), 16) < 0 Or System.Convert.ToInt32(CStr(sender.Text), 16) > 31) Then
                Flg = True
            ElseIf sender Is TextBox3 And (System.Convert.ToInt32(CStr(sender.Text), 16) < 0 Or System.Convert.ToInt32(CStr(sender.Text), 16) > 11) Then
                Flg = True
            ElseIf sender Is TextBox4 And (System.Convert.ToInt32(CStr(sender.Text), 16) < 0 Or System.Convert.ToInt32(CStr(sender.Text), 16) > 7) Then
                Flg = True
            ElseIf sender Is TextBox5 And (System.Convert.ToInt32(CStr(sender.Text), 16) < 0 Or System.Convert.ToInt32(CStr(sender.Text), 16) > 255) Then
                Flg = True
            ElseIf sender Is TextBox6 And (System.Convert.ToInt32(CStr(sender.Text), 16) < 0 Or System.Convert.ToInt32(CStr(sender.Text), 16) > 255) Then
                Flg = True
            ElseIf sender Is TextBox7 And (System.Convert.ToInt32(CStr(sender.Text), 16) < 0 Or System.Convert.ToInt32(CStr(sender.Text), 16) > 63) Then
                Flg = True
            ElseIf sender Is TextBox8 And (System.Convert.ToInt32(CStr(sender.Text), 16) < 0 Or System.Convert.ToInt32(CStr(sender.Text), 16) > 2047) Then
                Flg = True
            End If
            If sender Is TextBox2 And Flg Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox2").Item(Language)
            ElseIf sender Is TextBox3 And Flg Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox3").Item(Language)
            ElseIf sender Is TextBox4 And Flg Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox4").Item(Language)
            ElseIf sender Is TextBox5 And Flg Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox5").Item(Language)
            ElseIf sender Is TextBox6 And Flg Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox6").Item(Language)
            ElseIf sender Is TextBox7 And Flg Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox7").Item(Language)
            ElseIf sender Is TextBox8 And Flg Then
                sender.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox8").Item(Language)
            End If
            ' Left-pads to MaxLength, so "7F" in TextBox8 becomes "007F" and "5" in TextBox4
            ' becomes "05".
            While sender.Text.Length < sender.MaxLength
                sender.Text = "0" + sender.Text
            End While
        Catch ex As Exception : MsgBox("Class frmANC: Sub TextBox2To8_Leave" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Change status bar according to the command selected
    Public Sub ListBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ' Replaces the status bar content with the StatusStrip1.n literal for the selected
        ' command; with no selection the bar is left empty.
        StatusStrip1.Items.Clear()
        Select Case ListBox2.SelectedIndex
            Case 0 : StatusStrip1.Items.Add(GetStatusLabel(0))
            Case 1 : StatusStrip1.Items.Add(GetStatusLabel(1))
            Case 2 : StatusStrip1.Items.Add(GetStatusLabel(2))
            Case 3 : StatusStrip1.Items.Add(GetStatusLabel(3))
            Case 4 : StatusStrip1.Items.Add(GetStatusLabel(4))
            Case 5 : StatusStrip1.Items.Add(GetStatusLabel(5))
            Case 6 : StatusStrip1.Items.Add(GetStatusLabel(6))
            Case 7 : StatusStrip1.Items.Add(GetStatusLabel(7))
            Case 8 : StatusStrip1.Items.Add(GetStatusLabel(8))
            Case 9 : StatusStrip1.Items.Add(GetStatusLabel(9))
            Case 10 : StatusStrip1.Items.Add(GetStatusLabel(10))
            Case 11 : StatusStrip1.Items.Add(GetStatusLabel(11))
            Case 12 : StatusStrip1.Items.Add(GetStatusLabel(12))
            Case 13 : StatusStrip1.Items.Add(GetStatusLabel(13))
            Case 14 : StatusStrip1.Items.Add(GetStatusLabel(14))
            Case 15 : StatusStrip1.Items.Add(GetStatusLabel(15))
            Case 16 : StatusStrip1.Items.Add(GetStatusLabel(16))
            Case 17 : StatusStrip1.Items.Add(GetStatusLabel(17))
            Case 18 : StatusStrip1.Items.Add(GetStatusLabel(18))
            Case 19 : StatusStrip1.Items.Add(GetStatusLabel(19))
            Case 20 : StatusStrip1.Items.Add(GetStatusLabel(20))
            Case 21 : StatusStrip1.Items.Add(GetStatusLabel(21))
            Case 22 : StatusStrip1.Items.Add(GetStatusLabel(22))
            Case 23 : StatusStrip1.Items.Add(GetStatusLabel(23))
        End Select
    End Sub

    ' Select all (Control-A) and Copy (Control-C) text from listbox
    Private Sub ListBox3_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListBox3.KeyUp
        ' Ctrl+A selects every log line. Ctrl+C joins the selected lines with newlines and copies
        ' them, and copies nothing when no line is selected, because Txt is still Nothing.
        Dim Txt As String, Item As String
        Try
            If e.Control Then
                Select Case e.KeyCode
                    Case Keys.A
                        sender.SelectedItems.Clear()
                        For I As Integer = 0 To sender.Items.Count - 1
                            sender.SelectedIndices.Add(I)
                        Next
                    Case Keys.C
                        Txt = Nothing
                        For Each Item In sender.SelectedItems
                            If Txt Is Nothing Then Txt = Item Else Txt = Txt & Environment.NewLine & Item
                        Next
                        If Txt IsNot Nothing Then My.Computer.Clipboard.SetText(Txt)
                End Select
            End If
        Catch ex As Exception : MsgBox("Class frmAMC: Sub ListBox3_KeyUp" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Subroutine that handles the OnWrite event
    Private Sub AC_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnWrite
        Try
            Dim ThCollectionAdd As New CollectionAdd_Delegate(AddressOf CollectionAdd)
            ' Control.Invoke runs CollectionAdd on the thread that owns ListBox3, so the log line
            ' can be added whichever thread raised the event. A buffer {&H0A, &HFF} is logged as "
            ' -> TxD - 0x0AFF" followed by the relative time.
            ListBox3.Invoke(ThCollectionAdd, New Object() {ListBox3.Items, " -> TxD - 0x" & ByteArrayToHexString(Buffer) & " (" & Format(1000 * (CommTimer - StartTimer), "00000.00000000") & ")"})
        Catch ex As Exception : MsgBox("Class frmANC: Sub AC_OnWrite" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Subroutine that handles the OnRead event
    Private Sub AC_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnRead
        Try
            Dim ThCollectionAdd As New CollectionAdd_Delegate(AddressOf CollectionAdd)
            ' Same format as OnWrite, marked "<- RxD" for received bytes.
            ListBox3.Invoke(ThCollectionAdd, New Object() {ListBox3.Items, " <- RxD - 0x" & ByteArrayToHexString(Buffer) & " (" & Format(1000 * (CommTimer - StartTimer), "00000.00000000") & ")"})
        Catch ex As Exception : MsgBox("Class frmANC: Sub AC_OnRead" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Subroutine that handles the OnBusy event
    Public Sub AC_OnBusy(ByVal Port As String) Handles AC.OnBusy
        Try
            Dim ThCollectionAdd As New CollectionAdd_Delegate(AddressOf CollectionAdd)
            ' Logs a plain marker line, without a timestamp, through the same Invoke path.
            ListBox3.Invoke(ThCollectionAdd, New Object() {ListBox3.Items, "Busy..."})
        Catch ex As Exception : MsgBox("Class frmANC: Sub AC_OnBusy" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Subroutine that handles the OnIdle event
    Public Sub AC_OnIdle(ByVal Port As String) Handles AC.OnIdle
        Try
            Dim ThCollectionAdd As New CollectionAdd_Delegate(AddressOf CollectionAdd)
            ' Logs a plain marker line, without a timestamp, through the same Invoke path.
            ListBox3.Invoke(ThCollectionAdd, New Object() {ListBox3.Items, "Idle..."})
        Catch ex As Exception : MsgBox("Class frmANC: Sub AC_OnIdle" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Subroutine that handles the OnSet event
    Private Sub AC_OnSet(ByVal Port As String, ByVal Pin As ePin, ByVal State As eState, ByVal CommTimer As Double) Handles AC.OnSet
        Try
            Dim ThCollectionAdd As New CollectionAdd_Delegate(AddressOf CollectionAdd)
            ' Pin and State are printed by enum name, for example " -> DTR - HIGH", followed by
            ' the relative time.
            ListBox3.Invoke(ThCollectionAdd, New Object() {ListBox3.Items, " -> " & Pin.ToString & " - " & State.ToString & " (" & Format(1000 * (CommTimer - StartTimer), "00000.00000000") & ")"})
        Catch ex As Exception : MsgBox("Class frmANC: Sub AC_OnSet" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Subroutine that handles the OnGet event
    Private Sub AC_OnGet(ByVal Port As String, ByVal Pin As ePin, ByVal State As eState, ByVal CommTimer As Double) Handles AC.OnGet
        Try
            Dim ThCollectionAdd As New CollectionAdd_Delegate(AddressOf CollectionAdd)
            ' Same format as OnSet, marked "<-".
            ListBox3.Invoke(ThCollectionAdd, New Object() {ListBox3.Items, " <- " & Pin.ToString & " - " & State.ToString & " (" & Format(1000 * (CommTimer - StartTimer), "00000.00000000") & ")"})
        Catch ex As Exception : MsgBox("Class frmANC: Sub AC_OnGet" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Subroutine that handles the OnException event
    Private Sub AC_OnException(ByVal Port As String, ByVal Exception As Exception) Handles AC.OnException
        ' Writes each CRLF-separated line of the exception message as its own ListBox4 entry.
        Dim Message As String, ThCollectionAdd As CollectionAdd_Delegate
        Try
            Message = Exception.Message
            ThCollectionAdd = New CollectionAdd_Delegate(AddressOf CollectionAdd)
            While Message.IndexOf(vbCrLf) >= 0
                ListBox4.Invoke(ThCollectionAdd, New Object() {ListBox4.Items, Mid(Message, 1, Message.IndexOf(vbCrLf))})
                ' Mid is 1-based while IndexOf is 0-based, so the +3 skips both CRLF characters.
                ' For "A" & vbCrLf & "B", IndexOf gives 1, the line "A" is logged, and
                ' Mid(Message, 4, 1) leaves "B".
                Message = Mid(Message, Message.IndexOf(vbCrLf) + 3, Message.Length - Message.IndexOf(vbCrLf) - 2)
            End While
            ListBox4.Invoke(ThCollectionAdd, New Object() {ListBox4.Items, Message})
        Catch ex As Exception : MsgBox("Class frmANC: Sub AC_OnException" & vbCrLf & ex.Message, vbCritical, Text) : End Try
    End Sub

    ' Subroutine to set an object property
    Private Sub ObjectSet(ByVal [Object] As Object, ByVal Value As Object)
        [Object] = Value
    End Sub

    ' Subroutine to add an item to a collection (thread)
    Private Sub CollectionAdd(ByVal Collection As Object, ByVal Value As Object)
        ' Collection is Object, so Add is bound late. Invoke runs this on the UI thread.
        Collection.Add(Value)
    End Sub

    ' Load Settings
    Private Sub LoadSetting(ByVal Collection As ComboBox.ObjectCollection, ByVal Settings As String)
        ' Adds each piece that ends with ";". For "9600;19200;" it adds 9600 and 19200; text after
        ' the last semicolon is not added, and a string with no semicolon adds nothing.
        Do
            If Settings.IndexOf(";") > -1 Then
                Collection.Add(Mid(Settings, 1, Settings.IndexOf(";")))
                Settings = Mid(Settings, Settings.IndexOf(";") + 2, Settings.Length - (Settings.IndexOf(";") + 1))
            End If
        Loop While Settings.IndexOf(";") >= 0
    End Sub

    ' Enables or disables the controls
    Private Sub Controls_Enabled(ByVal Enabled As Boolean)

        ' Objects 1-7
        ControlBox = Enabled
        ' Connect is enabled only while disconnected, Disconnect and Execute only while connected,
        ' and Clear always. ControlBox is off while connected, which removes the title-bar
        ' buttons.
        ToolStripButton1.Enabled = Enabled
        ToolStripButton2.Enabled = Not Enabled
        ToolStripButton3.Enabled = Not Enabled
        ToolStripButton4.Enabled = True
        ComboBox1.Enabled = Enabled
        ComboBox2.Enabled = Enabled
        ComboBox3.Enabled = Enabled
        ComboBox4.Enabled = Enabled
        ComboBox5.Enabled = Enabled
        ComboBox6.Enabled = Enabled

        ' Objects 8-10
        Select Case ComboBox6.SelectedIndex
            Case 0
                ComboBox7.SelectedIndex = -1
                ComboBox8.SelectedIndex = -1
                TextBox1.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)
                ComboBox7.Enabled = False
                ComboBox8.Enabled = False
                TextBox1.Enabled = Enabled
            Case 1
                ComboBox7.SelectedIndex = 0
                ComboBox8.SelectedIndex = 0
                TextBox1.Text = ""
                ComboBox7.Enabled = Enabled
                ComboBox8.Enabled = Enabled
                TextBox1.Enabled = False
            Case 2
                ComboBox7.SelectedIndex = 0
                ComboBox8.SelectedIndex = 0
                TextBox1.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)
                ComboBox7.Enabled = Enabled
                ComboBox8.Enabled = Enabled
                TextBox1.Enabled = Enabled
            Case 3
                ComboBox7.SelectedIndex = -1
                ComboBox8.SelectedIndex = -1
                TextBox1.Text = dsMain.Tables("LITERAIS").Rows.Find("TextBox1").Item(Language)
                ComboBox7.Enabled = False
                ComboBox8.Enabled = False
                TextBox1.Enabled = Enabled
        End Select
        ToolStrip2.Enabled = Enabled
        ListBox1.Enabled = Enabled
        ' Clearing the selection on connect leaves the up, down and remove actions with nothing to
        ' act on.
        If Enabled = False Then ListBox1.SelectedIndex = -1

    End Sub

    ' Checks whether the string contains a valid value as a function for the communication array
    Private Sub ParseFunction(ByVal Str As String, ByRef Fcn As eFunction, ByRef Pin As ePin, ByRef Stt As eState, ByRef Tou As Integer)
        ' Splits a string such as "GET(DTR,HIGH,500)" into the 1-based Collection GET, DTR, HIGH,
        ' 500. The name is the part before "(", the rest before the closing parenthesis is split
        ' at commas, and Lst(n) is read by position.
        Dim Lst As New Collection
        Str = Str.Replace(" ", "")
        ' A string without "(" makes IndexOf return -1, and Mid with a negative length throws
        ' ArgumentException, which Connect's Catch handles.
        Lst.Add(Mid(Str, 1, Str.IndexOf("(")))
        Str = Mid(Str, Str.IndexOf("(") + 2, Str.Length - Str.IndexOf("(") - 2)
        While Str.IndexOf(",") >= 0
            Lst.Add(Mid(Str, 1, Str.IndexOf(",")))
            Str = Mid(Str, Str.IndexOf(",") + 2, Str.Length - Str.IndexOf(",") - 1)
        End While
        Lst.Add(Str)
        ' An unrecognised name, pin or state leaves the matching ByRef output as the caller had
        ' it, since no case assigns it.
        Select Case Lst(1)
            ' WRITE and DELAY take only a timeout as their first argument; pin and state are set
            ' to NONE.
            Case "WRITE" : Fcn = eFunction.Write : Pin = ePin.NONE : Stt = eState.NONE : Tou = CType(Lst(2), Integer)
            Case "SET" : Fcn = eFunction.Set
                Select Case Lst(2)
                    Case "DTR" : Pin = ePin.DTR
                    Case "RTS" : Pin = ePin.RTS
                    Case "DCD" : Pin = ePin.DCD
                    Case "CTS" : Pin = ePin.CTS
                    Case "DSR" : Pin = ePin.DSR
                End Select
                Select Case Lst(3)
                    Case "LOW" : Stt = eState.LOW
                    Case "HIGH" : Stt = eState.HIGH
                End Select
                ' SET has no timeout argument, so it is fixed at 0.
                Tou = 0
            Case "GET" : Fcn = eFunction.Get
                Select Case Lst(2)
                    Case "DTR" : Pin = ePin.DTR
                    Case "RTS" : Pin = ePin.RTS
                    Case "DCD" : Pin = ePin.DCD
                    Case "CTS" : Pin = ePin.CTS
                    Case "DSR" : Pin = ePin.DSR
                End Select
                Select Case Lst(3)
                    Case "LOW" : Stt = eState.LOW
                    Case "HIGH" : Stt = eState.HIGH
                End Select
                ' GET reads its timeout from the fourth part, after pin and state.
                Tou = CType(Lst(4), Integer)
            Case "DELAY" : Fcn = eFunction.Delay : Pin = ePin.NONE : Stt = eState.NONE : Tou = CType(Lst(2), Integer)
        End Select
    End Sub

    ' Convert Byte Array to string representing a hex value
    Private Function ByteArrayToHexString(ByVal ByteArray() As Byte) As String
        ' Hex gives uppercase digits with no leading zero, so each byte is padded to two
        ' characters: {&H0A, &HFF} becomes "0AFF". An empty array returns Nothing, which
        ' concatenates as an empty string.
        Dim HexString As String = Nothing
        For C2 As Integer = 0 To ByteArray.Length - 1
            HexString = HexString & New String("0", 2 - Hex(ByteArray(C2)).Length) & Hex(ByteArray(C2))
        Next
        Return HexString
    End Function

    ' Convert string representing a hex value in Byte array
    Private Function HexStringToByteArray(ByVal HexString As String) As Byte()
        ' Reads two characters per byte and grows the array one element at a time: "0AFF" gives
        ' {10, 255}. A trailing odd character is ignored by the integer division, and an empty
        ' string returns Nothing.
        Dim ByteArray() As Byte = Nothing
        For C2 As Integer = 0 To HexString.Length \ 2 - 1
            If ByteArray Is Nothing Then ReDim ByteArray(0) Else ReDim Preserve ByteArray(ByteArray.Length)
            ByteArray(ByteArray.Length - 1) = Convert.ToInt32(Mid(HexString, C2 * 2 + 1, 2), 16)
        Next
        Return ByteArray
    End Function

    ' Init Database
    Private Sub InitLiteralDatabase()

        ' Create Database Interface class
        cdbiMain = New cssDI(sttMain.Default.Default_ConnectionString)

        ' Load Form privileges
        Dim SQL As String = "SELECT T001_B_VISUALIZAR AND T004_B_VISUALIZAR AS VISUALIZAR, T001_B_INCLUIR AND T004_B_INCLUIR AS INCLUIR, T001_B_ALTERAR AND T004_B_ALTERAR AS ALTERAR, T001_B_EXCLUIR AND T004_B_EXCLUIR AS EXCLUIR, T001_B_IMPRIMIR AND T004_B_IMPRIMIR AS IMPRIMIR, T001_B_CONFIRMAR AS CONFIRMAR FROM (T003_NIVEIS_DE_ACESSO INNER JOIN (T001_FORMULARIOS INNER JOIN T004_PRIVILEGIOS_DE_ACESSO ON T001_FORMULARIOS.T001_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T001_I_CODIGO) ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T004_PRIVILEGIOS_DE_ACESSO.T003_I_CODIGO) INNER JOIN T005_USUARIOS ON T003_NIVEIS_DE_ACESSO.T003_I_CODIGO = T005_USUARIOS.T003_I_CODIGO WHERE T001_S_NOME = @FORMULARIO AND T005_S_NOME = @USUARIO"
        ' Single quotes in the name are doubled before it is quoted into the SQL text.
        SQL = SQL.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        SQL = SQL.Replace("@USUARIO", "'" & Replace(UserName, "'", "''") & "'")
        ' The PRIVILEGIOS result is not read anywhere else in this form.
        cdbiMain.OpenTable("PRIVILEGIOS", SQL, dsMain)

        ' Load Form literals
        SQL = "SELECT T002_S_NOME AS NOME, T002_S_PORTUGUES AS PORTUGUES, T002_S_ESPANHOL AS ESPANHOL, T002_S_INGLES AS INGLES FROM T001_FORMULARIOS INNER JOIN T002_LITERAIS ON T001_FORMULARIOS.T001_I_CODIGO = T002_LITERAIS.T001_I_CODIGO WHERE T001_S_NOME = @FORMULARIO"
        SQL = SQL.Replace("@FORMULARIO", "'" & Replace(FormName, "'", "''") & "'")
        cdbiMain.OpenTable("LITERAIS", SQL, dsMain)

        ' Add Index to LITERAIS Table
        Dim key(0) As DataColumn
        ' Setting NOME as the primary key is what lets Rows.Find(name) work. Without a key Find
        ' throws MissingPrimaryKeyException, and duplicate NOME values make this assignment fail.
        key(0) = dsMain.Tables("LITERAIS").Columns("NOME")
        dsMain.Tables("LITERAIS").PrimaryKey = key

    End Sub

    ' Init Labels
    Private Sub InitLabels()
        ' Fills the window title and the captions of the buttons, tabs and labels from LITERAIS
        ' rows of the same name, in the column chosen by Language.
        With dsMain.Tables("LITERAIS").Rows
            Text = .Find("DialogsTitle").Item(Language)
            ToolStripButton1.Text = .Find("ToolStripButton1").Item(Language)
            ToolStripButton2.Text = .Find("ToolStripButton2").Item(Language)
            ToolStripButton3.Text = .Find("ToolStripButton3").Item(Language)
            ToolStripButton4.Text = .Find("ToolStripButton4").Item(Language)
            ToolStripButton5.Text = .Find("ToolStripButton5").Item(Language)
            ToolStripButton6.Text = .Find("ToolStripButton6").Item(Language)
            ToolStripButton7.Text = .Find("ToolStripButton7").Item(Language)
            ToolStripButton8.Text = .Find("ToolStripButton8").Item(Language)
            TabPage1.Text = .Find("TabPage1").Item(Language)
            TabPage2.Text = .Find("TabPage2").Item(Language)
            TabPage3.Text = .Find("TabPage3").Item(Language)
            TabPage4.Text = .Find("TabPage4").Item(Language)
            TabPage5.Text = .Find("TabPage5").Item(Language)
            Label1.Text = .Find("Label1").Item(Language)
            Label2.Text = .Find("Label2").Item(Language)
            Label3.Text = .Find("Label3").Item(Language)
            Label4.Text = .Find("Label4").Item(Language)
            Label5.Text = .Find("Label5").Item(Language)
            Label6.Text = .Find("Label6").Item(Language)
            Label7.Text = .Find("Label7").Item(Language)
            Label8.Text = .Find("Label8").Item(Language)
            Label9.Text = .Find("Label9").Item(Language)
            Label10.Text = .Find("Label10").Item(Language)
            Label11.Text = .Find("Label11").Item(Language)
            Label12.Text = .Find("Label12").Item(Language)
            Label13.Text = .Find("Label13").Item(Language)
            Label14.Text = .Find("Label14").Item(Language)
            Label15.Text = .Find("Label15").Item(Language)
            Label16.Text = .Find("Label16").Item(Language)
            Label17.Text = .Find("Label17").Item(Language)
            Label18.Text = .Find("Label18").Item(Language)
        End With
    End Sub

    ' Get Status Label
    Private Function GetStatusLabel(ByVal Index As Integer) As String
        ' Returns the StatusStrip1.n literal. A missing row makes Find return Nothing, and .Item
        ' then throws to the caller, which has no Catch.
        Dim Item As String
        With dsMain.Tables("LITERAIS").Rows
            Item = .Find("StatusStrip1." & Index.ToString).Item(Language)
        End With
        Return Item
    End Function

End Class
