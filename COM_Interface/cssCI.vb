' Drives a serial port from two sides: a queue of steps that runs in the background each time
' bytes are written, and a non-blocking read that reports its data through an event. FunctionAdd
' builds the queue of WRITE, SET, GET and DELAY steps. Write copies the bytes and starts a thread
' that, under WriteLock, runs a snapshot of that queue and busy-waits on the port for each step.
' Read and ReadExisting only record in ReadLength what is wanted; the DataPoll and DataReceived
' handlers complete the read and raise OnRead, while ComTimeout cancels it and raises OnException.
' Open must come before any of these, and background failures reach the caller only as
' OnException.
Imports Thread = System.Threading.Thread
Imports ThreadPriority = System.Threading.ThreadPriority

Public Class cssCI : Implements ifcCI : Implements IDisposable
    Public Event OnWrite(ByVal PortName As String, ByVal Buffer() As Byte, ByVal TimeStamp As Double) Implements ifcCI.OnWrite
    Public Event OnRead(ByVal PortName As String, ByVal Buffer() As Byte, ByVal TimeStamp As Double) Implements ifcCI.OnRead
    Public Event OnSet(ByVal PortName As String, ByVal Pin As ePin, ByVal State As eState, ByVal TimeStamp As Double) Implements ifcCI.OnSet
    Public Event OnGet(ByVal PortName As String, ByVal Pin As ePin, ByVal State As eState, ByVal TimeStamp As Double) Implements ifcCI.OnGet
    Public Event OnBusy(ByVal PortName As String) Implements ifcCI.OnBusy
    Public Event OnIdle(ByVal PortName As String) Implements ifcCI.OnIdle
    Public Event OnTimeout(ByVal PortName As String) Implements ifcCI.OnTimeout
    Public Event OnException(ByVal PortName As String, ByVal Exception As Exception) Implements ifcCI.OnException

    Private IsDisposed As Boolean = False

    Private WithEvents SerialPort As New System.IO.Ports.SerialPort()
    ''' <summary>
    ''' Deadline for a pending read, started by Read only when its Timeout is above zero. It repeats
    ''' by default, so its Elapsed handler stops it and it fires once per read.
    ''' </summary>
    Private WithEvents ComTimeout As New System.Timers.Timer()
    ' Mono never raises DataReceived, so this timer runs its handler while a read is pending.
    Private WithEvents DataPoll As New System.Timers.Timer(2) With {.AutoReset = False}
    ''' <summary>
    ''' Set only inside WriteLock, so a later Write cannot replace these bytes while an earlier run
    ''' is still sending them.
    ''' </summary>
    Private WriteBuffer As Byte() = Nothing
    ''' <summary>
    ''' Holds the bytes of the last finished read. A new array is made for each read, so a buffer
    ''' already passed through OnRead is not overwritten by the next read.
    ''' </summary>
    Private ReadBuffer As Byte() = Nothing
    ''' <summary>
    ''' Pending read state: 0 means no read is pending, UInt32.MaxValue means take whatever bytes
    ''' have arrived, and any other value is the exact count to wait for. Callers and timer threads
    ''' share it without a lock.
    ''' </summary>
    Private ReadLength As UInt32 = 0
    ''' <summary>
    ''' Queue of steps, each a Collection keyed Function, Pin, State and Timeout, guarded by
    ''' SyncLock on the queue itself.
    ''' </summary>
    Private Functions As New Collection
    ''' <summary>
    ''' Held by the thread that runs the queued steps, so the runs of several Write calls follow
    ''' one another.
    ''' </summary>
    Private ReadOnly WriteLock As New Object

    Public ReadOnly Property PortName() As String
        Get
            PortName = SerialPort.PortName
        End Get
    End Property

    ''' <summary>
    ''' Completes a pending read once enough bytes are buffered, and is called both by the port and
    ''' by DataPoll. Example: after Read(10), a call with 4 bytes buffered returns at once; a later
    ''' call with 12 buffered reads exactly 10 and leaves 2 in the port. After ReadExisting, the
    ''' first call takes every buffered byte.
    ''' </summary>
    Private Sub SerialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort.DataReceived
        Try
            If ReadLength = 0 Then Exit Sub
            If ReadLength > SerialPort.BytesToRead And ReadLength < UInt32.MaxValue Then Exit Sub
            ' Stopped before reading so the deadline cannot cancel a read that is being completed.
            ComTimeout.Stop()
            If ReadLength = UInt32.MaxValue Then ReadLength = SerialPort.BytesToRead
            ReDim ReadBuffer(ReadLength - 1)
            SerialPort.Read(ReadBuffer, 0, ReadLength)
            ' Cleared before OnRead, so a handler may start the next Read from inside the event.
            ReadLength = 0
            ' TimeStamp is the Visual Basic Timer value, seconds since midnight, as in every event
            ' this class raises.
            RaiseEvent OnRead(SerialPort.PortName, ReadBuffer, Timer)
        Catch ex As Exception
            RaiseEvent OnException(SerialPort.PortName, New Exception("Class cssCI: Sub SerialPort_DataReceived" & vbCrLf & ex.Message))
        End Try
    End Sub

    Private Sub DataPoll_Elapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles DataPoll.Elapsed
        ' Read starts the first tick; each tick starts the next while that read still waits.
        Try
            If ReadLength > 0 AndAlso SerialPort.IsOpen AndAlso SerialPort.BytesToRead > 0 Then SerialPort_DataReceived(SerialPort, Nothing)
        Finally
            If ReadLength > 0 AndAlso SerialPort IsNot Nothing AndAlso SerialPort.IsOpen Then DataPoll.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Ends a read that did not complete in time. If the read finished or was cancelled first,
    ''' ReadLength is already 0 and nothing is reported. The exception is thrown only to be caught
    ''' and raised as OnException, the way this timeout reaches the caller.
    ''' </summary>
    Private Sub ComTimeout_Elapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles ComTimeout.Elapsed
        Try
            ComTimeout.Stop()
            If ReadLength = 0 Then Exit Sub
            ReadLength = 0
            Throw New Exception("Timeout reading serial port.")
        Catch ex As Exception
            RaiseEvent OnException(SerialPort.PortName, New Exception("Class cssCI: Sub ComTimeout_Elapsed" & vbCrLf & ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Reports each change on the three input pins through OnGet, with the level after the change.
    ''' Other change types, such as Break or Ring, fall through the Select and raise no event.
    ''' </summary>
    Private Sub SerialPort_PinChanged(ByVal sender As Object, ByVal e As System.IO.Ports.SerialPinChangedEventArgs) Handles SerialPort.PinChanged
        Try
            Select Case e.EventType
                Case System.IO.Ports.SerialPinChange.CDChanged
                    If SerialPort.CDHolding = True Then
                        RaiseEvent OnGet(SerialPort.PortName, ePin.DCD, eState.HIGH, Timer)
                    Else
                        RaiseEvent OnGet(SerialPort.PortName, ePin.DCD, eState.LOW, Timer)
                    End If
                Case System.IO.Ports.SerialPinChange.CtsChanged
                    If SerialPort.CtsHolding = True Then
                        RaiseEvent OnGet(SerialPort.PortName, ePin.CTS, eState.HIGH, Timer)
                    Else
                        RaiseEvent OnGet(SerialPort.PortName, ePin.CTS, eState.LOW, Timer)
                    End If
                Case System.IO.Ports.SerialPinChange.DsrChanged
                    If SerialPort.DsrHolding = True Then
                        RaiseEvent OnGet(SerialPort.PortName, ePin.DSR, eState.HIGH, Timer)
                    Else
                        RaiseEvent OnGet(SerialPort.PortName, ePin.DSR, eState.LOW, Timer)
                    End If
            End Select
        Catch ex As Exception
            RaiseEvent OnException(SerialPort.PortName, New Exception("Class cssCI: Sub SerialPort_PinChanged" & vbCrLf & ex.Message))
        End Try
    End Sub

    Private Sub SerialPort_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles SerialPort.ErrorReceived
        Try

        Catch ex As Exception
            RaiseEvent OnException(SerialPort.PortName, New Exception("Class cssCI: Sub SerialPort_ErrorReceived" & vbCrLf & ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Thread entry started by Write; Buffer is the private copy made there. No caller waits on
    ''' this thread, so a failed run is reported only as OnException.
    ''' </summary>
    Private Sub WriteThread(ByVal Buffer As Object)
        Try
            SyncLock WriteLock
                WriteBuffer = Buffer
                ExecuteFunctions()
            End SyncLock
        Catch ex As Exception
            Try
                ' Each layer adds its own prefix line, so a GET timeout arrives as the
                ' WriteThread, ExecuteFunctions and ExecuteFunctionGET prefixes followed by the
                ' GET message.
                RaiseEvent OnException(SerialPort.PortName, New Exception("Class cssCI: Sub WriteThread" & vbCrLf & ex.Message))
            Catch
                ' Disposed while the steps ran: the port is gone and nobody waits for the report.
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Runs the queued steps in the order they were added, on the calling thread. WriteBuffer must
    ''' already be set.
    ''' </summary>
    Private Sub ExecuteFunctions()
        Dim i As Integer
        Dim Steps As New Collection
        Try
            ' The run walks a copy of the steps, so FunctionAdd and FunctionClear may change
            ' the queue meanwhile.
            SyncLock Functions
                For Each [Step] As Collection In Functions
                    Steps.Add([Step])
                Next
            End SyncLock
            ' Steps is a 1-based VB Collection. The first step that throws ends the loop,
            ' and the remaining steps do not run.
            For i = 1 To Steps.Count
                ' Values come out of the Collection as Object and are converted to the parameter
                ' types when each step is called.
                Select Case Steps.Item(i).Item("Function")
                    Case eFunction.WRITE
                        ' Every WRITE step sends the same bytes, taken from the Write call
                        ' that started this run.
                        ExecuteFunctionWRITE(Steps.Item(i).Item("Timeout"))
                    Case eFunction.SET
                        ExecuteFunctionSET(Steps.Item(i).Item("Pin"), Steps.Item(i).Item("State"))
                    Case eFunction.GET
                        ExecuteFunctionGET(Steps.Item(i).Item("Pin"), Steps.Item(i).Item("State"), Steps.Item(i).Item("Timeout"))
                    Case eFunction.DELAY
                        ExecuteFunctionDELAY(Steps.Item(i).Item("Timeout"))
                End Select
            Next
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub ExecuteFunctions" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends WriteBuffer and blocks until the port's output buffer is empty, so OnWrite is raised
    ''' only after the bytes have drained.
    ''' </summary>
    Private Sub ExecuteFunctionWRITE(ByVal Timeout As UInt32)
        Dim TimeoutTick As Date
        Try
            SerialPort.Write(WriteBuffer, 0, WriteBuffer.Length)
            ' Timeout is in milliseconds, e.g. 2500 gives a deadline 2.5 s ahead; the deadline is
            ' a date and time, so it holds across midnight. The loop busy-waits until the output
            ' buffer drains.
            TimeoutTick = Date.UtcNow.AddMilliseconds(Timeout)
            Do Until SerialPort.BytesToWrite = 0 Or TimeoutTick < Date.UtcNow
            Loop
            ' Checked again because the loop also ends on the deadline. A buffer that still holds
            ' bytes fails the step and ends the run.
            If SerialPort.BytesToWrite <> 0 Then Throw New Exception("WRITE function timeout.")
            RaiseEvent OnWrite(SerialPort.PortName, WriteBuffer, Timer)
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub ExecuteFunctionWRITE" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Drives the output pins: RTS and DTR go high when State is HIGH and low otherwise, and OnSet
    ''' reports the level asked for. Naming an input pin fails, and an unknown pin does nothing.
    ''' </summary>
    Private Sub ExecuteFunctionSET(ByVal Pin As ePin, ByVal State As eState)
        Try
            Select Case Pin
                Case ePin.RTS
                    SerialPort.RtsEnable = (State = eState.HIGH)
                    RaiseEvent OnSet(SerialPort.PortName, ePin.RTS, State, Timer)
                Case ePin.DTR
                    SerialPort.DtrEnable = (State = eState.HIGH)
                    RaiseEvent OnSet(SerialPort.PortName, ePin.DTR, State, Timer)
                Case ePin.DCD
                    Throw New Exception("DCD is an input pin.")
                Case ePin.CTS
                    Throw New Exception("CTS is an input pin.")
                Case ePin.DSR
                    Throw New Exception("DSR is an input pin.")
                Case Else
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub ExecuteFunctionSET" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks until the chosen input pin reaches State or Timeout milliseconds pass, polling its
    ''' holding property in a tight loop. Example: GET(CTS, HIGH, 500) returns as soon as CtsHolding
    ''' is True and throws if it is still False after 500 ms. Output pins fail at once, and an
    ''' unknown pin returns without waiting.
    ''' </summary>
    Private Sub ExecuteFunctionGET(ByVal Pin As ePin, ByVal State As eState, ByVal Timeout As UInt32)
        Dim TimeoutTick As Date
        Try
            Select Case Pin
                Case ePin.RTS : Throw New Exception("RTS is an output pin.")
                Case ePin.DTR : Throw New Exception("DTR is an output pin.")
                Case ePin.DCD
                    TimeoutTick = Date.UtcNow.AddMilliseconds(Timeout)
                    Do Until SerialPort.CDHolding = (State = eState.HIGH) Or TimeoutTick < Date.UtcNow
                    Loop
                    ' Compares with the opposite level, so a pin that reaches the wanted level
                    ' just as the deadline passes still counts as success.
                    If SerialPort.CDHolding = (State = eState.LOW) Then Throw New Exception("GET(DCD) function timeout.")
                Case ePin.CTS
                    TimeoutTick = Date.UtcNow.AddMilliseconds(Timeout)
                    Do Until SerialPort.CtsHolding = (State = eState.HIGH) Or TimeoutTick < Date.UtcNow
                    Loop
                    If SerialPort.CtsHolding = (State = eState.LOW) Then Throw New Exception("GET(CTS) function timeout.")
                Case ePin.DSR
                    TimeoutTick = Date.UtcNow.AddMilliseconds(Timeout)
                    Do Until SerialPort.DsrHolding = (State = eState.HIGH) Or TimeoutTick < Date.UtcNow
                    Loop
                    If SerialPort.DsrHolding = (State = eState.LOW) Then Throw New Exception("DSR reading timeout.")
                Case Else
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub ExecuteFunctionGET" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Waits Timeout milliseconds by spinning on the clock, so the thread stays busy for the whole
    ''' delay; 0 returns almost at once.
    ''' </summary>
    Private Sub ExecuteFunctionDELAY(ByVal Timeout As UInt32)
        Dim TimeoutTick As Date
        Try
            TimeoutTick = Date.UtcNow.AddMilliseconds(Timeout)
            Do Until TimeoutTick < Date.UtcNow
            Loop
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub ExecuteFunctionDELAY" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each release step has its own Try, so one failure does not skip the rest. With Disposing
    ''' False nothing is released, but the object is still marked disposed.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)
        If IsDisposed = False Then
            If Disposing Then
                Try
                    SerialPort.Close()
                Catch
                End Try
                Try
                    SerialPort.Dispose()
                Catch
                End Try
                Try
                    SerialPort = Nothing
                Catch
                End Try
                Try
                    ComTimeout.Stop()
                Catch
                End Try
                Try
                    ComTimeout.Dispose()
                Catch
                End Try
                Try
                    ComTimeout = Nothing
                Catch
                End Try
                Try
                    Functions.Clear()
                Catch
                End Try
                Try
                    Functions = Nothing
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

    ''' <summary>
    ''' Validates one step and queues it for later runs. Optional arguments that are left out arrive
    ''' as 0. Pin and State are checked only for SET and GET, and every kind but SET needs a Timeout
    ''' of 1 to 99999 ms. Example: FunctionAdd(eFunction.DELAY, Timeout:=50) is accepted, with Pin
    ''' and State stored as 0 and ignored by the DELAY step.
    ''' </summary>
    Public Sub FunctionAdd(ByVal [Function] As eFunction, Optional ByVal Pin As ePin = Nothing, Optional ByVal State As eState = Nothing, Optional ByVal Timeout As UInt32 = Nothing) Implements ifcCI.FunctionAdd
        Dim ADUFunction As Collection
        Try
            If [Function] <> eFunction.SET And [Function] <> eFunction.GET And [Function] <> eFunction.DELAY And [Function] <> eFunction.WRITE Then Throw New Exception("Invalid Function.")
            If [Function] <> eFunction.DELAY And [Function] <> eFunction.WRITE Then
                If Pin <> ePin.RTS And Pin <> ePin.DTR And Pin <> ePin.DCD And Pin <> ePin.CTS And Pin <> ePin.DSR Then Throw New Exception("Invalid Pin.")
            End If
            If [Function] <> eFunction.DELAY And [Function] <> eFunction.WRITE Then
                If State <> eState.LOW And State <> eState.HIGH Then Throw New Exception("Invalid State.")
            End If
            If [Function] <> eFunction.SET Then
                If Timeout < 1 Or Timeout > 99999 Then Throw New Exception("Invalid Timeout.")
            End If
            ADUFunction = New Collection
            ADUFunction.Add([Function], "Function")
            ADUFunction.Add(Pin, "Pin")
            ADUFunction.Add(State, "State")
            ADUFunction.Add(Timeout, "Timeout")
            SyncLock Functions
                Functions.Add(ADUFunction)
            End SyncLock
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub FunctionAdd" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A run already going keeps its own snapshot and finishes it. Later Write calls send nothing
    ''' until steps are added again, because bytes leave only through WRITE steps.
    ''' </summary>
    Public Sub FunctionClear() Implements ifcCI.FunctionClear
        Try
            SyncLock Functions
                Functions.Clear()
            End SyncLock
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub FunctionClear" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the settings and then opens the port. If opening fails, the settings stay on the
    ''' closed port and the wrapped exception reaches the caller.
    ''' </summary>
    Public Sub Open(ByVal PortName As String, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As System.IO.Ports.Parity, ByVal StopBits As System.IO.Ports.StopBits) Implements ifcCI.Open
        Try
            SerialPort.PortName = PortName
            SerialPort.BaudRate = BaudRate
            SerialPort.DataBits = DataBits
            SerialPort.Parity = Parity
            SerialPort.StopBits = StopBits
            SerialPort.Open()
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub Open" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cancels any pending read before closing. DataPoll then stops rearming, because its handler
    ''' sees the port closed.
    ''' </summary>
    Public Sub Close() Implements ifcCI.Close
        Try
            ComTimeout.Stop()
            ReadLength = 0
            SerialPort.Close()
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub Close" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the first Count bytes, so the caller may reuse Buffer at once. A Count larger than
    ''' Buffer fails here with a wrapped exception, and a Count of 0 gives an empty copy.
    ''' </summary>
    Public Sub Write(ByVal Buffer() As Byte, ByVal Count As Integer)
        Dim i As Integer
        Dim WriteThread As Thread
        Try
            Dim Copy(Count - 1) As Byte
            For i = 0 To Count - 1
                Copy(i) = Buffer(i)
            Next
            ' A new thread starts on every call, and Write returns before any data is sent.
            ' The queued steps run again on each Write until FunctionClear is called; a run
            ' waits for the one before it to end.
            WriteThread = New Thread(AddressOf Me.WriteThread)
            ' The run keeps this highest priority through all of its busy-wait loops.
            WriteThread.Priority = ThreadPriority.Highest
            WriteThread.Start(Copy)
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub Write" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes every byte present when the first poll or DataReceived sees data. A Timeout of 0 sets
    ''' no deadline.
    ''' </summary>
    Public Sub ReadExisting(Optional ByVal Timeout As UInt32 = Nothing)
        Try
            Read(UInt32.MaxValue, Timeout)
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub ReadExisting" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a non-blocking read and returns at once; the data comes through OnRead, or a timeout
    ''' through OnException. Only one read may be pending. Count 0 leaves nothing pending and starts
    ''' no poll. Timeout is in milliseconds, and with 0 the read waits until data, Flush or Close.
    ''' </summary>
    Public Sub Read(ByVal Count As UInt32, Optional ByVal Timeout As UInt32 = Nothing)
        Try
            If ReadLength > 0 Then Throw New Exception("Read operetion in progress.")
            ReadLength = Count
            If Count > 0 Then DataPoll.Start()
            If Timeout > 0 Then
                ' Stopped before the new Interval is set, so the deadline counts from this call.
                ComTimeout.Stop()
                ComTimeout.Interval = Timeout
                ComTimeout.Start()
            End If
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub Read" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs at once on the caller's thread, outside WriteLock, so it may interleave with a queued
    ''' run already in progress.
    ''' </summary>
    Public Sub [Set](ByVal Pin As ePin, ByVal State As eState)
        Try
            ExecuteFunctionSET(Pin, State)
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub Set" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub [Get](ByVal Pin As ePin, ByVal State As eState, ByVal Timeout As UInt32)
        Try
            ' Blocks the caller for up to Timeout milliseconds, outside any queued run.
            ExecuteFunctionGET(Pin, State, Timeout)
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub Get" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A ComTimeout still running will later find ReadLength 0 and report nothing.
    ''' </summary>
    Public Sub Flush()
        Try
            SerialPort.DiscardInBuffer() 'Clear serial port read buffer
            ReDim ReadBuffer(-1)        'Clear stored data on object buffer
            ReadBuffer = Nothing        'Clear stored data on object buffer
            ReadLength = 0              'Cancel any pending read operation
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub Flush" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Blocks the calling thread. Queued DELAY steps are timed separately, inside their own run.
    ''' </summary>
    Public Sub Delay(ByVal Timeout As UInt32)
        Try
            ExecuteFunctionDELAY(Timeout)
        Catch ex As Exception
            Throw New Exception("Class cssCI: Sub Delay" & vbCrLf & ex.Message)
        End Try
    End Sub

End Class
