' Keeps an in-memory model of 32 announcers with 96 alarms each and draws it into Windows Forms
' panels in three grid views: announcers, alarm LEDs, and alarm inputs and outputs. The host
' writes states into the model through the Start, Stop and Update methods, calls a Create view
' method once to build a window's panels, and then calls the matching Update view method to
' repaint them from the model. Mouse handlers read the announcer number from the clicked control's
' name, which the Update view methods assign. The shared context menu raises one event per
' command, carrying that number. A 100 ms timer walks every alarm and raises OnLedStateChange for
' blinking LEDs, and UpdateAlarmLedView can take those values to swap LED images.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' cssGI has no members of its own here; it only nests the supervisory class and the model classes,
''' so callers refer to them as cssGI.cssSupervisory, cssGI.cssAlarm and so on.
''' </summary>
Public Class cssGI

#Region "Supervisory"

    ''' <summary>
    ''' Owns the model, the panel arrays of the three views, one context menu shared by every panel,
    ''' one tooltip per view and the blink timer, and releases all of them in Dispose.
    ''' </summary>
    Public Class cssSupervisory
        Implements IDisposable

#Region "Doubleclick management"

        ''' <summary>
        ''' Stores the last two characters of the sender's Name as the selected announcer, converted
        ''' from String to Byte on assignment. In the announcer view a panel named "Panel07" gives
        ''' "07", so 7. In the alarm views the name puts the announcer last, so "Led1203" gives 3.
        ''' Names exist only after an Update view method has run for those controls.
        ''' </summary>
        Private Sub MouseDown_EventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            AnnouncerSelection = Mid(sender.Name, sender.Name.Length - 1, 2)

        End Sub

        ''' <summary>
        ''' Only CreateAnnouncersView wires this handler, so the event always carries the number of
        ''' an announcer panel, taken from its name in the same way as on MouseDown.
        ''' </summary>
        Private Sub MouseDoubleClick_EventHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            RaiseEvent OnDoubleClick(Mid(sender.Name, sender.Name.Length - 1, 2))

        End Sub

#End Region

#Region "DropDown menu"

        ''' <summary>
        ''' Dispatches on the Name given to each menu item in the constructor, not on its Text, so
        ''' the DropDownLiteral properties can relabel items without changing which event fires.
        ''' Each event passes the announcer recorded by the most recent MouseDown, or 0 if no
        ''' MouseDown has happened yet.
        ''' </summary>
        Private Sub DropDown_EventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

            Select Case sender.name

                Case "ActivateLedTest"
                    RaiseEvent OnActivateLedTest(AnnouncerSelection)

                Case "ActivateInputTest"
                    RaiseEvent OnActivateInputTest(AnnouncerSelection)

                Case "DeactivateTests"
                    RaiseEvent OnDeactivateTests(AnnouncerSelection)

                Case "AcknowledgeAlarm"
                    RaiseEvent OnAcknowledgeAlarm(AnnouncerSelection)

                Case "RearmAlarm"
                    RaiseEvent OnRearmAlarm(AnnouncerSelection)

                Case "AcknowledgeBuzzer"
                    RaiseEvent OnAcknowledgeBuzzer(AnnouncerSelection)

            End Select

        End Sub

#End Region

#Region "Led state change"

        ''' <summary>
        ''' System.Timers.Timer raises Elapsed on a thread-pool thread when no SynchronizingObject
        ''' is set, so OnLedStateChange handlers run off the UI thread.
        ''' </summary>
        Private WithEvents LedTimer As New System.Timers.Timer
        ''' <summary>
        ''' Blink step from 0 to 9. Ten ticks of about 100 ms make one blink cycle of about one
        ''' second.
        ''' </summary>
        Private LedTimerState As Integer = 0

        ''' <summary>
        ''' Each tick visits all 32 × 96 alarms, supervised or not, and raises events only for
        ''' alarms in T100 or T500. Alarms in Off or On raise none, so their images are left to
        ''' UpdateAlarmsView.
        ''' </summary>
        Private Sub LedTimer_Elapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles LedTimer.Elapsed

            ' Stopping the timer here and restarting it at the end keeps passes from overlapping
            ' while event handlers run. The real period is therefore 100 ms plus the time the pass
            ' takes.
            LedTimer.Stop()

            For Announcer As Integer = 1 To 32

                For Alarm As Integer = 1 To 96

                    ' The loop counters are 1-based for the events, while the model arrays are
                    ' 0-based, hence the minus one.
                    Select Case Announcers.Items(Announcer - 1).Alarms.Items(Alarm - 1).LedState

                        Case cssAlarm.eLedState.T100

                            ' For T100 an event fires on every step: off on even steps and on on
                            ' odd steps. Steps 0 to 3 give off, on, off, on, so the LED changes
                            ' about every 100 ms.
                            Select Case LedTimerState

                                Case 0, 2, 4, 6, 8
                                    RaiseEvent OnLedStateChange(Announcer, Alarm, False)

                                Case 1, 3, 5, 7, 9
                                    RaiseEvent OnLedStateChange(Announcer, Alarm, True)

                            End Select

                        Case cssAlarm.eLedState.T500

                            ' For T500 events fire only at step 0 (off) and step 5 (on). The LED
                            ' stays off for steps 0 to 4 (about 500 ms) and on for steps 5 to 9
                            ' (about 500 ms).
                            Select Case LedTimerState

                                Case 0
                                    RaiseEvent OnLedStateChange(Announcer, Alarm, False)

                                Case 5
                                    RaiseEvent OnLedStateChange(Announcer, Alarm, True)

                            End Select

                    End Select

                Next

            Next

            ' Wraps from 9 back to 0, so the step stays within the values that the Select cases
            ' above cover.
            If LedTimerState = 9 Then
                LedTimerState = 0
            Else
                LedTimerState += 1
            End If

            LedTimer.Start()

        End Sub

#End Region

#Region "Dispose management"

        ''' <summary>
        ''' Set by the first Dispose call, so later calls release nothing twice.
        ''' </summary>
        Private IsDisposed As Boolean = False

        ''' <summary>
        ''' Each release step sits in its own Try, so a failure in one does not stop the others.
        ''' When Disposing is False, nothing is released, but the object is still marked as
        ''' disposed.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)

            If IsDisposed = False Then

                If Disposing Then

                    Try
                        ' The timer is stopped before it is disposed, so no new Elapsed pass
                        ' starts while the members it reads are being dropped.
                        LedTimer.Stop()
                    Catch
                    End Try

                    Try
                        LedTimer.Dispose()
                    Catch
                    End Try

                    Try
                        LedTimer = Nothing
                    Catch
                    End Try

                    Try
                        WindowDropMenu.Dispose()
                    Catch
                    End Try

                    Try
                        WindowDropMenu = Nothing
                    Catch
                    End Try

                    Try
                        ' Disposing the model disposes each announcer, which in turn drops its
                        ' alarms array.
                        Announcers.Dispose()
                    Catch
                    End Try

                    Try
                        Announcers = Nothing
                    Catch
                    End Try

                    Try
                        ' Only the arrays are dropped here. The panels they pointed to belong to
                        ' the window's Controls collection and are disposed by the next Create
                        ' view call on that window or along with the window.
                        AnnouncersPanels = New Panel() {}
                    Catch
                    End Try

                    Try
                        AnnouncersPanels = Nothing
                    Catch
                    End Try


                    Try
                        AlarmsPanels = New Panel() {}
                    Catch
                    End Try

                    Try
                        AlarmsPanels = Nothing
                    Catch
                    End Try

                    Try
                        AlarmsESPanels = New Panel() {}
                    Catch
                    End Try

                    Try
                        AlarmsESPanels = Nothing
                    Catch
                    End Try

                    Try
                        ' Each of the three tooltips is disposed and then dropped, in the same
                        ' pattern as the menu.
                        AnnouncersToolTip.Dispose()
                    Catch
                    End Try

                    Try
                        AnnouncersToolTip = Nothing
                    Catch
                    End Try

                    Try
                        AlarmsToolTip.Dispose()
                    Catch
                    End Try

                    Try
                        AlarmsToolTip = Nothing
                    Catch
                    End Try

                    Try
                        AlarmsESToolTip.Dispose()
                    Catch
                    End Try

                    Try
                        AlarmsESToolTip = Nothing
                    Catch
                    End Try

                End If

            End If

            IsDisposed = True

        End Sub

        Public Overloads Sub Dispose() Implements IDisposable.Dispose

            ' Runs the full release path with Disposing set to True.
            Dispose(True)
            GC.SuppressFinalize(Me)

        End Sub

#End Region

#Region "Events"

        ''' <summary>
        ''' All events carry 1-based numbers as Byte. For OnLedStateChange, LedOn is True for the
        ''' lit half of the blink and False for the dark half.
        ''' </summary>
        Public Event OnDoubleClick(ByVal Announcer As Byte)
        Public Event OnLedStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LedOn As Boolean)
        Public Event OnActivateLedTest(ByVal Announcer As Byte)
        Public Event OnActivateInputTest(ByVal Announcer As Byte)
        Public Event OnDeactivateTests(ByVal Announcer As Byte)
        Public Event OnAcknowledgeAlarm(ByVal Announcer As Byte)
        Public Event OnRearmAlarm(ByVal Announcer As Byte)
        Public Event OnAcknowledgeBuzzer(ByVal Announcer As Byte)

#End Region

#Region "Announcers data management"

        ''' <summary>
        ''' The timer is set up last and started here, so LED events begin as soon as the object
        ''' exists, before any view has been created.
        ''' </summary>
        Public Sub New()

            ' tooltip settings
            AnnouncersToolTip.IsBalloon = True
            ' ShowAlways lets the balloons appear even when the form holding the panels is not the
            ' active window.
            AnnouncersToolTip.ShowAlways = True

            AlarmsToolTip.IsBalloon = True
            AlarmsToolTip.ShowAlways = True

            ' drop down menu settings
            WindowDropMenu.Items.Add("ActivateLedTest", Nothing, AddressOf DropDown_EventHandler)
            WindowDropMenu.Items.Add("ActivateInputTest", Nothing, AddressOf DropDown_EventHandler)
            WindowDropMenu.Items.Add("DeactivateTests", Nothing, AddressOf DropDown_EventHandler)
            WindowDropMenu.Items.Add("AcknowledgeAlarm", Nothing, AddressOf DropDown_EventHandler)
            WindowDropMenu.Items.Add("RearmAlarm", Nothing, AddressOf DropDown_EventHandler)
            WindowDropMenu.Items.Add("AcknowledgeBuzzer", Nothing, AddressOf DropDown_EventHandler)

            ' These names are the keys that DropDown_EventHandler matches, so they must stay equal
            ' to its Case strings.
            WindowDropMenu.Items(0).Name = "ActivateLedTest"
            WindowDropMenu.Items(1).Name = "ActivateInputTest"
            WindowDropMenu.Items(2).Name = "DeactivateTests"
            WindowDropMenu.Items(3).Name = "AcknowledgeAlarm"
            WindowDropMenu.Items(4).Name = "RearmAlarm"
            WindowDropMenu.Items(5).Name = "AcknowledgeBuzzer"

            ' timer settings
            LedTimer.Interval = 100
            LedTimer.Start()

        End Sub

        ''' <summary>
        ''' AnnouncerIndex is 1-based and must be 1 to 32, otherwise the array access throws
        ''' IndexOutOfRangeException. Like all the model setters below, this only stores values, and
        ''' nothing changes on screen until the matching Update view method runs.
        ''' </summary>
        Public Sub StartSupervisingAnnouncer(ByVal AnnouncerIndex As Integer, ByVal ShortDescription As String, ByVal LongDescription As String)

            Announcers.Items(AnnouncerIndex - 1).Supervised = True
            Announcers.Items(AnnouncerIndex - 1).ShortDescription = ShortDescription
            Announcers.Items(AnnouncerIndex - 1).LongDescription = LongDescription

        End Sub

        ''' <summary>
        ''' The descriptions are kept, so supervising the announcer again shows its old text unless
        ''' new text is passed.
        ''' </summary>
        Public Sub StopSupervisingAnnouncer(ByVal AnnouncerIndex As Integer)

            Announcers.Items(AnnouncerIndex - 1).Supervised = False

        End Sub

        ''' <summary>
        ''' The announcer's setter throws if the value is outside Offline to Online.
        ''' </summary>
        Public Sub UpdateAnnouncerState(ByVal AnnouncerIndex As Integer, ByVal AnnouncerState As cssAnnouncer.eAnnouncerState)

            Announcers.Items(AnnouncerIndex - 1).AnnouncerState = AnnouncerState

        End Sub

        ''' <summary>
        ''' The buzzer setter accepts only Off and On, and UpdateAnnouncersView picks the buzzer
        ''' image from it.
        ''' </summary>
        Public Sub UpdateAnnouncerBuzzer(ByVal AnnouncerIndex As Integer, ByVal BuzzerState As cssAnnouncer.eBuzzerState)

            Announcers.Items(AnnouncerIndex - 1).BuzzerState = BuzzerState

        End Sub

        ''' <summary>
        ''' AnnouncerIndex must be 1 to 32 and AlarmIndex 1 to 96, both 1-based.
        ''' </summary>
        Public Sub StartSupervisingAlarm(ByVal AnnouncerIndex As Integer, ByVal AlarmIndex As Integer, ByVal ShortDescription As String, ByVal LongDescription As String)

            Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).Supervised = True
            Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).ShortDescription = ShortDescription
            Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).LongDescription = LongDescription

        End Sub

        Public Sub StopSupervisingAlarm(ByVal AnnouncerIndex As Integer, ByVal AlarmIndex As Integer)

            Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).Supervised = False

        End Sub

        ''' <summary>
        ''' The views treat 0 as inactive (green panel) and any nonzero value as active (red panel).
        ''' One active alarm also turns its announcer red in the announcer view.
        ''' </summary>
        Public Sub UpdateAlarmLogicalState(ByVal AnnouncerIndex As Integer, ByVal AlarmIndex As Integer, ByVal LogicalState As Byte)

            Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).LogicalState = LogicalState

        End Sub

        ''' <summary>
        ''' Setting T500 or T100 makes the timer raise blink events for this alarm from its next
        ''' pass on. Off and On are drawn only by UpdateAlarmsView.
        ''' </summary>
        Public Sub UpdateAlarmLedState(ByVal AnnouncerIndex As Integer, ByVal AlarmIndex As Integer, ByVal LedState As cssAlarm.eLedState)

            Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).LedState = LedState

        End Sub

        Public Sub UpdateAlarmInputState(ByVal AnnouncerIndex As Integer, ByVal AlarmIndex As Integer, ByVal InputState As cssAlarm.eInputState)

            Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).InputState = InputState

        End Sub

        ''' <summary>
        ''' Together with InputState, this chooses one of four input images in the inputs and
        ''' outputs view.
        ''' </summary>
        Public Sub UpdateAlarmInputType(ByVal AnnouncerIndex As Integer, ByVal AlarmIndex As Integer, ByVal InputType As cssAlarm.ePolarity)

            Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).InputType = InputType

        End Sub

        ''' <summary>
        ''' Chooses between the two output images in the inputs and outputs view.
        ''' </summary>
        Public Sub UpdateAlarmRelayState(ByVal AnnouncerIndex As Integer, ByVal AlarmIndex As Integer, ByVal RelayState As cssAlarm.eRelayState)

            Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).RelayState = RelayState

        End Sub

#End Region

#Region "Drawing functions"

        ''' <summary>
        ''' The single model, created with the object and always sized to 32 announcers of 96 alarms
        ''' each.
        ''' </summary>
        Private Announcers As New cssAnnouncers

        ' used to track the announcer to execute actions at the doubleclick event
        Private AnnouncerSelection As Byte

        ' used to keep supervision objects panels
        Private WindowDropMenu As New ContextMenuStrip
        ''' <summary>
        ''' Filled by the matching Create view method with one panel per number, at index number
        ''' minus one, and read by the Update view methods. Each array is Nothing until its Create
        ''' method has run.
        ''' </summary>
        Private AnnouncersPanels() As Panel
        Private AlarmsPanels() As Panel
        Private AlarmsESPanels() As Panel
        ''' <summary>
        ''' A separate tooltip per view lets each Update view method call RemoveAll on its own
        ''' tooltip without clearing another view's text.
        ''' </summary>
        Private AnnouncersToolTip As New ToolTip
        Private AlarmsToolTip As New ToolTip
        Private AlarmsESToolTip As New ToolTip

        ''' <summary>
        ''' Shows the image file in the picture box and releases the bitmap, and its file, that it
        ''' showed before.
        ''' </summary>
        Private Sub SetImage(ByVal Picture As PictureBox, ByVal FileName As String)
            ' The old image is taken before the new one is assigned and disposed only afterwards,
            ' so the box never holds a disposed image. The file name has no folder, so it is
            ' resolved against the current working directory, and a Bitmap made from a file keeps
            ' that file open while it lives.
            Dim Previous As Image = Picture.Image
            Picture.Image = New Bitmap(FileName)
            If Previous IsNot Nothing Then Previous.Dispose()
        End Sub

        ' used to menage general literals
        Private BuzzerToolTip As String = "BuzzerToolTip"
        ''' <summary>
        ''' Tooltip texts for the generic parts of the panels. They are replaced through the
        ''' WriteOnly properties below and only take effect at the next Update view call.
        ''' </summary>
        Private AnnouncerToolTip As String = "AnnouncerToolTip"
        Private AlarmToolTip As String = "AlarmToolTip"
        Private LedToolTip As String = "LedToolTip"
        Private InputToolTip As String = "InputToolTip"
        Private OutputToolTip As String = "OutputToolTip"

        ''' <summary>
        ''' The value arrives as Object and is converted to String when it is assigned to the field.
        ''' </summary>
        Public WriteOnly Property BuzzerToolTipLiteral() As Object
            Set(ByVal value As Object)
                BuzzerToolTip = value
            End Set
        End Property

        Public WriteOnly Property AnnouncerToolTipLiteral() As Object
            Set(ByVal value As Object)
                AnnouncerToolTip = value
            End Set
        End Property

        Public WriteOnly Property AlarmToolTipLiteral() As Object
            Set(ByVal value As Object)
                AlarmToolTip = value
            End Set
        End Property

        Public WriteOnly Property LedToolTipLiteral() As Object
            Set(ByVal value As Object)
                LedToolTip = value
            End Set
        End Property

        Public WriteOnly Property InputToolTipLiteral() As Object
            Set(ByVal value As Object)
                InputToolTip = value
            End Set
        End Property

        Public WriteOnly Property OutputToolTipLiteral() As Object
            Set(ByVal value As Object)
                OutputToolTip = value
            End Set
        End Property

        ' listing announcers
        Public WriteOnly Property ActivateLedTestDropDownLiteral() As Object
            Set(ByVal value As Object)
                ' Index 0 is ActivateLedTest by the constructor's Add order. Changing Text leaves
                ' Name, and so the dispatch, unchanged.
                WindowDropMenu.Items(0).Text = value
            End Set
        End Property

        Public WriteOnly Property ActivateInputTestDropDownLiteral() As Object
            Set(ByVal value As Object)
                ' Index 1 is ActivateInputTest. The following properties map indexes 2 to 5 in the
                ' same way.
                WindowDropMenu.Items(1).Text = value
            End Set
        End Property

        Public WriteOnly Property DeactivateTestsDropDownLiteral() As Object
            Set(ByVal value As Object)
                WindowDropMenu.Items(2).Text = value
            End Set
        End Property

        Public WriteOnly Property AcknowledgeAlarmDropDownLiteral() As Object
            Set(ByVal value As Object)
                WindowDropMenu.Items(3).Text = value
            End Set
        End Property

        Public WriteOnly Property RearmAlarmDropDownLiteral() As Object
            Set(ByVal value As Object)
                WindowDropMenu.Items(4).Text = value
            End Set
        End Property

        Public WriteOnly Property AcknowledgeBuzzerDropDownLiteral() As Object
            Set(ByVal value As Object)
                WindowDropMenu.Items(5).Text = value
            End Set
        End Property

        ' preparing window view
        Public Sub CreateAnnouncersView(ByVal Window As Control)

            Dim PanelWidth As Integer
            Dim PanelHeight As Integer
            Dim PanelHSpace As Integer = 5
            Dim PanelVSpace As Integer = 5

            Dim AnnouncerIndex As Integer

            Dim AnnouncerBuzzer As PictureBox
            Dim AnnouncerDescription As Label
            Dim AnnouncerIdentifier As Label
            Dim AnnouncerPanel As Panel

            Dim AnnouncerLeft As Integer
            Dim AnnouncerTop As Integer


            ' Lays out 8 columns by 4 rows with 5 px gaps around every panel. A 845 × 425 window
            ' gives (845 − 45) \ 8 = 100 px wide and (425 − 25) \ 4 = 100 px high.
            PanelWidth = (Window.Size.Width - 9 * PanelHSpace) \ 8
            PanelHeight = (Window.Size.Height - 5 * PanelVSpace) \ 4
            ' Removes and releases every control already in the window, including panels from
            ' another view.
            ' Each window therefore holds one view at a time, and Create must run again before its
            ' Update if another view was drawn there.
            For Index As Integer = Window.Controls.Count - 1 To 0 Step -1 : Window.Controls(Index).Dispose() : Next
            ' The loop above runs backwards because disposing a control removes it from its
            ' parent's Controls collection, which would shift the indexes of a forward loop.
            Window.Controls.Clear()

            ' The array gets 32 fresh slots on every call, so panels of an earlier call are no
            ' longer referenced here.
            ReDim AnnouncersPanels(31)

            For AnnouncerIndex = 1 To 32

                ' The column is (i − 1) \ 4 and the row is (i − 1) Mod 4, so announcers fill each
                ' column top to bottom. With 100 px panels, announcer 6 is at column 1, row 1:
                ' left 100 + 2 × 5 = 110, top 110.
                AnnouncerLeft = ((AnnouncerIndex - 1) \ 4) * PanelWidth + ((AnnouncerIndex - 1) \ 4 + 1) * PanelHSpace
                AnnouncerTop = ((AnnouncerIndex - 1) Mod 4) * PanelHeight + ((AnnouncerIndex - 1) Mod 4 + 1) * PanelVSpace

                AnnouncerBuzzer = New PictureBox
                With AnnouncerBuzzer
                    ' The buzzer picture keeps its default size, and its image is set by
                    ' UpdateAnnouncersView.
                    .Location = New Point(8, 8)
                End With

                ' Create a new label. 
                AnnouncerIdentifier = New Label
                With AnnouncerIdentifier
                    .Font = New Font(AnnouncerIdentifier.Font.Name, 14, FontStyle.Regular)
                    .Size = New Size(50, 35)
                    .TextAlign = ContentAlignment.MiddleRight
                    ' The 50 px identifier label ends at the panel's right edge, with its text
                    ' right-aligned.
                    .Location = New Point(PanelWidth - 50, 8)
                End With

                ' Create a new label. 
                AnnouncerDescription = New Label
                With AnnouncerDescription
                    .Font = New Font(AnnouncerDescription.Font.Name, 12, FontStyle.Regular)
                    ' The description fills the panel below the 43 px top strip, from y 43 to the
                    ' bottom edge.
                    .Size = New Size(PanelWidth, PanelHeight - 35 - 8)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Location = New Point(0, 43)
                End With

                AnnouncerPanel = New Panel
                With AnnouncerPanel
                    .BorderStyle = BorderStyle.None
                    .Size = New Size(PanelWidth, PanelHeight)
                    .Location = New Point(AnnouncerLeft, AnnouncerTop)
                    ' Every panel gets the same menu instance, so any command reports whichever
                    ' announcer AnnouncerSelection holds.
                    .ContextMenuStrip = WindowDropMenu
                    ' This Add order fixes the child indexes that UpdateAnnouncersView casts by
                    ' position: Description 0, Identifier 1, Buzzer 2.
                    .Controls.Add(AnnouncerDescription)
                    .Controls.Add(AnnouncerIdentifier)
                    .Controls.Add(AnnouncerBuzzer)
                    Window.Controls.Add(AnnouncerPanel)
                End With

                AnnouncersPanels(AnnouncerIndex - 1) = AnnouncerPanel

                ' The handlers are attached to the panel and to each child, so a click anywhere on
                ' the panel records its announcer.
                AddHandler AnnouncerBuzzer.MouseDown, AddressOf MouseDown_EventHandler
                AddHandler AnnouncerIdentifier.MouseDown, AddressOf MouseDown_EventHandler
                AddHandler AnnouncerDescription.MouseDown, AddressOf MouseDown_EventHandler
                AddHandler AnnouncerPanel.MouseDown, AddressOf MouseDown_EventHandler

                AddHandler AnnouncerBuzzer.MouseDoubleClick, AddressOf MouseDoubleClick_EventHandler
                AddHandler AnnouncerIdentifier.MouseDoubleClick, AddressOf MouseDoubleClick_EventHandler
                AddHandler AnnouncerDescription.MouseDoubleClick, AddressOf MouseDoubleClick_EventHandler
                AddHandler AnnouncerPanel.MouseDoubleClick, AddressOf MouseDoubleClick_EventHandler

            Next

        End Sub

        ''' <summary>
        ''' Requires CreateAnnouncersView to have been the last Create call on this window, since it
        ''' works only through AnnouncersPanels.
        ''' </summary>
        Public Sub UpdateAnnouncersView(ByVal Window As Control)

            Dim AlarmsActive As Boolean

            Dim AnnouncerBuzzer As PictureBox
            Dim AnnouncerDescription As Label
            Dim AnnouncerIdentifier As Label

            ' Clearing first leaves no tooltip on panels that this pass hides.
            AnnouncersToolTip.RemoveAll()

            For AnnouncerIndex As Integer = 1 To 32

                If Announcers.Items(AnnouncerIndex - 1).Supervised = False Then

                    ' hide announcer
                    AnnouncersPanels(AnnouncerIndex - 1).Visible = False

                Else

                    ' show announcer
                    AnnouncersPanels(AnnouncerIndex - 1).Visible = True

                    ' Positional casts that match the Add order in CreateAnnouncersView.
                    AnnouncerBuzzer = AnnouncersPanels(AnnouncerIndex - 1).Controls(2)
                    AnnouncerIdentifier = AnnouncersPanels(AnnouncerIndex - 1).Controls(1)
                    AnnouncerDescription = AnnouncersPanels(AnnouncerIndex - 1).Controls(0)

                    ' set name of controls
                    AnnouncersPanels(AnnouncerIndex - 1).Name = "Panel" + Format(AnnouncerIndex, "00")
                    ' The "00" format makes the number always two digits, so the mouse handlers
                    ' can read it from the last two characters. For example, 7 gives "Buzzer07".
                    AnnouncerBuzzer.Name = "Buzzer" + Format(AnnouncerIndex, "00")
                    AnnouncerIdentifier.Name = "Identifier" + Format(AnnouncerIndex, "00")
                    AnnouncerDescription.Name = "Description" + Format(AnnouncerIndex, "00")

                    ' check if there are active alarms
                    AlarmsActive = False
                    ' Stops at the first alarm with a nonzero LogicalState. Unsupervised alarms
                    ' are counted too.
                    For AlarmIndex As Integer = 1 To 96

                        If Announcers.Items(AnnouncerIndex - 1).Alarms.Items(AlarmIndex - 1).LogicalState Then
                            AlarmsActive = True
                            Exit For
                        End If

                    Next

                    ' set panel colors
                    If Announcers.Items(AnnouncerIndex - 1).AnnouncerState = cssAnnouncer.eAnnouncerState.Offline Then

                        ' Offline is checked first, so an offline announcer is light yellow
                        ' whatever its alarms. Otherwise the panel is light green with no active
                        ' alarm and light red with one.
                        AnnouncersPanels(AnnouncerIndex - 1).BackColor = Color.FromArgb(255, 255, 255, 128)

                    Else

                        If AlarmsActive = False Then

                            AnnouncersPanels(AnnouncerIndex - 1).BackColor = Color.FromArgb(255, 128, 255, 128)

                        Else

                            AnnouncersPanels(AnnouncerIndex - 1).BackColor = Color.FromArgb(255, 255, 128, 128)

                        End If

                    End If

                    ' set buzzer images
                    If Announcers.Items(AnnouncerIndex - 1).BuzzerState = cssAnnouncer.eBuzzerState.Off Then
                        ' The image file is reloaded on every update, and SetImage releases the
                        ' previous bitmap.
                        SetImage(AnnouncerBuzzer, "BUZZER_OFF.PNG")
                    ElseIf Announcers.Items(AnnouncerIndex - 1).BuzzerState = cssAnnouncer.eBuzzerState.On Then
                        SetImage(AnnouncerBuzzer, "BUZZER_ON.PNG")
                    End If

                    ' set announcer description
                    AnnouncerIdentifier.Text = "A" + AnnouncerIndex.ToString()
                    ' The identifier shows the number without padding, for example "A6", while the
                    ' control names use "06".
                    AnnouncerDescription.Text = Announcers.Items(AnnouncerIndex - 1).ShortDescription

                    ' set tooltips
                    AnnouncersToolTip.SetToolTip(AnnouncerBuzzer, BuzzerToolTip)
                    AnnouncersToolTip.SetToolTip(AnnouncerIdentifier, AnnouncerToolTip)
                    ' The long description appears only as the tooltip of the description label.
                    AnnouncersToolTip.SetToolTip(AnnouncerDescription, Announcers.Items(AnnouncerIndex - 1).LongDescription)

                End If
            Next

        End Sub

        ' preparing window view
        Public Sub CreateAlarmsView(ByVal Window As Control)

            Dim PanelWidth As Integer
            Dim PanelHeight As Integer
            Dim PanelHSpace As Integer = 5
            Dim PanelVSpace As Integer = 5

            Dim AlarmIndex As Integer

            Dim AlarmLed As PictureBox
            Dim AlarmDescription As Label
            Dim AlarmIdentifier As Label
            Dim AlarmPanel As Panel

            Dim AlarmLeft As Integer
            Dim AlarmTop As Integer

            ' 12x8
            PanelWidth = (Window.Size.Width - 13 * PanelHSpace) \ 12
            ' Lays out 12 columns by 8 rows, one panel per alarm. A 1265 × 445 window gives (1265
            ' − 65) \ 12 = 100 px wide and (445 − 45) \ 8 = 50 px high.
            PanelHeight = (Window.Size.Height - 9 * PanelVSpace) \ 8
            For Index As Integer = Window.Controls.Count - 1 To 0 Step -1 : Window.Controls(Index).Dispose() : Next
            Window.Controls.Clear()

            ReDim AlarmsPanels(95)

            For AlarmIndex = 1 To 96

                ' Alarms fill each column of 8 top to bottom. With 100 × 50 panels, alarm 10 is at
                ' column 1, row 1: left 110, top 60.
                AlarmLeft = ((AlarmIndex - 1) \ 8) * PanelWidth + ((AlarmIndex - 1) \ 8 + 1) * PanelHSpace
                AlarmTop = ((AlarmIndex - 1) Mod 8) * PanelHeight + ((AlarmIndex - 1) Mod 8 + 1) * PanelVSpace

                AlarmLed = New PictureBox
                With AlarmLed
                    .Location = New Point(5, 5)
                End With

                ' Create a new label. 
                AlarmIdentifier = New Label
                With AlarmIdentifier
                    .Font = New Font(AlarmIdentifier.Font.Name, 9, FontStyle.Regular)
                    .Size = New Size(60, 20)
                    .TextAlign = ContentAlignment.MiddleRight
                    .Location = New Point(PanelWidth - 60, 4)
                End With

                ' Create a new label. 
                AlarmDescription = New Label
                With AlarmDescription
                    .Font = New Font(AlarmDescription.Font.Name, 8, FontStyle.Regular)
                    ' The description fills the panel below the 24 px strip holding the LED and
                    ' identifier.
                    .Size = New Size(PanelWidth, PanelHeight - 20 - 4)
                    .TextAlign = ContentAlignment.MiddleCenter
                    .Location = New Point(0, 24)
                End With

                AlarmPanel = New Panel
                With AlarmPanel
                    .BorderStyle = BorderStyle.None
                    .Size = New Size(PanelWidth, PanelHeight)
                    .Location = New Point(AlarmLeft, AlarmTop)
                    .ContextMenuStrip = WindowDropMenu
                    ' Fixes the child indexes that UpdateAlarmsView and UpdateAlarmLedView use:
                    ' Description 0, Identifier 1, LED 2.
                    .Controls.Add(AlarmDescription)
                    .Controls.Add(AlarmIdentifier)
                    .Controls.Add(AlarmLed)
                    Window.Controls.Add(AlarmPanel)
                End With

                AlarmsPanels(AlarmIndex - 1) = AlarmPanel

                ' Only MouseDown is wired here, so double-clicking an alarm panel raises no
                ' OnDoubleClick.
                AddHandler AlarmLed.MouseDown, AddressOf MouseDown_EventHandler
                AddHandler AlarmIdentifier.MouseDown, AddressOf MouseDown_EventHandler
                AddHandler AlarmDescription.MouseDown, AddressOf MouseDown_EventHandler
                AddHandler AlarmPanel.MouseDown, AddressOf MouseDown_EventHandler

            Next

        End Sub

        ''' <summary>
        ''' Announcer (1 to 32) selects whose 96 alarms fill the panels, and CreateAlarmsView must
        ''' have built them on this window.
        ''' </summary>
        Public Sub UpdateAlarmsView(ByVal Announcer As Integer, ByVal Window As Control)

            Dim AlarmLed As PictureBox
            Dim AlarmDescription As Label
            Dim AlarmIdentifier As Label

            AlarmsToolTip.RemoveAll()

            For AlarmIndex As Integer = 1 To 96

                ' hide alarm
                If Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).Supervised = False Then

                    AlarmsPanels(AlarmIndex - 1).Visible = False

                Else

                    ' show alarm
                    AlarmsPanels(AlarmIndex - 1).Visible = True

                    AlarmLed = AlarmsPanels(AlarmIndex - 1).Controls(2)
                    AlarmIdentifier = AlarmsPanels(AlarmIndex - 1).Controls(1)
                    AlarmDescription = AlarmsPanels(AlarmIndex - 1).Controls(0)

                    ' The name puts the alarm number first and the announcer last. Alarm 12 of
                    ' announcer 3 gives "Panel1203", and the last two characters give 3 on
                    ' MouseDown.
                    AlarmsPanels(AlarmIndex - 1).Name = "Panel" + Format(AlarmIndex, "00") + Format(Announcer, "00")
                    AlarmLed.Name = "Led" + Format(AlarmIndex, "00") + Format(Announcer, "00")
                    AlarmIdentifier.Name = "Identifier" + Format(AlarmIndex, "00") + Format(Announcer, "00")
                    AlarmDescription.Name = "Description" + Format(AlarmIndex, "00") + Format(Announcer, "00")

                    ' set panel colors
                    If Announcers.Items(Announcer - 1).AnnouncerState = cssAnnouncer.eAnnouncerState.Offline Then
                        ' Offline wins first. After that, LogicalState 0 gives green and any other
                        ' value gives red, so every visible panel receives one of the three
                        ' colours.
                        AlarmsPanels(AlarmIndex - 1).BackColor = Color.FromArgb(255, 255, 255, 128)
                    ElseIf Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).LogicalState = 0 Then
                        AlarmsPanels(AlarmIndex - 1).BackColor = Color.FromArgb(255, 128, 255, 128)
                    ElseIf Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).LogicalState Then
                        AlarmsPanels(AlarmIndex - 1).BackColor = Color.FromArgb(255, 255, 128, 128)
                    End If

                    ' set led images
                    If Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).LedState = cssAlarm.eLedState.Off Then
                        ' Only Off and On set an image here. For T500 and T100 the picture keeps
                        ' its last image, or none, until UpdateAlarmLedView receives a blink
                        ' event.
                        SetImage(AlarmLed, "LED_OFF.PNG")
                    ElseIf Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).LedState = cssAlarm.eLedState.On Then
                        SetImage(AlarmLed, "LED_ON.PNG")
                    End If

                    ' set alarm description
                    AlarmIdentifier.Text = "A" + Announcer.ToString() + ":A" + AlarmIndex.ToString()
                    ' The identifier reads "A3:A12" for alarm 12 of announcer 3.
                    AlarmDescription.Text = Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).ShortDescription

                    ' set tooltips
                    AlarmsToolTip.SetToolTip(AlarmLed, LedToolTip)
                    AlarmsToolTip.SetToolTip(AlarmIdentifier, AlarmToolTip)
                    AlarmsToolTip.SetToolTip(AlarmDescription, Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).LongDescription)

                End If
            Next

        End Sub

        ''' <summary>
        ''' Its first three parameters match those of OnLedStateChange. The panel is chosen by Alarm
        ''' alone, and Announcer only selects whose stored LED state is checked. Alarms whose state
        ''' is Off or On are left untouched.
        ''' </summary>
        Public Sub UpdateAlarmLedView(ByVal Announcer As Integer, ByVal Alarm As Integer, ByVal LedOn As Boolean, ByVal Window As Control)

            Dim AlarmLed As PictureBox

            ' Index 2 is the LED by CreateAlarmsView's Add order, and AlarmsPanels must already
            ' have been filled by that method.
            AlarmLed = AlarmsPanels(Alarm - 1).Controls(2)

            ' Both blinking states are handled the same way: LedOn alone decides between the off
            ' and on images, and the blink rate comes from how often the timer sends events.
            If Announcers.Items(Announcer - 1).Alarms.Items(Alarm - 1).LedState = cssAlarm.eLedState.T500 Then

                If LedOn = False Then
                    SetImage(AlarmLed, "LED_OFF.PNG")
                Else
                    SetImage(AlarmLed, "LED_ON.PNG")
                End If

            ElseIf Announcers.Items(Announcer - 1).Alarms.Items(Alarm - 1).LedState = cssAlarm.eLedState.T100 Then

                If LedOn = False Then
                    SetImage(AlarmLed, "LED_OFF.PNG")
                Else
                    SetImage(AlarmLed, "LED_ON.PNG")
                End If

            End If

        End Sub

        ''' <summary>
        ''' Uses the same 12 × 8 grid and numbering as CreateAlarmsView, but shows input and output
        ''' pictures instead of the LED and description.
        ''' </summary>
        Public Sub CreateAlarmsESView(ByVal Window As Control)

            Dim PanelWidth As Integer
            Dim PanelHeight As Integer
            Dim PanelHSpace As Integer = 5
            Dim PanelVSpace As Integer = 5

            Dim AlarmIndex As Integer

            Dim AlarmInput As PictureBox
            Dim AlarmOutput As PictureBox
            Dim AlarmIdentifier As Label
            Dim AlarmPanel As Panel

            Dim AlarmLeft As Integer
            Dim AlarmTop As Integer

            ' 12x8
            PanelWidth = (Window.Size.Width - 13 * PanelHSpace) \ 12
            PanelHeight = (Window.Size.Height - 9 * PanelVSpace) \ 8
            For Index As Integer = Window.Controls.Count - 1 To 0 Step -1 : Window.Controls(Index).Dispose() : Next
            Window.Controls.Clear()

            ReDim AlarmsESPanels(95)

            For AlarmIndex = 1 To 96

                AlarmLeft = ((AlarmIndex - 1) \ 8) * PanelWidth + ((AlarmIndex - 1) \ 8 + 1) * PanelHSpace
                AlarmTop = ((AlarmIndex - 1) Mod 8) * PanelHeight + ((AlarmIndex - 1) Mod 8 + 1) * PanelVSpace

                ' Create a new label. 
                AlarmIdentifier = New Label
                With AlarmIdentifier
                    .Font = New Font(AlarmIdentifier.Font.Name, 9, FontStyle.Regular)
                    .Size = New Size(60, 20)
                    .TextAlign = ContentAlignment.MiddleRight
                    .Location = New Point(PanelWidth - 60, 4)
                End With

                AlarmInput = New PictureBox
                With AlarmInput
                    ' The area below the 24 px strip is split in half. A panel height of 50 gives
                    ' 13 px. A height of 51 gives CInt(13.5) = 14, because CInt rounds halves to
                    ' even.
                    .Size = New Size(PanelWidth, CInt((PanelHeight - 20 - 4) / 2))
                    .Location = New Point(0, 24)
                    .SizeMode = PictureBoxSizeMode.CenterImage
                End With

                AlarmOutput = New PictureBox
                With AlarmOutput
                    .Size = New Size(PanelWidth, CInt((PanelHeight - 20 - 4) / 2))
                    ' The output picture starts where the input half ends. For a height of 51 that
                    ' is CInt(37.5) = 38.
                    .Location = New Point(0, CInt(24 + (PanelHeight - 20 - 4) / 2))
                    .SizeMode = PictureBoxSizeMode.CenterImage
                End With

                AlarmPanel = New Panel
                With AlarmPanel
                    .BorderStyle = BorderStyle.None
                    .Size = New Size(PanelWidth, PanelHeight)
                    .Location = New Point(AlarmLeft, AlarmTop)
                    .ContextMenuStrip = WindowDropMenu
                    ' Here the Add order is Output 0, Input 1, Identifier 2, unlike the alarm
                    ' view, and UpdateAlarmsESView casts in this order.
                    .Controls.Add(AlarmOutput)
                    .Controls.Add(AlarmInput)
                    .Controls.Add(AlarmIdentifier)
                    Window.Controls.Add(AlarmPanel)
                End With

                AlarmsESPanels(AlarmIndex - 1) = AlarmPanel

                ' As in the alarm view, only MouseDown is wired, so these panels can set the
                ' selected announcer for the menu but raise no double-click event.
                AddHandler AlarmIdentifier.MouseDown, AddressOf MouseDown_EventHandler
                AddHandler AlarmInput.MouseDown, AddressOf MouseDown_EventHandler
                AddHandler AlarmOutput.MouseDown, AddressOf MouseDown_EventHandler
                AddHandler AlarmPanel.MouseDown, AddressOf MouseDown_EventHandler

            Next

        End Sub

        ''' <summary>
        ''' Requires CreateAlarmsESView to have built the panels on this window, and Announcer must
        ''' be 1 to 32.
        ''' </summary>
        Public Sub UpdateAlarmsESView(ByVal Announcer As Integer, ByVal Window As Control)

            Dim AlarmIdentifier As Label
            Dim AlarmInput As PictureBox
            Dim AlarmOutput As PictureBox

            AlarmsESToolTip.RemoveAll()

            For AlarmIndex As Integer = 1 To 96

                If Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).Supervised = False Then

                    ' hide alarm
                    AlarmsESPanels(AlarmIndex - 1).Visible = False

                Else

                    ' show alarm
                    AlarmsESPanels(AlarmIndex - 1).Visible = True

                    ' Positional casts that follow CreateAlarmsESView's Add order.
                    AlarmIdentifier = AlarmsESPanels(AlarmIndex - 1).Controls(2)
                    AlarmInput = AlarmsESPanels(AlarmIndex - 1).Controls(1)
                    AlarmOutput = AlarmsESPanels(AlarmIndex - 1).Controls(0)

                    ' Uses the same alarm-then-announcer naming as the alarm view, so MouseDown
                    ' again reads the announcer.
                    AlarmsESPanels(AlarmIndex - 1).Name = "Panel" + Format(AlarmIndex, "00") + Format(Announcer, "00")
                    AlarmIdentifier.Name = "Identifier" + Format(AlarmIndex, "00") + Format(Announcer, "00")
                    AlarmInput.Name = "Input" + Format(AlarmIndex, "00") + Format(Announcer, "00")
                    AlarmOutput.Name = "Output" + Format(AlarmIndex, "00") + Format(Announcer, "00")

                    ' set panel colors
                    If Announcers.Items(Announcer - 1).AnnouncerState = cssAnnouncer.eAnnouncerState.Offline Then
                        ' Uses the same colour rule as the alarm view: offline yellow,
                        ' LogicalState 0 green, any nonzero value red.
                        AlarmsESPanels(AlarmIndex - 1).BackColor = Color.FromArgb(255, 255, 255, 128)
                    ElseIf Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).LogicalState = 0 Then
                        AlarmsESPanels(AlarmIndex - 1).BackColor = Color.FromArgb(255, 128, 255, 128)
                    ElseIf Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).LogicalState Then
                        AlarmsESPanels(AlarmIndex - 1).BackColor = Color.FromArgb(255, 255, 128, 128)
                    End If

                    ' set alarm identifier
                    AlarmIdentifier.Text = "A" + Announcer.ToString() + ":A" + AlarmIndex.ToString()

                    ' set input images
                    If Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).InputType = cssAlarm.ePolarity.NO And _
                    Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).InputState = cssAlarm.eInputState.Off Then

                        ' The four branches cover each pairing of NO or NC polarity with Off or On
                        ' input, and each pairing has its own image file.
                        SetImage(AlarmInput, "NO_OFF.PNG")

                    ElseIf Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).InputType = cssAlarm.ePolarity.NO And _
                    Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).InputState = cssAlarm.eInputState.On Then

                        SetImage(AlarmInput, "NO_ON.PNG")

                    ElseIf Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).InputType = cssAlarm.ePolarity.NC And _
                    Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).InputState = cssAlarm.eInputState.Off Then

                        SetImage(AlarmInput, "NC_OFF.PNG")

                    ElseIf Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).InputType = cssAlarm.ePolarity.NC And _
                    Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).InputState = cssAlarm.eInputState.On Then

                        SetImage(AlarmInput, "NC_ON.PNG")

                    End If

                    ' set output images
                    If Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).RelayState = cssAlarm.eRelayState.Off Then
                        ' The relay output always uses the NO images, one for Off and one for On.
                        SetImage(AlarmOutput, "NO_OFF.PNG")

                    ElseIf Announcers.Items(Announcer - 1).Alarms.Items(AlarmIndex - 1).RelayState = cssAlarm.eRelayState.On Then
                        SetImage(AlarmOutput, "NO_ON.PNG")

                    End If

                    ' set tooltips
                    AlarmsESToolTip.SetToolTip(AlarmIdentifier, AlarmToolTip)
                    ' This view has no description label, so every tooltip here is one of the
                    ' generic literals.
                    AlarmsESToolTip.SetToolTip(AlarmInput, InputToolTip)
                    AlarmsESToolTip.SetToolTip(AlarmOutput, OutputToolTip)

                End If
            Next

        End Sub

#End Region

    End Class

    ''' <summary>
    ''' A fixed table of 32 announcers, all created in the constructor, so no entry is Nothing until
    ''' Dispose runs.
    ''' </summary>
    Public Class cssAnnouncers
        Implements IDisposable

#Region "Announcers data management"

        Public Sub New()

            For StoredIndex As Integer = 0 To 31
                ' The field initializer for StoredAnnouncers runs before this constructor body, so
                ' the array already exists even though it is declared further down.
                StoredAnnouncers(StoredIndex) = New cssAnnouncer
            Next

        End Sub

        Private StoredAnnouncers(31) As cssAnnouncer

        ''' <summary>
        ''' Returns the array itself, so writes to its elements change the model directly. The
        ''' setter stores whatever array is passed, while cssSupervisory indexes entries 0 to 31.
        ''' </summary>
        Public Property Items() As cssAnnouncer()
            Get
                Return StoredAnnouncers
            End Get
            Set(ByVal value As cssAnnouncer())
                StoredAnnouncers = value
            End Set
        End Property

#End Region

#Region "Dispose management"

        Private IsDisposed As Boolean = False

        Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)

            If IsDisposed = False Then

                If Disposing Then

                    ' Disposes each announcer, which drops its alarms, and then drops the
                    ' reference.
                    For StoredIndex As Integer = 0 To StoredAnnouncers.Length - 1

                        Try
                            StoredAnnouncers(StoredIndex).Dispose()
                        Catch
                        End Try

                        Try
                            StoredAnnouncers(StoredIndex) = Nothing
                        Catch
                        End Try

                    Next

                    Try
                        StoredAnnouncers = New cssAnnouncer() {}
                    Catch
                    End Try

                    Try
                        StoredAnnouncers = Nothing
                    Catch
                    End Try

                End If

            End If

            IsDisposed = True

        End Sub

        Public Overloads Sub Dispose() Implements IDisposable.Dispose

            Dispose(True)
            GC.SuppressFinalize(Me)

        End Sub

#End Region

    End Class

    ''' <summary>
    ''' One announcer's state: supervision flag, descriptions, online state, buzzer state and its
    ''' own alarms.
    ''' </summary>
    Public Class cssAnnouncer
        Implements IDisposable

#Region "Announcer definitions"

        ''' <summary>
        ''' Both enums start at 1, so 0, the default of an enum variable, is outside the range the
        ''' properties accept.
        ''' </summary>
        Public Enum eAnnouncerState

            Offline = 1
            Online = 2

        End Enum

        Public Enum eBuzzerState

            Off = 1
            [On] = 2

        End Enum

#End Region

#Region "Dispose management"

        Private IsDisposed As Boolean = False

        Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)

            If IsDisposed = False Then

                If Disposing Then

                    Try
                        StoredAlarms.Dispose()
                    Catch
                    End Try

                    Try
                        StoredAlarms = Nothing
                    Catch
                    End Try

                End If

            End If

            IsDisposed = True

        End Sub

        Public Overloads Sub Dispose() Implements IDisposable.Dispose

            Dispose(True)
            GC.SuppressFinalize(Me)

        End Sub

#End Region

#Region "Announcer data management"

        Public Sub New()

            ' Every announcer gets its own 96 alarms when it is created.
            StoredAlarms = New cssAlarms
        End Sub

        Private StoredSupervised As Boolean = False
        Private StoredShortDescription As String = ""
        Private StoredLongDescription As String = ""
        ''' <summary>
        ''' Starts at valid values, so the getters do not throw before anything has been set.
        ''' </summary>
        Private StoredAnnouncerState As eAnnouncerState = eAnnouncerState.Offline
        Private StoredBuzzerState As eBuzzerState = eBuzzerState.Off


        Public Property Supervised() As Boolean
            Get
                Return StoredSupervised
            End Get
            Set(ByVal value As Boolean)
                StoredSupervised = value
            End Set
        End Property

        Public Property ShortDescription() As String
            Get
                Return StoredShortDescription
            End Get
            Set(ByVal value As String)
                StoredShortDescription = value
            End Set
        End Property

        Public Property LongDescription() As String
            Get
                Return StoredLongDescription
            End Get
            Set(ByVal value As String)
                StoredLongDescription = value
            End Set
        End Property

        Public Property AnnouncerState() As eAnnouncerState
            Get
                ' The checks compare the underlying integers, so a value cast from a number
                ' outside 1 to 2 is rejected. The same check guards both get and set.
                If StoredAnnouncerState < eAnnouncerState.Offline Or StoredAnnouncerState > eAnnouncerState.Online Then
                    Throw New Exception("Invalid announcer state.")
                End If

                Return StoredAnnouncerState
            End Get
            Set(ByVal value As eAnnouncerState)
                If value < eAnnouncerState.Offline Or value > eAnnouncerState.Online Then
                    Throw New Exception("Invalid announcer state.")
                End If

                StoredAnnouncerState = value
            End Set
        End Property

        ''' <summary>
        ''' Follows the same pattern for the buzzer: only Off (1) and On (2) pass, in either
        ''' direction.
        ''' </summary>
        Public Property BuzzerState() As eBuzzerState
            Get
                If StoredBuzzerState < eBuzzerState.Off Or StoredBuzzerState > eBuzzerState.On Then
                    Throw New Exception("Invalid buzzer state.")
                End If

                Return StoredBuzzerState
            End Get
            Set(ByVal value As eBuzzerState)
                If value < eBuzzerState.Off Or value > eBuzzerState.On Then
                    Throw New Exception("Invalid buzzer state.")
                End If

                StoredBuzzerState = value
            End Set
        End Property

#End Region

#Region "Alarms data management"

        Private StoredAlarms As cssAlarms

        ''' <summary>
        ''' The setter replaces the whole alarms table of this announcer.
        ''' </summary>
        Public Property Alarms() As cssAlarms
            Get
                Return StoredAlarms
            End Get
            Set(ByVal value As cssAlarms)
                StoredAlarms = value
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' A fixed table of 96 alarms, all created in the constructor.
    ''' </summary>
    Public Class cssAlarms
        Implements IDisposable

#Region "Alarms Data management"

        Public Sub New()

            For StoredIndex As Integer = 0 To 95
                ' As in cssAnnouncers, the array field is initialized before this loop runs.
                StoredAlarms(StoredIndex) = New cssAlarm
            Next

        End Sub

        Private StoredAlarms(95) As cssAlarm

        Public Property Items() As cssAlarm()
            Get
                Return StoredAlarms
            End Get
            Set(ByVal value As cssAlarm())
                StoredAlarms = value
            End Set
        End Property

#End Region

#Region "Dispose management"

        Private IsDisposed As Boolean = False

        Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)

            ' cssAlarm has no Dispose, so releasing here only drops the array.
            If IsDisposed = False Then

                If Disposing Then

                    Try
                        StoredAlarms = New cssAlarm() {}
                    Catch
                    End Try

                    Try
                        StoredAlarms = Nothing
                    Catch
                    End Try

                End If

            End If

            IsDisposed = True

        End Sub

        Public Overloads Sub Dispose() Implements IDisposable.Dispose

            Dispose(True)
            GC.SuppressFinalize(Me)

        End Sub

#End Region

    End Class

    ''' <summary>
    ''' A plain state holder for one alarm with range-checked enum properties. It is not
    ''' IDisposable.
    ''' </summary>
    Public Class cssAlarm

#Region "Alarm definitions"

        Public Enum ePolarity

            NO = 1
            NC = 2

        End Enum

        Public Enum eInputState

            Off = 1
            [On] = 2

        End Enum

        Public Enum eRelayState

            Off = 1
            [On] = 2

        End Enum

        Public Enum eLedState

            ''' <summary>
            ''' T500 and T100 are the two blinking states driven by the timer in cssSupervisory. The
            ''' range checks below rely on T100 (4) being the highest value.
            ''' </summary>
            Off = 1
            [On] = 2
            T500 = 3
            T100 = 4

        End Enum

#End Region

#Region "Alarm data management"

        Private StoredSupervised As Boolean = False
        Private StoredShortDescription As String = ""
        Private StoredLongDescription As String = ""
        Private StoredLedState As eLedState = eLedState.Off
        Private StoredInputState As eInputState = eInputState.Off
        Private StoredInputType As ePolarity = ePolarity.NO
        ''' <summary>
        ''' The defaults are NO polarity with input and relay Off, which the inputs and outputs view
        ''' draws as the NO off images.
        ''' </summary>
        Private StoredRelayState As eRelayState = eRelayState.Off
        ''' <summary>
        ''' LogicalState has no range check. The views read 0 as inactive and any nonzero value as
        ''' active.
        ''' </summary>
        Private StoredLogicalState As Byte = 0

        Public Property Supervised() As Boolean
            Get
                Return StoredSupervised
            End Get
            Set(ByVal value As Boolean)
                StoredSupervised = value
            End Set
        End Property

        Public Property ShortDescription() As String
            Get
                Return StoredShortDescription
            End Get
            Set(ByVal value As String)
                StoredShortDescription = value
            End Set
        End Property

        Public Property LongDescription() As String
            Get
                Return StoredLongDescription
            End Get
            Set(ByVal value As String)
                StoredLongDescription = value
            End Set
        End Property

        Public Property LedState() As eLedState
            Get
                ' Accepts values 1 to 4, Off through T100. Any other integer cast to eLedState
                ' throws here or in the setter.
                If StoredLedState < eLedState.Off Or StoredLedState > eLedState.T100 Then
                    Throw New Exception("Invalid led state.")
                End If

                Return StoredLedState
            End Get
            Set(ByVal value As eLedState)
                If value < eLedState.Off Or value > eLedState.T100 Then
                    Throw New Exception("Invalid led state.")
                End If

                StoredLedState = value
            End Set
        End Property

        Public Property InputState() As eInputState
            Get
                ' The input, polarity and relay properties repeat the same two-value check, each
                ' with its own message.
                If StoredInputState < eInputState.Off Or StoredInputState > eInputState.On Then
                    Throw New Exception("Invalid input state.")
                End If

                Return StoredInputState
            End Get
            Set(ByVal value As eInputState)
                If value < eInputState.Off Or value > eInputState.On Then
                    Throw New Exception("Invalid input state.")
                End If

                StoredInputState = value
            End Set
        End Property

        Public Property InputType() As ePolarity
            Get
                If StoredInputType < ePolarity.NO Or StoredInputType > ePolarity.NC Then
                    Throw New Exception("Invalid input type.")
                End If

                Return StoredInputType
            End Get
            Set(ByVal value As ePolarity)
                If value < ePolarity.NO Or value > ePolarity.NC Then
                    Throw New Exception("Invalid input type.")
                End If

                StoredInputType = value
            End Set
        End Property

        Public Property RelayState() As eRelayState
            Get
                If StoredRelayState < eRelayState.Off Or StoredRelayState > eRelayState.On Then
                    Throw New Exception("Invalid relay state.")
                End If

                Return StoredRelayState
            End Get
            Set(ByVal value As eRelayState)
                If value < eRelayState.Off Or value > eRelayState.On Then
                    Throw New Exception("Invalid relay state.")
                End If

                StoredRelayState = value
            End Set
        End Property

        Public Property LogicalState() As Byte
            Get
                Return StoredLogicalState
            End Get
            Set(ByVal value As Byte)
                StoredLogicalState = value
            End Set
        End Property

#End Region

    End Class

#End Region

End Class
