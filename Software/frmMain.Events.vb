
' Holds the main form's event handlers. They clear the alarm history table in the database, show
' the about dialog, refresh the filter or display when controls change, colour dgvMain rows, and
' react to ACM and Supervisory events. The ACM and Supervisory handlers pass their arguments
' through Me.Invoke to matching methods of this form, so the work runs on the form's thread and
' the raising code waits until it finishes. The filter controls all lead to UpdateFilter, while
' the toolstrip combo box and ACM logical changes lead to UpdateDisplay. dsMain is shared state:
' row colouring reads T008_ALARMES, and alarm events are checked against T010_HISTORICO before
' they are forwarded. Every handler catches its own exceptions and shows the handler name and the
' message in a critical message box.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Class Variables"
#End Region

#Region "DataBase"

    ''' <summary>
    ''' Asks for confirmation, then deletes every row of T010_HISTORICO in one transaction and
    ''' reports success. Answering No skips the work, but the Finally block still calls
    ''' QueryDisconnect and FinallySetCursor.
    ''' </summary>
    Private Sub ToolStripMenuItem6_2_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6_2_1.Click

        ' These start as Nothing so that the Catch and Finally blocks can pass them to
        ' QueryRollback and QueryDisconnect whether or not QueryConnect has run.
        Dim cnnMain As DbConnection = Nothing
        Dim cmmMain As DbCommand = Nothing
        Dim itsMain As DbTransaction = Nothing

        Try
            If MsgBox(MessageBoxText1, MsgBoxStyle.YesNo + MsgBoxStyle.Question, MessageBoxTitle1) = MsgBoxResult.Yes Then
                SetCursor(Cursors.WaitCursor)

                ' QueryConnect receives all three variables, and the later QueryRun, QueryCommit,
                ' QueryRollback and QueryDisconnect calls use what they hold afterwards, so this
                ' call must come first.
                cdbiMain.QueryConnect(cnnMain, cmmMain, itsMain)

                ' Only the database table is touched here; the dsMain copy of T010_HISTORICO,
                ' which ACM_OnAlarmEventChange searches, is not changed by this method.
                cdbiMain.QueryRun(cmmMain, _
                                  "DELETE " & _
                                  "FROM T010_HISTORICO", _
                                  0)

                ' The commit comes before the success message, so the user is told only after the
                ' delete has been committed.
                cdbiMain.QueryCommit(itsMain)

                MsgBox(MessageBoxText2, MsgBoxStyle.Information, MessageBoxTitle2)
            End If

        Catch exError As Exception
            Try
                ' The rollback has its own Try so that a failure inside it cannot stop the error
                ' message that follows from being shown.
                cdbiMain.QueryRollback(itsMain)
            Catch
            End Try
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem6_2_1_Click" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Text)
            Catch
            End Try
        Finally
            Try
                ' Runs on every path, including a No answer and an error. Its own Try keeps a
                ' disconnect failure from skipping FinallySetCursor, which must still run after
                ' SetCursor changed the cursor.
                cdbiMain.QueryDisconnect(cnnMain, cmmMain)
            Catch
            End Try
            FinallySetCursor()
        End Try
    End Sub

#End Region

#Region "ToolBar"

    ''' <summary>
    ''' Shows the about form modally and hands it the current Language and UserName before it
    ''' appears.
    ''' </summary>
    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        Try
            ' Processes pending window messages, such as the menu closing and repainting, before
            ' the modal dialog takes over the message loop.
            Application.DoEvents()
            Dim myfrmSOBRE As New frmSOBRE
            myfrmSOBRE.Language = Me.Language
            myfrmSOBRE.UserName = Me.UserName
            myfrmSOBRE.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is released here
            ' explicitly.
            myfrmSOBRE.Dispose()
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripMenuItem7_Click" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

#End Region

#Region "ToolStrip"

    ''' <summary>
    ''' Any selection change in the toolstrip combo box rebuilds the view through UpdateDisplay, the
    ''' same method that ACM_OnLogicalChange runs.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        Try
            UpdateDisplay()
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ToolStripComboBox1_SelectedIndexChanged" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

#End Region

#Region "dgvMain"

    ''' <summary>
    ''' Colours each grid row after it is painted, using the colour stored for its alarm in
    ''' T008_ALARMES.
    ''' </summary>
    Private Sub dgvMain_RowPostPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvMain.RowPostPaint
        Try
            ' Cells 1 and 2 form the lookup key, so T008_ALARMES needs a two-column primary key in
            ' that order for Rows.Find to accept this array.
            Dim ValueArray(1) As Object
            ValueArray(0) = Me.dgvMain.Rows(e.RowIndex).Cells(1).Value
            ValueArray(1) = Me.dgvMain.Rows(e.RowIndex).Cells(2).Value
            ' If no row matches, Find returns Nothing and the next statement throws, which ends in
            ' the Catch message box for that row.
            Dim drNormalization As DataRow = dsMain.Tables("T008_ALARMES").Rows.Find(ValueArray)
            ' Color.FromArgb takes alpha, red, green and blue in that order, each from 0 to 255.
            ' For example, 255, 255, 0, 0 gives opaque red, and any value outside that range
            ' throws ArgumentException.
            Me.dgvMain.Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.FromArgb(CType(drNormalization.Item("T009_I_COR_A"), Integer), _
                                                                                    CType(drNormalization.Item("T009_I_COR_R"), Integer), _
                                                                                    CType(drNormalization.Item("T009_I_COR_G"), Integer), _
                                                                                    CType(drNormalization.Item("T009_I_COR_B"), Integer))
            drNormalization = Nothing

        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub dgvMain_RowPostPaint" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

#End Region

#Region "Width Controls"

    ''' <summary>
    ''' All four check boxes share this handler, and any change reapplies the filter through
    ''' UpdateFilter.
    ''' </summary>
    Private Sub CheckBoxes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged, _
                                                                                                             CheckBox3.CheckedChanged, _
                                                                                                             CheckBox2.CheckedChanged, _
                                                                                                             CheckBox1.CheckedChanged
        Try
            UpdateFilter()
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub CheckBoxes_CheckedChanged" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Changing either date picker reapplies the filter the same way the check boxes do.
    ''' </summary>
    Private Sub DateTimePickers_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged, _
                                                                                                                 DateTimePicker1.ValueChanged
        Try
            UpdateFilter()
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub DateTimePickers_ValueChanged" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Both combo boxes also lead to UpdateFilter, so every filter control goes through one method.
    ''' </summary>
    Private Sub ComboBoxes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged, _
                                                                                                                   ComboBox1.SelectedIndexChanged
        Try
            UpdateFilter()
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ComboBoxes_SelectedIndexChanged" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

#End Region

#Region "ACM Events"

    ''' <summary>
    ''' ACM events may be raised off the UI thread, so AnnouncerOffline is wrapped in a delegate and
    ''' run through Me.Invoke, which waits for it to return. An exception thrown inside it comes
    ''' back here and is shown by the Catch.
    ''' </summary>
    Private Sub ACM_OnAnnouncerOffline(ByVal Announcer As Byte) Handles ACM.OnAnnouncerOffline
        Try
            Dim MyDelegate As New AnnouncerOffline_Delegate(AddressOf AnnouncerOffline)
            Me.Invoke(MyDelegate, Announcer)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAnnouncerOffline" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the offline handler, forwarding the announcer number to AnnouncerOnline.
    ''' </summary>
    Private Sub ACM_OnAnnouncerOnline(ByVal Announcer As Byte) Handles ACM.OnAnnouncerOnline
        Try
            Dim MyDelegate As New AnnouncerOnline_Delegate(AddressOf AnnouncerOnline)
            Me.Invoke(MyDelegate, Announcer)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAnnouncerOnline" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the announcer number to BuzzerOff on the form's thread.
    ''' </summary>
    Private Sub ACM_OnAnnouncerBuzzerOff(ByVal Announcer As Byte) Handles ACM.OnAnnouncerBuzzerOff
        Try
            Dim MyDelegate As New BuzzerOff_Delegate(AddressOf BuzzerOff)
            Me.Invoke(MyDelegate, Announcer)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAnnouncerBuzzerOff" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the announcer number to BuzzerOn on the form's thread.
    ''' </summary>
    Private Sub ACM_OnAnnouncerBuzzerOn(ByVal Announcer As Byte) Handles ACM.OnAnnouncerBuzzerOn
        Try
            Dim MyDelegate As New BuzzerOn_Delegate(AddressOf BuzzerOn)
            Me.Invoke(MyDelegate, Announcer)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAnnouncerBuzzerOn" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Invoke matches arguments by position, so announcer, alarm and polarity must stay in the
    ''' order that UpdateAlarmPolarity declares them.
    ''' </summary>
    Private Sub ACM_OnAlarmPolarityChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Polarity As FenvaRio.cssACM.ePolarity) Handles ACM.OnAlarmPolarityChange
        Try
            Dim MyDelegate As New UpdateAlarmPolarity_Delegate(AddressOf UpdateAlarmPolarity)
            Me.Invoke(MyDelegate, Announcer, Alarm, Polarity)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAlarmPolarityChange" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards announcer, alarm and the existence flag, in that order, to UpdateAlarmExistence.
    ''' </summary>
    Private Sub ACM_OnAlarmExistenceChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Existence As Boolean) Handles ACM.OnAlarmExistenceChange
        Try
            Dim MyDelegate As New UpdateAlarmExistence_Delegate(AddressOf UpdateAlarmExistence)
            Me.Invoke(MyDelegate, Announcer, Alarm, Existence)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAlarmExistenceChange" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Skips alarm events that are already stored in dsMain, so the same event is not recorded
    ''' twice, and reports such duplicates back to the ACM through the ByRef flag.
    ''' </summary>
    Private Sub ACM_OnAlarmEventChange(ByVal Announcer As Byte, _
                                       ByVal Alarm As Byte, _
                                       ByVal AlarmDate As Date, _
                                       ByVal NormalizationDate As Date, _
                                       ByVal AcknowledgmentDate As Date, _
                                       ByVal RearmDate As Date, _
                                       ByVal Sequence As Byte, _
                                       ByRef PreviousEventFound As Boolean) Handles ACM.OnAlarmEventChange
        Try
            'Check if the MessageItem has already been processed
            Dim ValueArray(4) As Object
            ' The key is announcer, alarm, alarm date, normalization date and sequence, matching
            ' the five-column primary key that Find needs on T010_HISTORICO. Acknowledgment and
            ' rearm dates are not part of it, so an event that differs only in those dates counts
            ' as already processed.
            ValueArray(0) = Announcer
            ValueArray(1) = Alarm
            ValueArray(2) = AlarmDate
            ValueArray(3) = NormalizationDate
            ValueArray(4) = Sequence

            ' A result of Nothing means the event is new, and only then is it forwarded. In that
            ' case PreviousEventFound keeps whatever value the caller passed in.
            If dsMain.Tables("T010_HISTORICO").Rows.Find(ValueArray) Is Nothing Then
                'If the MessageItem has not been processed yet, then process it
                Dim MyDelegate As New UpdateAlarmEvent_Delegate(AddressOf UpdateAlarmEvent)
                ' Because the arguments go in as one Object array, Invoke treats it as the whole
                ' argument list, so UpdateAlarmEvent receives seven separate parameters in this
                ' order.
                Dim AllArguments(6) As Object
                AllArguments(0) = Announcer
                AllArguments(1) = Alarm
                AllArguments(2) = AlarmDate
                AllArguments(3) = NormalizationDate
                AllArguments(4) = AcknowledgmentDate
                AllArguments(5) = RearmDate
                AllArguments(6) = Sequence
                Me.Invoke(MyDelegate, AllArguments)
            Else
                'If the MessageItem has already been processed, then say it to the ACM
                PreviousEventFound = True
            End If

        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAlarmEventChange" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards announcer, alarm and the logical state byte unchanged to UpdateLogicalState.
    ''' </summary>
    Private Sub ACM_OnAlarmLogicalStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LogicalState As Byte) Handles ACM.OnAlarmLogicalStateChange
        Try
            Dim MyDelegate As New UpdateLogicalState_Delegate(AddressOf UpdateLogicalState)
            Me.Invoke(MyDelegate, Announcer, Alarm, LogicalState)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAlarmLogicalStateChange" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards announcer, alarm and the LED state to UpdateLEDState on the form's thread.
    ''' </summary>
    Private Sub ACM_OnAlarmLEDStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LEDState As FenvaRio.cssACM.eLEDState) Handles ACM.OnAlarmLEDStateChange
        Try
            Dim MyDelegate As New UpdateLEDState_Delegate(AddressOf UpdateLEDState)
            Me.Invoke(MyDelegate, Announcer, Alarm, LEDState)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAlarmLEDStateChange" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards announcer, alarm and the output power state to UpdateOutputState.
    ''' </summary>
    Private Sub ACM_OnAlarmOutputStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal OutputState As FenvaRio.cssACM.ePower) Handles ACM.OnAlarmOutputStateChange
        Try
            Dim MyDelegate As New UpdateOutputState_Delegate(AddressOf UpdateOutputState)
            Me.Invoke(MyDelegate, Announcer, Alarm, OutputState)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAlarmOutputStateChange" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards announcer, alarm and the input power state to UpdateInputState.
    ''' </summary>
    Private Sub ACM_OnAlarmInputStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal InputState As FenvaRio.cssACM.ePower) Handles ACM.OnAlarmInputStateChange
        Try
            Dim MyDelegate As New UpdateInputState_Delegate(AddressOf UpdateInputState)
            Me.Invoke(MyDelegate, Announcer, Alarm, InputState)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnAlarmInputStateChange" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' The event carries no arguments, so Invoke gets only the delegate and runs UpdateDisplay on
    ''' the form's thread.
    ''' </summary>
    Private Sub ACM_OnLogicalChange() Handles ACM.OnLogicalChange
        Try
            Dim MyDelegate As New UpdateDisplay_Delegate(AddressOf UpdateDisplay)
            Me.Invoke(MyDelegate)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub ACM_OnLogicalChange" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

#End Region

#Region "Supervisory Events"

    ''' <summary>
    ''' The Supervisory handlers follow the same Invoke pattern as the ACM ones; this one passes the
    ''' double-clicked announcer to AnnouncerDoubleClick.
    ''' </summary>
    Private Sub Supervisory_OnDoubleClick(ByVal Announcer As Byte) Handles Supervisory.OnDoubleClick
        Try
            Dim MyDelegate As New AnnouncerDoubleClick_Delegate(AddressOf AnnouncerDoubleClick)
            Me.Invoke(MyDelegate, Announcer)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub Supervisory_OnDoubleClick" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Passes announcer, alarm and the on/off flag unchanged to LedBlink.
    ''' </summary>
    Private Sub Supervisory_OnLedStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LedOn As Boolean) Handles Supervisory.OnLedStateChange
        Try
            Dim MyDelegate As New LedBlink_Delegate(AddressOf LedBlink)
            Me.Invoke(MyDelegate, Announcer, Alarm, LedOn)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub Supervisory_OnLedStateChange" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the announcer number to ActivateLedTest.
    ''' </summary>
    Private Sub Supervisory_OnActivateLedTest(ByVal Announcer As Byte) Handles Supervisory.OnActivateLedTest
        Try
            Dim MyDelegate As New ActivateLedTest_Delegate(AddressOf ActivateLedTest)
            Me.Invoke(MyDelegate, Announcer)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub Supervisory_OnActivateLedTest" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the announcer number to ActivateInputTest.
    ''' </summary>
    Private Sub Supervisory_OnActivateInputTest(ByVal Announcer As Byte) Handles Supervisory.OnActivateInputTest
        Try
            Dim MyDelegate As New ActivateInputTest_Delegate(AddressOf ActivateInputTest)
            Me.Invoke(MyDelegate, Announcer)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub Supervisory_OnActivateInputTest" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the announcer number to DeactivateTests.
    ''' </summary>
    Private Sub Supervisory_OnDeactivateTests(ByVal Announcer As Byte) Handles Supervisory.OnDeactivateTests
        Try
            Dim MyDelegate As New DeactivateTests_Delegate(AddressOf DeactivateTests)
            Me.Invoke(MyDelegate, Announcer)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub Supervisory_OnDeactivateTests" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the announcer number to AcknowledgeAlarm; as in every handler here, Invoke waits
    ''' until that method finishes.
    ''' </summary>
    Private Sub Supervisory_OnAcknowledgeAlarm(ByVal Announcer As Byte) Handles Supervisory.OnAcknowledgeAlarm
        Try
            Dim MyDelegate As New AcknowledgeAlarm_Delegate(AddressOf AcknowledgeAlarm)
            Me.Invoke(MyDelegate, Announcer)
        Catch exError As System.Exception
            Try
                MsgBox("Class frmMain: Sub Supervisory_OnAcknowledgeAlarm" & vbNewLine & exError.Message, MsgBoxStyle.Critical, Me.Text)
            Catch
            End Try
        End Try
    End Sub

#End Region

End Class
