' Links the main form to a supervisory display object, an ACM communication object, an external
' window, the alarm history table and the history grid filter. Events from Supervisory are
' marshalled onto the form's thread with Invoke. The per-alarm Update methods convert cssACM enum
' values into cssAlarm values before passing them to Supervisory. Logical-state changes also go to
' the window titled "Placar Eletrônico - Execução" through a packed SendMessage and are tracked in
' Alarms. UpdateAlarmEvent appends a T010_HISTORICO row and hands dsMain to cdbiMain.Update. Most
' methods catch every exception and show it in a message box, and a failure of that box is
' ignored.
Imports Database_Interface
Imports Graphic_Interface.cssGI
Imports FenvaRio

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below are wired to whatever cssACM instance is
    ''' assigned here; until it is assigned, no ACM handler runs and ACM calls fail.
    ''' </summary>
    Private WithEvents ACM As cssACM

    'Override Abstract Class callbacks

    Private Sub Supervisory_OnRearmAlarm(ByVal Announcer As Byte) Handles Supervisory.OnRearmAlarm
        Try
            ' Invoke runs RearmAlarm on the thread that owns the form and waits for it to finish,
            ' so it can touch controls even if the event is raised from another thread.
            Dim RearmAlarmDelegate As New RearmAlarm_Delegate(AddressOf RearmAlarm)
            Invoke(RearmAlarmDelegate, New Object() {Announcer})
        Catch ex As Exception
            ' The inner Try ignores any failure of MsgBox itself, so no exception leaves the event
            ' handler.
            Try
                MsgBox("Class frmMain: Sub Supervisory_OnRearmAlarm" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub Supervisory_OnAcknowledgeBuzzer(ByVal Announcer As Byte) Handles Supervisory.OnAcknowledgeBuzzer
        Try
            Dim AcknowledgeBuzzerDelegate As New AcknowledgeBuzzer_Delegate(AddressOf AcknowledgeBuzzer)
            Invoke(AcknowledgeBuzzerDelegate, New Object() {Announcer})
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub Supervisory_OnAcknowledgeBuzzer" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' No action is taken here; Port, Buffer and CommTimer are not read, and the same holds for the
    ''' read, busy, idle and timeout handlers below.
    ''' </summary>
    Private Sub ACM_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles ACM.OnWrite
        Try
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnWrite" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub ACM_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles ACM.OnRead
        Try
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnRead" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Public Sub ACM_OnBusy(ByVal Port As String) Handles ACM.OnBusy
        Try
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnBusy" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Public Sub ACM_OnIdle(ByVal Port As String) Handles ACM.OnIdle
        Try
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnIdle" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Public Sub ACM_OnTimeout(ByVal Port As String) Handles ACM.OnTimeout
        Try
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnTimeout" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Public Sub ACM_OnException(ByVal Port As String, ByVal Exception As System.Exception) Handles ACM.OnException
        Try
            ' Append mode (True) adds to Exception.txt in the current working directory and
            ' creates the file if it is missing. Only the message is written, not the port or
            ' stack trace.
            Dim StreamWriter As New IO.StreamWriter("Exception.txt", True)
            StreamWriter.WriteLine(Exception.Message)
            StreamWriter.Flush()
            StreamWriter.Close()
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnException" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    'Supervisory

    Private Sub SendMessage(ByVal Window As String, ByVal Message As Integer, ByVal Announcer As Byte, ByVal LogicalState As Byte)
        ' Announcer-level notifications use this overload, which puts 0 in the alarm byte of the
        ' packed parameter.
        Me.SendMessage(Window, Message, Announcer, 0, LogicalState)
    End Sub
    Private Sub SendMessage(ByVal Window As String, ByVal Message As Integer, ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LogicalState As Byte)
        ' FindWindow looks for an exact window title with any class; if no such window exists it
        ' returns zero and nothing is sent.
        Dim pwnd As IntPtr = FindWindow(Nothing, Window)
        ' Packs three bytes into one Integer: announcer in bits 16-23, alarm in bits 8-15, logical
        ' state in bits 0-7. Example: announcer 3, alarm 5, state 1 gives 196608 + 1280 + 1 =
        ' 197889 (&H030501).
        Dim pParam As Integer = (CInt(Announcer) << 16) Or (CInt(Alarm) << 8) Or CInt(LogicalState)
        Dim pResult As Integer = 0
        ' Passing the IntPtr handle selects a different SendMessage overload from the two
        ' String-based ones in this file.
        If pwnd <> IntPtr.Zero Then SendMessage(pwnd, Message, pParam, pResult)
    End Sub

    'HISTÓRICO

    Private Sub UpdateFilter()
        ' Each checked criterion appends a clause ending in " AND "; when nothing is checked the
        ' filter stays empty, which clears bsMain.Filter.
        Dim Filter As String = ""
        ' Dates use the #month/day/year# literal form of DataColumn expressions. The start date
        ' begins at 00:00:00 and the end date runs to 23:59:59, so both chosen days are included
        ' whole.
        If CheckBox1.Checked Then Filter &= "T010_D_DATA_ALARME >= #" & DateTimePicker1.Value.Month.ToString & "/" & DateTimePicker1.Value.Day.ToString & "/" & DateTimePicker1.Value.Year.ToString & " 00:00:00# AND "
        If CheckBox2.Checked Then Filter &= "T010_D_DATA_ALARME <= #" & DateTimePicker2.Value.Month.ToString & "/" & DateTimePicker2.Value.Day.ToString & "/" & DateTimePicker2.Value.Year.ToString & " 23:59:59# AND "
        ' The code is taken as the selected index plus one, so combo item i must match code i+1;
        ' with no selection the index -1 gives code 0.
        If CheckBox3.Checked Then Filter &= "T007_I_CODIGO = " & (ComboBox1.SelectedIndex + 1).ToString & " AND "
        If CheckBox4.Checked Then Filter &= "T008_I_CODIGO = " & (ComboBox2.SelectedIndex + 1).ToString & " AND "
        ' Removes the trailing " AND " (five characters), e.g. "T007_I_CODIGO = 2 AND " becomes
        ' "T007_I_CODIGO = 2".
        If Filter.Length >= 5 Then Filter = Mid(Filter, 1, Filter.Length - 5)
        ' The filter is assigned only when it changes, so the binding source does not refilter for
        ' the same expression.
        If bsMain.Filter <> Filter Then bsMain.Filter = Filter
    End Sub

    'SUPERVISORY

    'Supervisory (Announcers)

    Private Sub AnnouncerOffline(ByVal Announcer As Byte)
        Try
            ' The external window gets logical state 0 with alarm byte 0, and then the supervisory
            ' view is updated; if the window is absent, only the second step has an effect.
            SendMessage("Placar Eletrônico - Execução", &H2710, Announcer, 0)
            Supervisory.UpdateAnnouncerState(Announcer, cssAnnouncer.eAnnouncerState.Offline)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub AnnouncerOffline" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub AnnouncerOnline(ByVal Announcer As Byte)
        Try
            ' Same message as AnnouncerOffline but with logical state 1.
            SendMessage("Placar Eletrônico - Execução", &H2710, Announcer, 1)
            Supervisory.UpdateAnnouncerState(Announcer, cssAnnouncer.eAnnouncerState.Online)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub AnnouncerOnline" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub BuzzerOff(ByVal Announcer As Byte)
        Try
            Supervisory.UpdateAnnouncerBuzzer(Announcer, cssAnnouncer.eBuzzerState.Off)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub BuzzerOff" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub BuzzerOn(ByVal Announcer As Byte)
        Try
            Supervisory.UpdateAnnouncerBuzzer(Announcer, cssAnnouncer.eBuzzerState.On)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub BuzzerOn" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    'Supervisory (Alarms)

    Private Sub UpdateAlarmPolarity(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Polarity As cssACM.ePolarity)
        Try
            ' NO maps to NO and NC to NC. Any other polarity leaves the input type
            ' unchanged.
            If Polarity = cssACM.ePolarity.NC Then
                Supervisory.UpdateAlarmInputType(Announcer, Alarm, cssAlarm.ePolarity.NC)
            ElseIf Polarity = cssACM.ePolarity.NO Then
                Supervisory.UpdateAlarmInputType(Announcer, Alarm, cssAlarm.ePolarity.NO)
            End If
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub UpdateAlarmPolarity" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub UpdateAlarmExistence(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Existence As Boolean)
        Try
            If Existence Then
                ' Rows.Find with {Announcer, Alarm} needs T008_ALARMES to have a two-column
                ' primary key in that order. If no row matches, Find returns Nothing, indexing it
                ' throws, and the alarm is not supervised. The row is looked up twice, once for
                ' each description.
                Supervisory.StartSupervisingAlarm(Announcer, Alarm, dsMain.Tables("T008_ALARMES").Rows.Find(New Object() {Announcer, Alarm})("T008_S_DESCRICAO_CURTA").ToString, dsMain.Tables("T008_ALARMES").Rows.Find(New Object() {Announcer, Alarm})("T008_S_DESCRICAO_LONGA").ToString)
            Else
                Supervisory.StopSupervisingAlarm(Announcer, Alarm)
            End If
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub UpdateAlarmExistence" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub UpdateAlarmEvent(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal AlarmDate As Date, ByVal NormalizationDate As Date, ByVal AcknowledgmentDate As Date, ByVal RearmDate As Date, ByVal Sequence As Byte)
        Try
            ' The key is incremented before the row is built, so each event gets the next number,
            ' and a failed insert still uses up a number.
            EventKey += 1
            ' Nine slots (0 to 8), one for each column named below; each value is placed by
            ' IndexOf, so table column order does not matter, but a missing column name gives -1
            ' and throws.
            Dim DataRowArray(8) As Object
            DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_I_CODIGO")) = EventKey
            ' T006_I_CODIGO is always stored as 1.
            DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T006_I_CODIGO")) = 1
            DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T007_I_CODIGO")) = Announcer
            DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T008_I_CODIGO")) = Alarm
            DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_D_DATA_ALARME")) = AlarmDate
            DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_D_DATA_NORMALIZACAO")) = NormalizationDate

            ' The acknowledgment date is null for sequences 8 and 12, and for sequence 6 only when
            ' Alarm > 1. Example: sequence 6 with alarm 1 stores AcknowledgmentDate, and with
            ' alarm 2 stores DBNull.
            Select Case Sequence
                Case 6
                    If Alarm > 1 Then
                        DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_D_DATA_CONHECIMENTO")) = DBNull.Value
                    Else
                        DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_D_DATA_CONHECIMENTO")) = AcknowledgmentDate
                    End If
                Case 8, 12
                    DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_D_DATA_CONHECIMENTO")) = DBNull.Value
                Case Else
                    DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_D_DATA_CONHECIMENTO")) = AcknowledgmentDate
            End Select

            ' The rearm date is stored only for sequences outside {0, 1, 6, 7, 8, 11, 12}.
            ' Example: sequence 2 stores RearmDate, and sequence 7 stores DBNull.
            Select Case Sequence
                Case 0, 1, 6, 7, 8, 11, 12
                    DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_D_DATA_REARME")) = DBNull.Value
                Case Else
                    DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_D_DATA_REARME")) = RearmDate
            End Select

            DataRowArray(dsMain.Tables("T010_HISTORICO").Columns.IndexOf("T010_I_SEQUENCIA")) = Sequence
            dsMain.Tables("T010_HISTORICO").Rows.Add(DataRowArray)
            ' The row is added to dsMain first, and then the whole data set is passed to
            ' cdbiMain.Update, once for each event.
            cdbiMain.Update(dsMain)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub UpdateAlarmEvent" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub UpdateLogicalState(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LogicalState As Byte)
        Try
            ' The external window is notified before local bookkeeping, so it still receives the
            ' state if a later step throws.
            SendMessage("Placar Eletrônico - Execução", &H2710, Announcer, Alarm, LogicalState)

            ' The key joins announcer and alarm, e.g. announcer 3 and alarm 5 give "3:5"; it is
            ' used as both key and item.
            Dim AlarmKey = Announcer.ToString + ":" + Alarm.ToString
            ' Any nonzero state counts as active. The Contains checks avoid a duplicate-key error
            ' and make the automatic tab switch happen only when an alarm first becomes active,
            ' not on each later nonzero state.
            If LogicalState > 0 Then
                If Not Me.Alarms.Contains(AlarmKey) Then
                    Me.Alarms.Add(AlarmKey, AlarmKey)
                    If Me.T011_S_AUTO_SWITCH Then Me.TabControl1.SelectedTab = Me.TabPage1
                End If
            Else
                If Me.Alarms.Contains(AlarmKey) Then Me.Alarms.Remove(AlarmKey)
            End If


            ' Supervisory is updated last, so an exception in the steps above skips this update.
            Supervisory.UpdateAlarmLogicalState(Announcer, Alarm, LogicalState)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub UpdateLogicalState" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub UpdateLEDState(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LEDState As cssACM.eLEDState)
        Try
            ' Slow blink maps to T500 and fast blink to T100; any other LED value is ignored.
            If LEDState = cssACM.eLEDState.On Then
                Supervisory.UpdateAlarmLedState(Announcer, Alarm, cssAlarm.eLedState.On)
            ElseIf LEDState = cssACM.eLEDState.Off Then
                Supervisory.UpdateAlarmLedState(Announcer, Alarm, cssAlarm.eLedState.Off)
            ElseIf LEDState = cssACM.eLEDState.BlinkSlow Then
                Supervisory.UpdateAlarmLedState(Announcer, Alarm, cssAlarm.eLedState.T500)
            ElseIf LEDState = cssACM.eLEDState.BlinkFast Then
                Supervisory.UpdateAlarmLedState(Announcer, Alarm, cssAlarm.eLedState.T100)
            End If
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub UpdateLEDState" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub UpdateOutputState(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal OutputState As cssACM.ePower)
        Try
            ' Only On and Off are forwarded; any other power value leaves the relay state
            ' unchanged.
            If OutputState = cssACM.ePower.On Then
                Supervisory.UpdateAlarmRelayState(Announcer, Alarm, cssAlarm.eRelayState.On)
            ElseIf OutputState = cssACM.ePower.Off Then
                Supervisory.UpdateAlarmRelayState(Announcer, Alarm, cssAlarm.eRelayState.Off)
            End If
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub UpdateOutputState" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub UpdateInputState(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal InputState As cssACM.ePower)
        Try
            ' Same On/Off-only mapping as UpdateOutputState, applied to the input state.
            If InputState = cssACM.ePower.On Then
                Supervisory.UpdateAlarmInputState(Announcer, Alarm, cssAlarm.eInputState.On)
            ElseIf InputState = cssACM.ePower.Off Then
                Supervisory.UpdateAlarmInputState(Announcer, Alarm, cssAlarm.eInputState.Off)
            End If
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub UpdateInputState" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub UpdateDisplay()
        Try
            Supervisory.UpdateAnnouncersView(Panel1)
            ' With nothing selected, announcer 1 is shown. Otherwise the selected announcer's address
            ' is shown.
            If ToolStripComboBox1.SelectedIndex < 0 Then
                Supervisory.UpdateAlarmsView(1, Panel2)
            Else
                ' The combo index is used as a row index, so the combo items must be in the same
                ' order as the T007_ANUNCIADORES rows.
                Supervisory.UpdateAlarmsView(dsMain.Tables("T007_ANUNCIADORES").Rows(ToolStripComboBox1.SelectedIndex)("T007_I_CODIGO"), Panel2)
            End If
            If ToolStripComboBox1.SelectedIndex < 0 Then
                Supervisory.UpdateAlarmsESView(1, Panel3)
            Else
                Supervisory.UpdateAlarmsESView(dsMain.Tables("T007_ANUNCIADORES").Rows(ToolStripComboBox1.SelectedIndex)("T007_I_CODIGO"), Panel3)
            End If
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub UpdateDisplay" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Public Sub AnnouncerDoubleClick(ByVal Announcer As Byte)
        Try
            ' The item text comes from the LITERAIS row keyed "ToolStripComboBox1" in the current
            ' Language column, with "@NUMERO" replaced by the two-digit announcer, e.g. 7 gives
            ' "07". It must match an item's text exactly. Tab index 1 is then shown.
            ToolStripComboBox1.SelectedItem = dsMain.Tables("LITERAIS").Rows.Find("ToolStripComboBox1").Item(Language).Replace("@NUMERO", Format(Announcer, "00"))
            TabControl1.SelectedIndex = 1
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub AnnouncerDoubleClick" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Public Sub LedBlink(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LedOn As Boolean)
        Try
            ' The last two characters of the combo text are compared with Announcer by implicit
            ' conversion, e.g. text ending "07" matches announcer 7. Text shorter than two
            ' characters, or a non-numeric ending, throws; the Catch below handles it, so nothing
            ' is drawn.
            If Announcer = (Mid(ToolStripComboBox1.Text, ToolStripComboBox1.Text.Length - 1, 2)) Then
                Supervisory.UpdateAlarmLedView(Announcer, Alarm, LedOn, Panel2)
            End If
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub LedBlink" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    Private Sub ActivateLedTest(ByVal Announcer As Byte)
        Try
            ' Needs ACM to be assigned; otherwise the resulting exception is caught and shown.
            ACM.SendCommand(Announcer, cssACM.eCommand.ActivateLedTest)
        Catch ex As Exception
            Try
                MsgBox("Class frmMain: Sub ActivateLedTest" & vbNewLine & ex.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    'Common

End Class
