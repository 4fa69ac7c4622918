' Polls a set of alarm announcers over one serial link through a cssAC object and keeps a copy of
' each announcer's state: polarity, existence, event log, buzzer, logical, LED, output and input
' state. It raises an event for each value it learns. Each announcer runs a small state machine
' held in its State byte: ProcessAnnouncerCommand sends the request for the current state, and
' ProcessAnnouncerResponse parses the reply and picks the next state. AC's idle event starts each
' new round through ProcessCommunication, its write event records the addressed announcer in
' Destination, its read event routes the reply, and its timeout resets that announcer to offline.
' Queued user commands live in Commands, one queue per announcer at the same index as Announcers,
' guarded by CommandsLock. AC exists only after StartCommunication, and a watchdog timer restarts
' polling when no announcer is online.
Option Strict On
Option Explicit On 
Imports COM_Interface
Imports SolreLix
Imports System.Timers
''' <summary>
''' ComClass exposes the public members and events of this class to COM clients.
''' </summary>
<ComClass()> _
Public Class cssACM
    Implements ifcCI
    Implements IDisposable
#Region "Alarm Communication Class"
    ''' <summary>
    ''' Created in StartCommunication and set to Nothing by StopCommunication and Dispose;
    ''' WithEvents wires the handlers below to whichever instance is assigned.
    ''' </summary>
    Private WithEvents AC As cssAC = Nothing
#Region "Alarm Communication Class Events"
    ''' <summary>
    ''' Forwards the write, then records which announcer the frame went to, so that a following
    ''' timeout can be pinned on it. The address is taken from byte 1 as 256 minus its value: byte 2
    ''' gives 254 and byte 254 gives 2, the same mapping AC_OnRead uses.
    ''' </summary>
    Private Sub AC_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnWrite
        Try
            RaiseEvent OnWrite(Port, Buffer, CommTimer)
            Me.Destination = CByte(255 - Buffer(1) + 1)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssACM: Sub AC_OnWrite" & vbCrLf & ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Raises OnRead first so listeners see the raw frame, then feeds the reply to
    ''' ProcessAnnouncerResponse, which matches it to an announcer by the address derived from byte
    ''' 1 and advances that announcer's state. An exception from either step, including one thrown
    ''' by a listener, is reported through OnException instead of reaching AC.
    ''' </summary>
    Private Sub AC_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnRead
        Try
            RaiseEvent OnRead(Port, Buffer, CommTimer)
            ProcessAnnouncerResponse(CByte(255 - Buffer(1) + 1), Buffer)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssACM: Sub AC_OnRead" & vbCrLf & ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Pure pass-through; a failure in a listener comes back as OnException naming this method.
    ''' </summary>
    Private Sub AC_OnBusy(ByVal Port As String) Handles AC.OnBusy
        Try
            RaiseEvent OnBusy(Port)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssACM: Sub AC_OnBusy" & vbCrLf & ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' AC going idle is the trigger for the next round: after forwarding the event,
    ''' ProcessCommunication sends the next request to each announcer that qualifies. Without this
    ''' call, polling would advance only when the watchdog calls ProcessCommunication.
    ''' </summary>
    Private Sub AC_OnIdle(ByVal Port As String) Handles AC.OnIdle
        Try
            RaiseEvent OnIdle(Port)
            ProcessCommunication()
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssACM: Sub AC_OnIdle" & vbCrLf & ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' OnSet and OnGet only relay pin changes; announcer state is not touched.
    ''' </summary>
    Private Sub AC_OnSet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Handles AC.OnSet
        Try
            RaiseEvent OnSet(Port, Pin, State, CommTimer)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssACM: Sub AC_OnSet" & vbCrLf & ex.Message))
        End Try
    End Sub
    Private Sub AC_OnGet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Handles AC.OnGet
        Try
            RaiseEvent OnGet(Port, Pin, State, CommTimer)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssACM: Sub AC_OnGet" & vbCrLf & ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Forwards the timeout, then lets ProcessCommunicationFailure reset the announcer recorded by
    ''' the last AC_OnWrite.
    ''' </summary>
    Private Sub AC_OnTimeout(ByVal Port As String) Handles AC.OnTimeout
        Try
            RaiseEvent OnTimeout(Port)
            ' A timeout marks the announcer last written to, Destination, as offline.
            ProcessCommunicationFailure()
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssACM: Sub AC_OnTimeout" & vbCrLf & ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Relays AC's own exceptions unchanged; only a failure while raising the event is wrapped.
    ''' </summary>
    Private Sub AC_OnException(ByVal Port As String, ByVal Exception As Exception) Handles AC.OnException
        Try
            RaiseEvent OnException(Port, Exception)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssACM: Sub AC_OnException" & vbCrLf & ex.Message))
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Starts True so the first ProcessCommunication sends to every announcer, including those
    ''' still offline in state 0. ProcessCommunication clears it after one round, and the watchdog
    ''' sets it again each interval.
    ''' </summary>
    Private Wakeup As Boolean = True
    ''' <summary>
    ''' Held while Commands is resized or its head is read. Code that touches Commands takes it
    ''' with SyncLock.
    ''' </summary>
    Private ReadOnly CommandsLock As New Object
#End Region
#Region "Watchdog Timer"
    ''' <summary>
    ''' Its interval comes from the WakeupInterval argument of StartCommunication. Elapsed is raised
    ''' on a thread-pool thread, so its handler can run alongside AC's event handlers.
    ''' </summary>
    Private WithEvents WakeupTimer As New Timers.Timer
    ''' <summary>
    ''' Each tick re-enables the wakeup round. If no announcer is online, or none has been added, it
    ''' calls ProcessCommunication itself, sending state-0 requests to all of them. With at least
    ''' one announcer online, the wakeup round waits for the next AC_OnIdle.
    ''' </summary>
    Private Sub WakeupTimer_Elapsed(ByVal source As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles WakeupTimer.Elapsed
        If Not Wakeup Then
            Wakeup = True
        End If
        ' Offline stays True for a Nothing or empty Announcers array; ProcessCommunication then
        ' does nothing.
        Dim Offline As Boolean = True
        If Not (Me.Announcers Is Nothing) Then
            For Count As Integer = 0 To Announcers.Length - 1
                If Not Me.Announcers(Count).State = 0 Then
                    Offline = False
                    Exit For
                End If
            Next
        End If
        If Offline Then
            ProcessCommunication()
        End If
    End Sub
#End Region
#Region "cssACM Class Announcers"
    ''' <summary>
    ''' Per-announcer copy of the device. State holds the step of its poll cycle: 0 is offline and
    ''' asks for polarity, 1 existence, 2 event log, 3 buzzer, 4 to 15 the logical states of boards
    ''' 0 to 11, 16 to 20 the LED, output and input maps, and 21 to 26 queued commands. The 12-byte
    ''' arrays are bit maps of 96 alarms, where bit b of byte n is alarm n*8+b+1. LogicalState and
    ''' LEDState hold one entry per alarm.
    ''' </summary>
    Private Structure sAnnouncer
        Public Address As Byte                      'Announcer Address
        Public State As Byte                        'Announcer Current State
        Public EventAddress As UInt16               'Event Log Current Address
        Public PreviousEvent() As Byte              'Event Log Previous Event
        Public CurrentEvent() As Byte               'Event Log Current Event
        Public Buzzer As cssACM.ePower              'Announcer Buzzer Current State
        Public Polarity() As Byte                   'Announcer Settings Polarity Current State
        Public Existence() As Byte                  'Announcer Settings Existence Current State
        Public LogicalState() As Byte               'Announcer Alarms Current Logical State
        Public LogicalChange As Boolean             'Announcer Alarms Current Logical State Changed
        Public LEDState() As cssACM.eLEDState       'Announcer Alarms Current LED State
        Public LEDOnOffState() As Byte              'Announcer Alarms LED OnOff Current State
        Public LEDFastBlinkState() As Byte          'Announcer Alarms LED FastBlink Current State
        Public LEDSlowBlinkState() As Byte          'Announcer Alarms LED SlowBlink Current State
        Public OutputState() As Byte                'Announcer Alarms Current Output State
        Public InputState() As Byte                 'Announcer Alarms Current Input State
    End Structure
    ''' <summary>
    ''' Grown by AddAnnouncer. An announcer's index here is also the index of its queue in Commands,
    ''' and the properties below use that index plus one as the announcer number.
    ''' </summary>
    Private Announcers() As sAnnouncer              'Active Announcers
#End Region
#Region "cssACM Class Announcer Commands"
    ''' <summary>
    ''' One command queue per announcer, at the same index as Announcers. SendCommand appends to a
    ''' queue, and ProcessCommandResponse removes the head after the announcer answers. A queue
    ''' stays Nothing until its first command.
    ''' </summary>
    Private Commands()() As eCommand                'Commands Structure
    ''' <summary>
    ''' ProcessBuzzerResponse turns the queue head into State 20 plus its value; for example
    ''' AcknowledgeAlarm (4) becomes State 24.
    ''' </summary>
    Public Enum eCommand
        ActivateLedTest = 1                         'Command Activate LED Test
        ActivateInputTest = 2                       'Command Activate Logical Inputs Test
        DeactivateTests = 3                         'Command Deactivate All Tests
        AcknowledgeAlarm = 4                        'Command Acknowledge Alarm
        RearmAlarm = 5                              'Command Rearm Alarm
        AcknowledgeBuzzer = 6                       'Command Acknowledge Buzzer
    End Enum
    ''' <summary>
    ''' Set from every written frame and read only by ProcessCommunicationFailure; it names the last
    ''' announcer addressed, whether or not that announcer answered.
    ''' </summary>
    Private Destination As Byte                    'Announcer First Response Destination
#End Region
#Region "cssACM Class Announcers Enums"
    Public Enum ePower
        [Off] = 1
        [On] = 2
    End Enum
    ''' <summary>
    ''' A set polarity bit is reported as NO and a clear one as NC; resets report NO.
    ''' </summary>
    Public Enum ePolarity
        NO = 1
        NC = 2
    End Enum
    ''' <summary>
    ''' ProcessLEDSlowBlinkStateResponse derives these states from three bit maps: slow blink takes
    ''' priority over fast blink, and fast blink over steady on.
    ''' </summary>
    Public Enum eLEDState
        Off = 1
        [On] = 2
        BlinkFast = 3
        BlinkSlow = 4
    End Enum
#End Region
#Region "cssACM Class Announcers Properties"
    ''' <summary>
    ''' Counts the announcers added so far; it needs at least one AddAnnouncer call, because
    ''' Announcers is Nothing before it.
    ''' </summary>
    Public ReadOnly Property AnnouncersCount() As Integer
        Get
            Return Announcers.Length
        End Get
    End Property
    ''' <summary>
    ''' Announcer is the one-based position in the order of AddAnnouncer calls, not the bus address.
    ''' Every announcer reports 96 alarms, because LogicalState is sized to 96 on add.
    ''' </summary>
    Public ReadOnly Property AlarmsCount(ByVal Announcer As Byte) As Integer
        Get
            Return Announcers(Announcer - 1).LogicalState.Length
        End Get
    End Property
    ''' <summary>
    ''' True while State is 0, which AddAnnouncer, a timeout or a reset sets; it turns False once
    ''' the polarity reply moves the state to 1.
    ''' </summary>
    Public ReadOnly Property AnnouncerOffline(ByVal Announcer As Byte) As Boolean
        Get
            Return (Announcers(Announcer - 1).State = 0)
        End Get
    End Property
    ''' <summary>
    ''' Both arguments are one-based: the announcer position as in AlarmsCount, and alarm 1 to 96.
    ''' For example, Alarm 20 reads LogicalState(19).
    ''' </summary>
    Public ReadOnly Property AlarmLogicalState(ByVal Announcer As Byte, ByVal Alarm As Byte) As Byte
        Get
            Return Announcers(Announcer - 1).LogicalState(Alarm - 1)
        End Get
    End Property
#End Region
#Region "cssACM Class Announcers Events"
    ''' <summary>
    ''' OnAnnouncerOnline is raised after the existence reply; OnAnnouncerOffline comes from a
    ''' timeout, a reset or StopCommunication. Every alarm event carries a one-based alarm number.
    ''' </summary>
    Public Event OnAnnouncerOffline(ByVal Announcer As Byte)                                                                                        'Offline Announcer
    Public Event OnAnnouncerOnline(ByVal Announcer As Byte)                                                                                         'Online Announcer
    Public Event OnAnnouncerBuzzerOff(ByVal Announcer As Byte)                                                                                      'Announcer buzzer Off
    Public Event OnAnnouncerBuzzerOn(ByVal Announcer As Byte)                                                                                       'Announcer buzzer On
    Public Event OnAlarmPolarityChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Polarity As cssACM.ePolarity)                             'Input Polarity
    Public Event OnAlarmExistenceChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Existence As Boolean)                                    'Input Existence
    ''' <summary>
    ''' Raised once for each log entry read during the event walk. PreviousEventFound is passed
    ''' ByRef: a listener that sets it True ends the walk at this entry, the same as reaching an
    ''' entry already seen.
    ''' </summary>
    Public Event OnAlarmEventChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal AlarmDate As DateTime, ByVal NormalizationDate As DateTime, ByVal AcknowledgmentDate As DateTime, ByVal RearmDate As DateTime, ByVal Sequence As Byte, ByRef PreviousEventFound As Boolean)             'Input Event
    Public Event OnAlarmLogicalStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LogicalState As Byte)                                'Input Logical State
    Public Event OnAlarmLEDStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LEDState As cssACM.eLEDState)                             'Input LED State
    Public Event OnAlarmOutputStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal OutputState As cssACM.ePower)                         'Input Output State
    Public Event OnAlarmInputStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal InputState As cssACM.ePower)                           'Input Input State
    ''' <summary>
    ''' Raised when a batch of changes is complete: on going online, on a buzzer change, after each
    ''' input state reply and after a reset.
    ''' </summary>
    Public Event OnLogicalChange()                                                                                                                  'Logical Change
#End Region
#Region "cssACM Class ifcCI Interface Procedures and Events"
    ''' <summary>
    ''' Forwards to AC, which exists only after StartCommunication, and rethrows any failure with
    ''' this class and method named.
    ''' </summary>
    Private Sub FunctionAdd(ByVal [Function] As ifcCI.eFunction, Optional ByVal Pin As ifcCI.ePin = Nothing, Optional ByVal State As ifcCI.eState = Nothing, Optional ByVal Timeout As UInteger = Nothing) Implements ifcCI.FunctionAdd
        Try
            AC.FunctionAdd([Function], Pin, State, Timeout)
        Catch ex As Exception
            Throw New Exception("Class cssACM: Sub FunctionAdd" & vbCrLf & ex.Message)
        End Try
    End Sub
    Private Sub FunctionClear() Implements ifcCI.FunctionClear
        Try
            AC.FunctionClear()
        Catch ex As Exception
            Throw New Exception("Class cssACM: Sub FunctionClear" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Port settings captured by the constructor and applied in StartCommunication; the ifcCI Open
    ''' below uses its own arguments instead.
    ''' </summary>
    Private PortName As String
    Private BaudRate As Integer
    Private DataBits As Integer
    Private Parity As System.IO.Ports.Parity
    Private StopBits As System.IO.Ports.StopBits
    ''' <summary>
    ''' Opens AC with the arguments given, not with the stored settings.
    ''' </summary>
    Private Sub Open(ByVal PortName As String, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As System.IO.Ports.Parity, ByVal StopBits As System.IO.Ports.StopBits) Implements ifcCI.Open
        Try
            AC.Open(PortName, BaudRate, DataBits, Parity, StopBits)
        Catch ex As Exception
            Throw New Exception("Class cssACM: Sub Open" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the link without stopping the watchdog or resetting announcer state;
    ''' StopCommunication does both.
    ''' </summary>
    Private Sub Close() Implements ifcCI.Close
        Try
            AC.Close()
        Catch ex As Exception
            Throw New Exception("Class cssACM: Sub Close" & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' These events have the same signatures as ifcCI's events; the AC_ handlers above re-raise
    ''' AC's events through them.
    ''' </summary>
    Public Event OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Implements ifcCI.OnWrite
    Public Event OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Implements ifcCI.OnRead
    Public Event OnSet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Implements ifcCI.OnSet
    Public Event OnBusy(ByVal Port As String) Implements ifcCI.OnBusy
    Public Event OnIdle(ByVal Port As String) Implements ifcCI.OnIdle
    Public Event OnGet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Implements ifcCI.OnGet
    Public Event OnTimeout(ByVal Port As String) Implements ifcCI.OnTimeout
    Public Event OnException(ByVal Port As String, ByVal Exception As System.Exception) Implements ifcCI.OnException
#End Region
#Region "cssACM Class Process Communication Methods"
    ''' <summary>
    ''' Sends one request to each announcer in turn: to all of them during a wakeup round, otherwise
    ''' only to those online. Offline announcers therefore get a fresh polarity request once per
    ''' watchdog interval, not on every idle. Wakeup is cleared only after the loop, so the whole
    ''' round sees the same value.
    ''' </summary>
    Private Sub ProcessCommunication()
        'Process all active Announcers communication
        '-------------------------------------------
        If Not (Me.Announcers Is Nothing) Then
            For Count As Integer = 0 To Me.Announcers.Length - 1
                'If WakeUp then process Announcer communication
                'Otherwise process Announcer communication only when it is Online
                If Wakeup Or Not Me.Announcers(Count).State = 0 Then
                    ' The announcer is looked up again by address, so when two entries share an
                    ' address, only the first one is sent to.
                    ProcessAnnouncerCommand(Me.Announcers(Count).Address)
                End If
            Next
            If Wakeup Then
                Wakeup = False
            End If
        End If
    End Sub
#End Region
#Region "cssACM Class Process Communication Failure Methods"
    ''' <summary>
    ''' Resets the announcer whose address matches Destination. An announcer that is already offline
    ''' raises no events again.
    ''' </summary>
    Private Sub ProcessCommunicationFailure()
        ' Index1 walks the per-announcer arrays: 16 event bytes, 12 bit-map bytes or 96 alarms.
        Dim Index1 As Integer
        'Find the Announcer and set it Offline, otherwise exit
        '-----------------------------------------------------
        If Not (Me.Announcers Is Nothing) Then
            For Count As Integer = 0 To Me.Announcers.Length - 1
                ' Only the first announcer with this address is reset; the Exit For below ends the
                ' search whether or not it was online.
                If Me.Announcers(Count).Address = Destination Then
                    ' A State above 0 means the announcer had answered at least the polarity
                    ' request. The block puts every field back to the values AddAnnouncer gives,
                    ' and raises the events a listener needs to show defaults, for all 96 alarms
                    ' whether or not they are fitted.
                    If Me.Announcers(Count).State > 0 Then
                        'Initialize Announcers Variables
                        '-------------------------------
                        Me.Announcers(Count).State = 0
                        RaiseEvent OnAnnouncerOffline(Me.Announcers(Count).Address)
                        ' With EventAddress at 0 and both event buffers cleared, the next event
                        ' walk starts from entry 0 with nothing treated as known.
                        Me.Announcers(Count).EventAddress = Nothing
                        For Index1 = 0 To 15
                            Me.Announcers(Count).PreviousEvent(Index1) = Nothing
                        Next
                        For Index1 = 0 To 15
                            Me.Announcers(Count).CurrentEvent(Index1) = Nothing
                        Next
                        Me.Announcers(Count).Buzzer = ePower.Off
                        RaiseEvent OnAnnouncerBuzzerOff(Me.Announcers(Count).Address)
                        For Index1 = 0 To 11
                            ' A value of 255 sets every polarity bit, which matches the NO
                            ' reported below.
                            Me.Announcers(Count).Polarity(Index1) = 255
                        Next
                        For Index1 = 0 To 95
                            RaiseEvent OnAlarmPolarityChange(Me.Announcers(Count).Address, CByte(Index1 + 1), ePolarity.NO)
                        Next
                        For Index1 = 0 To 11
                            Me.Announcers(Count).Existence(Index1) = Nothing
                        Next
                        For Index1 = 0 To 95
                            RaiseEvent OnAlarmExistenceChange(Me.Announcers(Count).Address, CByte(Index1 + 1), Nothing)
                        Next
                        For Index1 = 0 To 95
                            Me.Announcers(Count).LogicalState(Index1) = Nothing
                        Next
                        For Index1 = 0 To 95
                            RaiseEvent OnAlarmLogicalStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), Nothing)
                        Next
                        Me.Announcers(Count).LogicalChange = Nothing
                        For Index1 = 0 To 95
                            Me.Announcers(Count).LogicalState(Index1) = Nothing
                        Next
                        For Index1 = 0 To 95
                            RaiseEvent OnAlarmLogicalStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), Nothing)
                        Next
                        For Index1 = 0 To 95
                            Me.Announcers(Count).LEDState(Index1) = eLEDState.Off
                        Next
                        For Index1 = 0 To 11
                            Me.Announcers(Count).LEDOnOffState(Index1) = Nothing
                        Next
                        For Index1 = 0 To 11
                            ' A value of 255 in both blink maps means no alarm blinks, since a
                            ' clear bit is what marks blinking.
                            Me.Announcers(Count).LEDFastBlinkState(Index1) = 255
                        Next
                        For Index1 = 0 To 11
                            Me.Announcers(Count).LEDSlowBlinkState(Index1) = 255
                        Next
                        For Index1 = 0 To 95
                            RaiseEvent OnAlarmLEDStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), eLEDState.Off)
                        Next
                        For Index1 = 0 To 11
                            Me.Announcers(Count).OutputState(Index1) = Nothing
                        Next
                        For Index1 = 0 To 95
                            RaiseEvent OnAlarmOutputStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), ePower.Off)
                        Next
                        For Index1 = 0 To 11
                            ' InputState is refilled with 255 as on add, and the events report Off
                            ' regardless of polarity.
                            Me.Announcers(Count).InputState(Index1) = 255
                        Next
                        For Index1 = 0 To 95
                            RaiseEvent OnAlarmInputStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), ePower.Off)
                        Next
                        RaiseEvent OnLogicalChange()
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub
#End Region
#Region "cssACM Class Process Watchdog Elapsed Method"
    ''' <summary>
    ''' Does for every online announcer what ProcessCommunicationFailure does for one: it resets
    ''' each to its AddAnnouncer values and raises the matching offline, buzzer and per-alarm
    ''' events, then OnLogicalChange once per announcer.
    ''' </summary>
    Private Sub ProcessWatchdogElapsed()
        Dim Index1 As Integer
        'Set Offline all active Announcers
        '---------------------------------
        If Not (Me.Announcers Is Nothing) Then
            For Count As Integer = 0 To Me.Announcers.Length - 1
                ' Announcers already at State 0 raise nothing, so two calls in a row report each
                ' announcer only once.
                If Me.Announcers(Count).State > 0 Then
                    'Initialize Announcers Variables
                    '-------------------------------
                    Me.Announcers(Count).State = 0
                    RaiseEvent OnAnnouncerOffline(Me.Announcers(Count).Address)
                    Me.Announcers(Count).EventAddress = Nothing
                    For Index1 = 0 To 15
                        Me.Announcers(Count).PreviousEvent(Index1) = Nothing
                    Next
                    For Index1 = 0 To 15
                        Me.Announcers(Count).CurrentEvent(Index1) = Nothing
                    Next
                    Me.Announcers(Count).Buzzer = ePower.Off
                    RaiseEvent OnAnnouncerBuzzerOff(Me.Announcers(Count).Address)
                    For Index1 = 0 To 11
                        Me.Announcers(Count).Polarity(Index1) = 255
                    Next
                    For Index1 = 0 To 95
                        RaiseEvent OnAlarmPolarityChange(Me.Announcers(Count).Address, CByte(Index1 + 1), ePolarity.NO)
                    Next
                    For Index1 = 0 To 11
                        Me.Announcers(Count).Existence(Index1) = Nothing
                    Next
                    For Index1 = 0 To 95
                        RaiseEvent OnAlarmExistenceChange(Me.Announcers(Count).Address, CByte(Index1 + 1), Nothing)
                    Next
                    For Index1 = 0 To 95
                        Me.Announcers(Count).LogicalState(Index1) = Nothing
                    Next
                    For Index1 = 0 To 95
                        RaiseEvent OnAlarmLogicalStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), Nothing)
                    Next
                    Me.Announcers(Count).LogicalChange = Nothing
                    For Index1 = 0 To 95
                        Me.Announcers(Count).LogicalState(Index1) = Nothing
                    Next
                    For Index1 = 0 To 95
                        RaiseEvent OnAlarmLogicalStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), Nothing)
                    Next
                    For Index1 = 0 To 95
                        Me.Announcers(Count).LEDState(Index1) = eLEDState.Off
                    Next
                    For Index1 = 0 To 11
                        Me.Announcers(Count).LEDOnOffState(Index1) = Nothing
                    Next
                    For Index1 = 0 To 11
                        Me.Announcers(Count).LEDFastBlinkState(Index1) = 255
                    Next
                    For Index1 = 0 To 11
                        Me.Announcers(Count).LEDSlowBlinkState(Index1) = 255
                    Next
                    For Index1 = 0 To 95
                        RaiseEvent OnAlarmLEDStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), eLEDState.Off)
                    Next
                    For Index1 = 0 To 11
                        Me.Announcers(Count).OutputState(Index1) = Nothing
                    Next
                    For Index1 = 0 To 95
                        RaiseEvent OnAlarmOutputStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), ePower.Off)
                    Next
                    For Index1 = 0 To 11
                        Me.Announcers(Count).InputState(Index1) = 255
                    Next
                    For Index1 = 0 To 95
                        RaiseEvent OnAlarmInputStateChange(Me.Announcers(Count).Address, CByte(Index1 + 1), ePower.Off)
                    Next
                    RaiseEvent OnLogicalChange()
                End If
            Next
        End If
    End Sub
#End Region
#Region "cssACM Class Process Announcer Response Methods"
    ''' <summary>
    ''' Reply to request 0. Bytes 3 to 14 are the polarity bit map, and each bit becomes one event;
    ''' for example, byte 4 (map index 1) with value 1 reports alarm 9 as NO and alarms 10 to 16 as
    ''' NC. The state then moves from 0 to 1, which makes the announcer count as online.
    ''' </summary>
    Private Sub ProcessPolarityResponse(ByRef Announcer As sAnnouncer, ByVal Response() As Byte)
        'Set Announcer Input Polarities
        '------------------------------
        For Count As Integer = 0 To 11
            Announcer.Polarity(Count) = Response(Count + 3)
        Next
        'Raise Change Events
        '-------------------
        For Count1 As Integer = 0 To 11
            For Count2 As Integer = 0 To 7
                ' CByte(1 << Count2) is the mask of bit Count2, from 1 to 128.
                If (Announcer.Polarity(Count1) And CByte(1 << Count2)) = CByte(1 << Count2) Then
                    RaiseEvent OnAlarmPolarityChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), ePolarity.NO)
                Else
                    RaiseEvent OnAlarmPolarityChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), ePolarity.NC)
                End If
            Next
        Next
        'Set Next Request State
        '----------------------
        Announcer.State = CByte(Announcer.State + 1)
    End Sub
    ''' <summary>
    ''' Reply to request 1. Bytes 3 to 14 are the existence bit map, used later to skip boards and
    ''' alarms that are not fitted. OnAnnouncerOnline is raised only now, and the state moves to 2
    ''' to start the event log walk.
    ''' </summary>
    Private Sub ProcessExistenceResponse(ByRef Announcer As sAnnouncer, ByVal Response() As Byte)
        'Set Input Existence
        '-------------------
        For Count As Integer = 0 To 11
            Announcer.Existence(Count) = Response(Count + 3)
        Next
        'Raise Change Events
        '-------------------
        For Count1 As Integer = 0 To 11
            For Count2 As Integer = 0 To 7
                If (Announcer.Existence(Count1) And CByte(1 << Count2)) = CByte(1 << Count2) Then
                    RaiseEvent OnAlarmExistenceChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), True)
                Else
                    RaiseEvent OnAlarmExistenceChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), False)
                End If
            Next
        Next
        RaiseEvent OnAnnouncerOnline(Announcer.Address)
        RaiseEvent OnLogicalChange()
        'Set Next Request State
        '----------------------
        Announcer.State = CByte(Announcer.State + 1)
    End Sub
    ''' <summary>
    ''' Reply to request 2, one 16-byte event log entry (bytes 3 to 18) read at EventAddress. The
    ''' walk starts at 0, keeps the first entry as CurrentEvent, and steps forward until one of
    ''' three things happens: an entry equals PreviousEvent, a listener marks an entry as known, or
    ''' 2000 entries have been read. CurrentEvent then becomes PreviousEvent and the state moves to
    ''' 3.
    ''' </summary>
    Private Sub ProcessEventResponse(ByRef Announcer As sAnnouncer, ByVal Response() As Byte)
        'If is Empty Event or same Previous Event
        '----------------------------------------
        Dim PreviousEventFound As Boolean = True
        ' The whole entry is compared, so an entry with any byte different counts as new.
        For Index As Integer = 0 To 15
            If Not Announcer.PreviousEvent(Index) = Response(Index + 3) Then
                PreviousEventFound = False
                Exit For
            End If
        Next
        ' A match ends the walk without raising an event for the known entry, and EventAddress
        ' goes back to 0 for the next walk.
        If PreviousEventFound Then
            For Index As Integer = 0 To 15
                Announcer.PreviousEvent(Index) = Announcer.CurrentEvent(Index)
            Next
            Announcer.EventAddress = Nothing
            'Set Next Request State
            '----------------------
            Announcer.State = CByte(Announcer.State + 1)
            Exit Sub
        End If
        'Convert Event Array to Properties
        '---------------------------------
        Dim Alarm As Byte = Response(3)
        ' A month, day or time outside DateTime's ranges makes the constructor throw. That ends
        ' this call, leaves State at 2, and is reported by AC_OnRead as OnException.
        Dim AlarmDate As New DateTime(Now.Year, BCDToByte(Response(4)), BCDToByte(Response(5)), BCDToByte(Response(6)), BCDToByte(Response(7)), BCDToByte(Response(8)))                     'Grant same Day, Month and Year for every property
        Dim NormalizationDate As New DateTime(Now.Year, BCDToByte(Response(4)), BCDToByte(Response(5)), BCDToByte(Response(12)), BCDToByte(Response(13)), BCDToByte(Response(14)))         'Grant same Day, Month and Year for every property
        Dim AcknowledgmentDate As New DateTime(Now.Year, BCDToByte(Response(4)), BCDToByte(Response(5)), BCDToByte(Response(9)), BCDToByte(Response(10)), BCDToByte(Response(11)))     'Grant same Day, Month and Year for every property
        Dim RearmDate As New DateTime(Now.Year, BCDToByte(Response(4)), BCDToByte(Response(5)), BCDToByte(Response(15)), BCDToByte(Response(16)), BCDToByte(Response(17)))            'Grant same Day, Month and Year for every property
        Dim Sequence As Byte = Response(18)
        'Set Input Event
        '---------------
        RaiseEvent OnAlarmEventChange(Announcer.Address, CByte(Alarm + 1), AlarmDate, NormalizationDate, AcknowledgmentDate, RearmDate, Sequence, PreviousEventFound)
        'If is Empty Event or same Previous Event
        '----------------------------------------
        If PreviousEventFound Then
            For Index2 As Integer = 0 To 15
                Announcer.PreviousEvent(Index2) = Announcer.CurrentEvent(Index2)
            Next
            Announcer.EventAddress = Nothing
            'Set Next Request State
            '----------------------
            Announcer.State = CByte(Announcer.State + 1)
        Else    'If Event Address is equal to last fixed Event Address
            '-------------------------------------------------
            If Announcer.EventAddress = Nothing Then
                For Index2 As Integer = 0 To 15
                    Announcer.CurrentEvent(Index2) = Response(Index2 + 3)
                Next
            End If
            'Increment Event Address
            '-----------------------
            If Announcer.EventAddress < 1999 Then
                ' Moves on to the next entry. After 1999 the walk ends as at a known entry, so
                ' it covers at most 2000 entries.
                Announcer.EventAddress += 1US
            Else
                For Index2 As Integer = 0 To 15
                    Announcer.PreviousEvent(Index2) = Announcer.CurrentEvent(Index2)
                Next
                Announcer.EventAddress = Nothing
                Announcer.State = CByte(Announcer.State + 1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reply to request 3. Bit 1 of byte 3 (value 2) is the buzzer, and an event is raised only
    ''' when it differs from the stored state. Each later rule below overrides the earlier ones when
    ''' choosing the next state. First, State 3 asks for the buzzer again, or State 16 reads LEDs
    ''' and outputs if a logical change is pending. Next, the first fitted board is read (State 4
    ''' plus its index). Last, a queued command overrides both.
    ''' </summary>
    Private Sub ProcessBuzzerResponse(ByRef Announcer As sAnnouncer, ByRef Commands() As eCommand, ByVal Response() As Byte)
        'Set Announcer Buzzer State
        '--------------------------
        If Announcer.Buzzer = ePower.On And (Response(3) And 2) = 0 Then
            Announcer.Buzzer = ePower.Off
            RaiseEvent OnAnnouncerBuzzerOff(Announcer.Address)
            RaiseEvent OnLogicalChange()
        ElseIf Announcer.Buzzer = ePower.Off And (Response(3) And 2) = 2 Then
            Announcer.Buzzer = ePower.On
            RaiseEvent OnAnnouncerBuzzerOn(Announcer.Address)
            RaiseEvent OnLogicalChange()
        End If
        ' LogicalChange is still set when a board reply changed a value and the input state reply
        ' has not yet cleared it.
        If Announcer.LogicalChange = False Then
            'Set next request command state
            '------------------------------
            Announcer.State = 3
        Else
            'Set Delay State
            '---------------
            Announcer.State = 16
        End If
        'If request command is not acessible then
        'Set State for next existing request
        '-----------------------------------------
        For Index As Integer = 0 To 11
            ' A board counts as fitted when any of its eight existence bits is set; for example,
            ' Existence(0)=0 and Existence(1)=3 gives State 5, which reads board 1.
            If Announcer.Existence(Index) <> 0 Then
                Announcer.State = CByte(4 + Index)
                Exit For
            End If
        Next
        ' Waits for SendCommand or AddAnnouncer to finish with Commands before the head of the
        ' queue is read.
        'If not another request then check if was sent to acknowledge Buzzer
        '----------------------------------------------------------
        SyncLock CommandsLock
            If Not Commands Is Nothing Then
                If Commands.Length > 0 Then
                    Select Case Commands(0)
                        Case eCommand.ActivateLedTest
                            Announcer.State = 21
                        Case eCommand.ActivateInputTest
                            Announcer.State = 22
                        Case eCommand.DeactivateTests
                            Announcer.State = 23
                        Case eCommand.AcknowledgeAlarm
                            Announcer.State = 24
                        Case eCommand.RearmAlarm
                            Announcer.State = 25
                        Case eCommand.AcknowledgeBuzzer
                            Announcer.State = 26
                    End Select
                End If
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Reply to a logical state request for one board, 0 to 11. Bytes 3 to 10 hold one byte per
    ''' alarm, so board 2 covers alarms 17 to 24. Only changed values are stored and reported, and
    ''' any change sets LogicalChange, which stays set until the input state reply clears it.
    ''' </summary>
    Private Sub ProcessLogicalStateResponse(ByRef Announcer As sAnnouncer, ByVal Response() As Byte, ByVal Board As Integer)
        'Set Alarms Logical State
        '------------------------
        For Count As Integer = 0 To 7
            If Not Announcer.LogicalState(Board * 8 + Count) = Response(Count + 3) Then
                Announcer.LogicalState(CInt(Board * 8 + Count)) = Response(Count + 3)
                Announcer.LogicalChange = True
                RaiseEvent OnAlarmLogicalStateChange(Announcer.Address, CByte(Board * 8 + Count + 1), Announcer.LogicalState(Board * 8 + Count))
            End If
        Next
        ' After the last fitted board, the state is 16 when a change is pending and 3 otherwise;
        ' the loop below replaces this when a later board is fitted.
        If Announcer.LogicalChange = False Then
            'Avoid LED Changing State for 32K was activated
            '----------------------------------------------
            Announcer.State = 3
        Else
            'Set Delay State
            '---------------
            Announcer.State = 16
        End If
        'Set State for next existing request
        '-----------------------------------
        For Index As Integer = CInt(Board + 1) To 11
            If Announcer.Existence(Index) <> 0 Then
                Announcer.State = CByte(4 + Index)
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reply to request 16: stores the on/off bit map from bytes 3 to 14 without raising events;
    ''' LED states are worked out once all three maps are in, after request 18.
    ''' </summary>
    Private Sub ProcessLEDOnOffStateResponse(ByRef Announcer As sAnnouncer, ByVal Response() As Byte)
        'Set Alarms LED OnOff State
        '--------------------------
        For Index As Integer = 0 To 11
            Announcer.LEDOnOffState(Index) = Response(Index + 3)
        Next
        'Set Next Request State
        '----------------------
        Announcer.State = CByte(Announcer.State + 1)
    End Sub
    ''' <summary>
    ''' Reply to request 17: stores the fast blink map from bytes 3 to 14, also without events.
    ''' </summary>
    Private Sub ProcessLEDFastBlinkResponse(ByRef Announcer As sAnnouncer, ByVal Response() As Byte)
        'Set Alarms LED FastBlink State
        '------------------------------
        For Index As Integer = 0 To 11
            Announcer.LEDFastBlinkState(Index) = Response(Index + 3)
        Next
        'Set Next Request State
        '----------------------
        Announcer.State = CByte(Announcer.State + 1)
    End Sub
    ''' <summary>
    ''' Reply to request 18. With all three maps current, each fitted alarm gets one LED state:
    ''' BlinkSlow for a clear slow blink bit, else BlinkFast for a clear fast blink bit, else On for
    ''' a set on/off bit, else Off. For example, for byte 0 with slow 255, fast 254 and on/off 0,
    ''' alarm 1 is BlinkFast and fitted alarms 2 to 8 are Off. An event is raised only when the
    ''' state differs from LEDState.
    ''' </summary>
    Private Sub ProcessLEDSlowBlinkStateResponse(ByRef Announcer As sAnnouncer, ByVal Response() As Byte)
        'Set Alarms LED SlowBlink State
        '------------------------------
        For Index As Integer = 0 To 11
            Announcer.LEDSlowBlinkState(Index) = Response(Index + 3)
        Next
        'Raise Change Events
        '-------------------
        For Count1 As Integer = 0 To 11
            For Count2 As Integer = 0 To 7
                If (Announcer.Existence(Count1) And CByte(1 << Count2)) = CByte(1 << Count2) Then
                    If (Announcer.LEDSlowBlinkState(Count1) And CByte(1 << Count2)) = 0 Then
                        If Not Announcer.LEDState(Count1 * 8 + Count2) = eLEDState.BlinkSlow Then
                            Announcer.LEDState(Count1 * 8 + Count2) = eLEDState.BlinkSlow
                            RaiseEvent OnAlarmLEDStateChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), eLEDState.BlinkSlow)
                        End If
                    ElseIf (Announcer.LEDFastBlinkState(Count1) And CByte(1 << Count2)) = 0 Then
                        If Not Announcer.LEDState(Count1 * 8 + Count2) = eLEDState.BlinkFast Then
                            Announcer.LEDState(Count1 * 8 + Count2) = eLEDState.BlinkFast
                            RaiseEvent OnAlarmLEDStateChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), eLEDState.BlinkFast)
                        End If
                    ElseIf (Announcer.LEDOnOffState(Count1) And CByte(1 << Count2)) <> 0 Then
                        If Not Announcer.LEDState(Count1 * 8 + Count2) = eLEDState.On Then
                            Announcer.LEDState(Count1 * 8 + Count2) = eLEDState.On
                            RaiseEvent OnAlarmLEDStateChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), eLEDState.On)
                        End If
                    Else
                        If Not Announcer.LEDState(Count1 * 8 + Count2) = eLEDState.Off Then
                            Announcer.LEDState(Count1 * 8 + Count2) = eLEDState.Off
                            RaiseEvent OnAlarmLEDStateChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), eLEDState.Off)
                        End If
                    End If
                End If
            Next
        Next
        'Set Next Request State
        '----------------------
        Announcer.State = CByte(Announcer.State + 1)
    End Sub
    ''' <summary>
    ''' Reply to request 19: bytes 3 to 14 are the output bit map. Every fitted alarm is reported
    ''' each time, a set bit as On, whether or not it changed.
    ''' </summary>
    Private Sub ProcessOutputStateResponse(ByRef Announcer As sAnnouncer, ByVal Response() As Byte)
        'Set Alarms Output State
        '-----------------------
        For Index As Integer = 0 To 11
            Announcer.OutputState(Index) = Response(Index + 3)
        Next
        'Raise Change Events
        '-------------------
        For Count1 As Integer = 0 To 11
            For Count2 As Integer = 0 To 7
                If (Announcer.Existence(Count1) And CByte(1 << Count2)) = CByte(1 << Count2) Then
                    If (Announcer.OutputState(Count1) And CByte(1 << Count2)) = 0 Then
                        RaiseEvent OnAlarmOutputStateChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), ePower.Off)
                    Else
                        RaiseEvent OnAlarmOutputStateChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), ePower.On)
                    End If
                End If
            Next
        Next
        'Set Next Request State
        '----------------------
        Announcer.State = CByte(Announcer.State + 1)
    End Sub
    ''' <summary>
    ''' Reply to request 20, the last of the LED and output sequence. An input is reported Off when
    ''' its bit equals the polarity bit, and On otherwise: with polarity bit 1, input bit 1 gives
    ''' Off and input bit 0 gives On. Clearing LogicalChange ends the pending change, and State 2
    ''' sends the cycle back to the event log walk.
    ''' </summary>
    Private Sub ProcessInputStateResponse(ByRef Announcer As sAnnouncer, ByVal Response() As Byte)
        'Set Alarms Input State
        '----------------------
        For Index As Integer = 0 To 11
            Announcer.InputState(Index) = Response(Index + 3)
        Next
        'Raise Change Events
        '-------------------
        For Count1 As Integer = 0 To 11
            For Count2 As Integer = 0 To 7
                If (Announcer.Existence(Count1) And CByte(1 << Count2)) = CByte(1 << Count2) Then
                    If (Announcer.InputState(Count1) And CByte(1 << Count2)) = (Announcer.Polarity(Count1) And CByte(1 << Count2)) Then
                        RaiseEvent OnAlarmInputStateChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), ePower.Off)
                    Else
                        RaiseEvent OnAlarmInputStateChange(Announcer.Address, CByte(Count1 * 8 + Count2 + 1), ePower.On)
                    End If
                End If
            Next
        Next
        Announcer.LogicalChange = False
        RaiseEvent OnLogicalChange()
        'Set Next Request State
        '----------------------
        Announcer.State = 2
    End Sub
    ''' <summary>
    ''' Reply to a command request, states 21 to 26. The head of the queue is removed by shifting
    ''' the rest left and shrinking by one: a queue of 3 becomes 2, and a queue of 1 becomes an
    ''' empty array, not Nothing. The state returns to 3, where the buzzer reply picks the next
    ''' command, if any.
    ''' </summary>
    Private Sub ProcessCommandResponse(ByRef Announcer As sAnnouncer, ByRef Commands() As eCommand)
        SyncLock CommandsLock
            For Index1 As Integer = 0 To Commands.Length - 2
                Commands(Index1) = Commands(Index1 + 1)   'Shift to left the others Announcer Commands
            Next
            ReDim Preserve Commands(Commands.Length - 2) 'Remove last element from Announcer Commands
        End SyncLock
        'Set Next Request State
        '----------------------
        Announcer.State = 3
    End Sub
#End Region
#Region "cssACM Class Process Command And Response Method"
    ''' <summary>
    ''' Sends the request for the announcer's current State through the matching AC command. State 2
    ''' also passes EventAddress, and states 4 to 15 pass board number State minus 4. A State
    ''' outside 0 to 26 sends nothing. The reply comes back through AC_OnRead to
    ''' ProcessAnnouncerResponse, which must handle the same State.
    ''' </summary>
    Private Sub ProcessAnnouncerCommand(ByVal Address As Byte)
        'Process Announcer to send next request
        '--------------------------------------
        If Not (Me.Announcers Is Nothing) Then
            For AnnouncerCount As Integer = 0 To Announcers.Length - 1
                If Me.Announcers(AnnouncerCount).Address = Address Then
                    'Send next Request
                    '-----------------
                    Select Case Me.Announcers(AnnouncerCount).State
                        Case Is = 0
                            AC.CMD_05(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 1
                            AC.CMD_06(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 2
                            AC.CMD_13(Me.Announcers(AnnouncerCount).Address, Me.Announcers(AnnouncerCount).EventAddress)
                        Case Is = 3
                            AC.CMD_08(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 4
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 0)
                        Case Is = 5
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 1)
                        Case Is = 6
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 2)
                        Case Is = 7
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 3)
                        Case Is = 8
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 4)
                        Case Is = 9
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 5)
                        Case Is = 10
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 6)
                        Case Is = 11
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 7)
                        Case Is = 12
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 8)
                        Case Is = 13
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 9)
                        Case Is = 14
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 10)
                        Case Is = 15
                            AC.CMD_10(Me.Announcers(AnnouncerCount).Address, 11)
                        Case Is = 16
                            AC.CMD_00(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 17
                            AC.CMD_01(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 18
                            AC.CMD_02(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 19
                            AC.CMD_03(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 20
                            AC.CMD_04(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 21
                            AC.CMD_0A(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 22
                            AC.CMD_0B(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 23
                            AC.CMD_0C(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 24
                            AC.CMD_0D(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 25
                            AC.CMD_0E(Me.Announcers(AnnouncerCount).Address)
                        Case Is = 26
                            AC.CMD_0F(Me.Announcers(AnnouncerCount).Address)
                    End Select
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Routes a reply to the parser for the state that sent the request. The announcer is passed by
    ''' reference, so the parser updates the array element itself. States 3 and 21 to 26 also
    ''' receive, by reference, the queue at the same index in Commands.
    ''' </summary>
    Private Sub ProcessAnnouncerResponse(ByVal Address As Byte, ByVal Response() As Byte)
        'Add Response to Announcers Property
        '-----------------------------------
        If Not (Me.Announcers Is Nothing) Then
            For AnnouncerCount As Integer = 0 To Announcers.Length - 1
                If Me.Announcers(AnnouncerCount).Address = Address Then
                    Select Case Me.Announcers(AnnouncerCount).State
                        Case Is = 0
                            ProcessPolarityResponse(Me.Announcers(AnnouncerCount), Response)
                        Case Is = 1
                            ProcessExistenceResponse(Me.Announcers(AnnouncerCount), Response)
                        Case Is = 2
                            ProcessEventResponse(Me.Announcers(AnnouncerCount), Response)
                        Case Is = 3
                            ProcessBuzzerResponse(Me.Announcers(AnnouncerCount), Me.Commands(AnnouncerCount), Response)
                        Case Is = 4
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 0)
                        Case Is = 5
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 1)
                        Case Is = 6
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 2)
                        Case Is = 7
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 3)
                        Case Is = 8
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 4)
                        Case Is = 9
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 5)
                        Case Is = 10
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 6)
                        Case Is = 11
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 7)
                        Case Is = 12
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 8)
                        Case Is = 13
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 9)
                        Case Is = 14
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 10)
                        Case Is = 15
                            ProcessLogicalStateResponse(Me.Announcers(AnnouncerCount), Response, 11)
                        Case Is = 16
                            ProcessLEDOnOffStateResponse(Me.Announcers(AnnouncerCount), Response)
                        Case Is = 17
                            ProcessLEDFastBlinkResponse(Me.Announcers(AnnouncerCount), Response)
                        Case Is = 18
                            ProcessLEDSlowBlinkStateResponse(Me.Announcers(AnnouncerCount), Response)
                        Case Is = 19
                            ProcessOutputStateResponse(Me.Announcers(AnnouncerCount), Response)
                        Case Is = 20
                            ProcessInputStateResponse(Me.Announcers(AnnouncerCount), Response)
                        Case 21 To 26
                            ProcessCommandResponse(Me.Announcers(AnnouncerCount), Me.Commands(AnnouncerCount))
                    End Select
                    Exit For
                End If
            Next
        End If
    End Sub
#End Region
#Region "cssACM Class Adjust Methods"
    ''' <summary>
    ''' Turns a packed BCD byte into its value, high nibble times ten plus low nibble; for example,
    ''' &amp;H59 gives 5*10+9 = 59.
    ''' </summary>
    Private Function BCDToByte(ByVal Value As Byte) As Byte
        Return CType((((Value And 240) >> 4) * 10 + (Value And 15)), Byte)
    End Function
#End Region
#Region "cssACM Class IDisposable Interface and Implementation"
    ''' <summary>
    ''' Makes Dispose run its cleanup once; later calls only set the flag again.
    ''' </summary>
    Private IsDisposed As Boolean = False
    ''' <summary>
    ''' With Disposing True, it stops and drops the timer, closes and drops AC, and empties both
    ''' arrays. Each step has its own Try, so one failure does not skip the rest. With False, it
    ''' only marks the object disposed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal Disposing As Boolean)
        If Not Me.IsDisposed Then
            If Disposing Then
                Try
                    WakeupTimer.Stop()
                Catch
                End Try
                Try
                    WakeupTimer.Dispose()
                Catch
                End Try
                Try
                    WakeupTimer = Nothing
                Catch
                End Try
                Try
                    AC.Close()
                Catch
                End Try
                Try
                    AC.Dispose()
                Catch
                End Try
                Try
                    AC = Nothing
                Catch
                End Try
                Try
                    ReDim Announcers(-1)
                Catch
                End Try
                Try
                    Announcers = Nothing
                Catch
                End Try
                Try
                    If Not Commands Is Nothing Then
                        For Count As Integer = 0 To Commands.Length - 1
                            Try
                                ReDim Commands(Count)(-1)
                            Catch
                            End Try
                            Try
                                Commands(Count) = Nothing
                            Catch
                            End Try
                        Next
                    End If
                Catch
                End Try
                Try
                    ReDim Commands(-1)
                Catch
                End Try
                Try
                    Commands = Nothing
                Catch
                End Try
            End If
        End If
        Me.IsDisposed = True
    End Sub
    ''' <summary>
    ''' Runs the cleanup with Disposing True and suppresses finalization for this object.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#Region "cssACM Class Constructor"
    ''' <summary>
    ''' Only stores the serial settings; no port is opened and no timer started until
    ''' StartCommunication.
    ''' </summary>
    Public Sub New(ByVal PortName As String, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As System.IO.Ports.Parity, ByVal StopBits As System.IO.Ports.StopBits)
        Me.PortName = PortName
        Me.BaudRate = BaudRate
        Me.DataBits = DataBits
        Me.Parity = Parity
        Me.StopBits = StopBits
    End Sub
#End Region
#Region "cssACM Class Methods"
    ''' <summary>
    ''' Appends one announcer with default state, and grows Commands by one under CommandsLock, so
    ''' both arrays keep the same length and index. The new entry starts in State 0 (offline) and is
    ''' sent a polarity request on the next wakeup round. Adding the same address twice creates two
    ''' entries, and lookups by address reach only the first.
    ''' </summary>
    Public Sub AddAnnouncer(ByVal Address As Byte)
        'Add Announcer to Announcers Availables
        '--------------------------------------
        If Announcers Is Nothing Then
            ReDim Announcers(0)
        Else
            ' ReDim Preserve with the old Length as the upper bound adds exactly one element; for
            ' example, 2 entries become 3.
            ReDim Preserve Announcers(Announcers.Length)
        End If
        ' Holds CommandsLock only while Commands is resized.
        SyncLock CommandsLock
            If Commands Is Nothing Then
                ' The new queue slot is Nothing; SendCommand creates it on the first command.
                ReDim Commands(0)
            Else
                ReDim Preserve Commands(Commands.Length)
            End If
        End SyncLock
        Announcers(Announcers.Length - 1).Address = Address
        Announcers(Announcers.Length - 1).State = Nothing
        Announcers(Announcers.Length - 1).EventAddress = Nothing
        ' The arrays are sized to the shapes the response parsers index: 16 event bytes, 12
        ' bit-map bytes for 96 alarms, and 96 per-alarm entries.
        ReDim Announcers(Announcers.Length - 1).PreviousEvent(15)
        For Index As Integer = 0 To 15
            Announcers(Announcers.Length - 1).PreviousEvent(Index) = Nothing
        Next
        ReDim Announcers(Announcers.Length - 1).CurrentEvent(15)
        For Index As Integer = 0 To 15
            Announcers(Announcers.Length - 1).CurrentEvent(Index) = Nothing
        Next
        Announcers(Announcers.Length - 1).Buzzer = ePower.Off
        ReDim Announcers(Announcers.Length - 1).Polarity(11)
        For Index As Integer = 0 To 11
            ' The value 255 in Polarity, in the blink maps and in InputState matches what a reset
            ' writes.
            Announcers(Announcers.Length - 1).Polarity(Index) = 255
        Next
        ReDim Announcers(Announcers.Length - 1).Existence(11)
        For Index As Integer = 0 To 11
            Announcers(Announcers.Length - 1).Existence(Index) = Nothing
        Next
        ReDim Announcers(Announcers.Length - 1).LogicalState(95)
        For Index As Integer = 0 To 95
            Announcers(Announcers.Length - 1).LogicalState(Index) = Nothing
        Next
        Announcers(Announcers.Length - 1).LogicalChange = Nothing
        ReDim Announcers(Announcers.Length - 1).LEDState(95)
        For Index As Integer = 0 To 95
            Announcers(Announcers.Length - 1).LEDState(Index) = eLEDState.Off
        Next
        ReDim Announcers(Announcers.Length - 1).LEDOnOffState(11)
        For Index As Integer = 0 To 11
            Announcers(Announcers.Length - 1).LEDOnOffState(Index) = Nothing
        Next
        ReDim Announcers(Announcers.Length - 1).LEDFastBlinkState(11)
        For Index As Integer = 0 To 11
            Announcers(Announcers.Length - 1).LEDFastBlinkState(Index) = 255
        Next
        ReDim Announcers(Announcers.Length - 1).LEDSlowBlinkState(11)
        For Index As Integer = 0 To 11
            Announcers(Announcers.Length - 1).LEDSlowBlinkState(Index) = 255
        Next
        ReDim Announcers(Announcers.Length - 1).OutputState(11)
        For Index As Integer = 0 To 11
            Announcers(Announcers.Length - 1).OutputState(Index) = Nothing
        Next
        ReDim Announcers(Announcers.Length - 1).InputState(11)
        For Index As Integer = 0 To 11
            Announcers(Announcers.Length - 1).InputState(Index) = 255
        Next
    End Sub
    ''' <summary>
    ''' Builds AC with the timing and protocol settings, opens the port stored by the constructor,
    ''' starts the watchdog and runs the first round at once. On first use Wakeup is still True
    ''' here, so that round asks every added announcer for its polarity.
    ''' </summary>
    Public Sub StartCommunication(ByVal ComTimeout As Integer, ByVal RetryTotal As Integer, ByVal CommsDelay As Integer, ByVal WakeupInterval As Integer, ByVal Protocol As cssAC.eProtocol)
        'Creates and Starts Communication Object
        '---------------------------------------
        AC = New cssAC(ComTimeout, RetryTotal, CommsDelay, Protocol)
        AC.Open(Me.PortName, Me.BaudRate, Me.DataBits, Me.Parity, Me.StopBits)
        ' The WRITE step is added with a timeout of 100.
        AC.FunctionAdd(ifcCI.eFunction.WRITE, Nothing, Nothing, 100)
        'Starts WakeupTimer
        '--------------------
        WakeupTimer.Interval = WakeupInterval
        WakeupTimer.Start()
        ProcessCommunication()
    End Sub
    ''' <summary>
    ''' Stops the watchdog and closes and drops AC. It then reports every online announcer as
    ''' offline with default alarm states, and finally discards Announcers and Commands. Unlike a
    ''' reset, it does not change State or the arrays first, because both arrays are dropped right
    ''' after.
    ''' </summary>
    Public Sub StopCommunication()
        'Disposes Communication Object
        '-----------------------------
        Try
            WakeupTimer.Stop()
        Catch
        End Try
        Try
            WakeupTimer.Dispose()
        Catch
        End Try
        Try
            WakeupTimer = Nothing
        Catch
        End Try
        Try
            AC.Close()
        Catch
        End Try
        Try
            AC.Dispose()
        Catch
        End Try
        Try
            AC = Nothing
        Catch
        End Try
        ' Each step is wrapped on its own, so a failure in one, such as Announcers being Nothing,
        ' does not keep the rest from running.
        Try
            For Count As Integer = 0 To Announcers.Length - 1
                If Announcers(Count).State > 0 Then
                    RaiseEvent OnAnnouncerOffline(Announcers(Count).Address)
                    RaiseEvent OnAnnouncerBuzzerOff(Announcers(Count).Address)
                    ' Raises one event of each kind for every alarm number from 1 to 96, as a
                    ' reset does.
                    For Index As Integer = 0 To 95
                        RaiseEvent OnAlarmPolarityChange(Announcers(Count).Address, CByte(Index + 1), ePolarity.NO)
                        RaiseEvent OnAlarmExistenceChange(Announcers(Count).Address, CByte(Index + 1), Nothing)
                        RaiseEvent OnAlarmLogicalStateChange(Announcers(Count).Address, CByte(Index + 1), Nothing)
                        RaiseEvent OnAlarmLogicalStateChange(Announcers(Count).Address, CByte(Index + 1), Nothing)
                        RaiseEvent OnAlarmLEDStateChange(Announcers(Count).Address, CByte(Index + 1), eLEDState.Off)
                        RaiseEvent OnAlarmOutputStateChange(Announcers(Count).Address, CByte(Index + 1), ePower.Off)
                        RaiseEvent OnAlarmInputStateChange(Announcers(Count).Address, CByte(Index + 1), ePower.Off)
                    Next
                    RaiseEvent OnLogicalChange()
                End If
            Next
        Catch
        End Try
        Try
            ReDim Announcers(-1)
        Catch
        End Try
        Try
            Announcers = Nothing
        Catch
        End Try
        Try
            If Not Commands Is Nothing Then
                For Count As Integer = 0 To Commands.Length - 1
                    Try
                        ReDim Commands(Count)(-1)
                    Catch
                    End Try
                    Try
                        Commands(Count) = Nothing
                    Catch
                    End Try
                Next
            End If
        Catch
        End Try
        Try
            ReDim Commands(-1)
        Catch
        End Try
        Try
            Commands = Nothing
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Queues a command for the announcer with this address. It is sent after that announcer's next
    ''' buzzer reply, one command per buzzer reply, in the order queued. Commands queued while the
    ''' announcer is offline wait until it has gone through its cycle back to State 3.
    ''' </summary>
    Public Sub SendCommand(ByVal Address As Byte, ByVal Command As eCommand)
        'Add Announcer to be free for new reset command
        '----------------------------------------------
        Dim Index As Integer
        ' An address that was never added leaves Index equal to Announcers.Length, one past
        ' the last queue, and is refused.
        For Index = 0 To Announcers.Length - 1
            If Announcers(Index).Address = Address Then Exit For
        Next
        If Index = Announcers.Length Then Throw New Exception("Class cssACM: Sub SendCommand" & vbCrLf & "Invalid address.")
        ' Appending under CommandsLock stops ProcessBuzzerResponse from reading the head, and
        ' ProcessCommandResponse from shrinking the queue, while it is resized.
        SyncLock CommandsLock
            If Commands(Index) Is Nothing Then
                ReDim Commands(Index)(0)
            Else
                ' Grows the queue by one, and the next line writes the command at the new end.
                ReDim Preserve Commands(Index)(Commands(Index).Length)
            End If
            Commands(Index)(Commands(Index).Length - 1) = Command
        End SyncLock
    End Sub
#End Region
End Class
