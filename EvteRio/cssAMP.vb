' Queues MODBUS RTU request frames and sends them one at a time over a serial link through a
' wrapped cssCI object, checking each reply and retrying or dropping failed requests. Each public
' request method builds a frame with a CRC-16 trailer and appends it to WriteQueue, with its
' expected reply length going to ReadQueue. It starts sending only if the queue was empty before.
' After that, CI_OnRead and CI_OnException drive the queue: they judge the outcome, remove the
' head when it is finished, send the next head, and raise OnIdle once nothing is left. The other
' events from cssCI are forwarded unchanged.
Imports System.IO.Ports
Imports COM_Interface

Public Class cssAMP
    Implements ifcCI
    Implements IDisposable

#Region " Declarations "

    Private IsDisposed As Boolean = False

    ''' <summary>
    ''' Declared WithEvents so the CI_ handlers below are wired to its events through their Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents CI As New cssCI

    ''' <summary>
    ''' Pending request frames in send order. Collection is 1-based, so item 1 is the frame
    ''' currently waiting for a reply.
    ''' </summary>
    Private WriteQueue As New Collection
    ''' <summary>
    ''' Expected reply length in bytes for each frame, kept index-aligned with WriteQueue: every
    ''' method adds to or removes from both queues together.
    ''' </summary>
    Private ReadQueue As New Collection

    ''' <summary>
    ''' Number of resends allowed after a frame's first failed attempt. The constructor replaces
    ''' this initial value.
    ''' </summary>
    Private RetryTotal As Integer = 2
    ''' <summary>
    ''' Attempts left for the head frame. It is reset to RetryTotal whenever a new head starts or an
    ''' old one is dropped.
    ''' </summary>
    Private RetryCount As Integer = 2

    ''' <summary>
    ''' Passed to CI.Read as the reply timeout for every frame.
    ''' </summary>
    Private ComTimeout As Integer = 250

    ''' <summary>
    ''' Pause passed to CI.Delay before the next frame, but only after a good reply.
    ''' </summary>
    Private CommsDelay As Integer = 10

#End Region

#Region  " MODBUS Events "

    Public Event OnWrite(ByVal Port As String, ByVal Buffer As Byte(), ByVal CommTimer As Double) Implements ifcCI.OnWrite

    Public Event OnRead(ByVal Port As String, ByVal Buffer As Byte(), ByVal CommTimer As Double) Implements ifcCI.OnRead

    Public Event OnBusy(ByVal Port As String) Implements ifcCI.OnBusy

    Public Event OnIdle(ByVal Port As String) Implements ifcCI.OnIdle

    Public Event OnSet(ByVal Port As String, ByVal Pin As COM_Interface.ifcCI.ePin, ByVal State As COM_Interface.ifcCI.eState, ByVal CommTimer As Double) Implements ifcCI.OnSet

    Public Event OnGet(ByVal Port As String, ByVal Pin As COM_Interface.ifcCI.ePin, ByVal State As COM_Interface.ifcCI.eState, ByVal CommTimer As Double) Implements ifcCI.OnGet

    Public Event OnTimeout(ByVal Port As String) Implements ifcCI.OnTimeout

    Public Event OnException(ByVal Port As String, ByVal Exception As Exception) Implements ifcCI.OnException

#End Region

#Region  " COMS Events "

    Private Sub CI_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles CI.OnWrite
        Try

            RaiseEvent OnWrite(Port, Buffer, CommTimer)

        Catch exc As Exception

            RaiseEvent OnException(Port, New Exception("Class cssAMP: Sub CI_OnWrite" & vbCrLf & exc.Message))

        End Try
    End Sub

    Private Sub CI_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles CI.OnRead
        Try

            RaiseEvent OnRead(Port, Buffer, CommTimer)

            ' A reply is accepted only if its first two bytes, the slave address and function
            ' code, match those of the frame in flight.
            If Buffer(0) <> WriteQueue(1)(0) Or Buffer(1) <> WriteQueue(1)(1) Then

                ' Counts as a failed attempt: CI_OnException decrements RetryCount or drops the
                ' request, and sends what comes next itself.
                CI_OnException(Port, New Exception("Class cssAMP: Sub CI_OnRead" & vbCrLf & "Invalid response."))
                Exit Sub

            ElseIf Buffer(Buffer.Length - 2) <> CheckSumLow(Buffer, Buffer.Length - 2) Or Buffer(Buffer.Length - 1) <> CheckSumHigh(Buffer, Buffer.Length - 2) Then

                ' The last two bytes must equal the CRC of everything before them, low byte first.
                ' For a 7-byte reply, bytes 5 and 6 are checked against the CRC of bytes 0 to 4.
                CI_OnException(Port, New Exception("Class cssAMP: Sub CI_OnRead" & vbCrLf & "Invalid checksum."))
                Exit Sub

            Else

                ' On success the head is finished, so both queues drop item 1 and the next frame
                ' gets a full set of retries.
                RetryCount = RetryTotal

                WriteQueue.Remove(1)
                ReadQueue.Remove(1)

            End If
            
            ' Keeps the chain going: each reply handler sends the next queued frame, so callers
            ' only start the first one.
            If WriteQueue.Count > 0 Then

                CI.Delay(CommsDelay)
                CI.Flush()
                CI.Write(WriteQueue(1), WriteQueue(1).Length)
                CI.Read(ReadQueue(1), ComTimeout)

            Else

                RaiseEvent OnIdle(Port)

            End If


        Catch exc As Exception

            RaiseEvent OnException(Port, New Exception("Class cssAMP: Sub CI_OnRead" & vbCrLf & exc.Message))

        End Try
    End Sub

    Private Sub CI_OnSet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Handles CI.OnSet
        Try

            RaiseEvent OnSet(Port, Pin, State, CommTimer)

        Catch exc As Exception

            RaiseEvent OnException(Port, New Exception("Class cssAMP: Sub CI_OnSet" & vbCrLf & exc.Message))

        End Try
    End Sub

    Private Sub CI_OnGet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Handles CI.OnGet
        Try

            RaiseEvent OnGet(Port, Pin, State, CommTimer)

        Catch exc As Exception

            RaiseEvent OnException(Port, New Exception("Class cssAMP: Sub CI_OnGet" & vbCrLf & exc.Message))

        End Try
    End Sub

    ''' <summary>
    ''' Only forwards the event; the retry count and both queues are left unchanged here.
    ''' </summary>
    Private Sub CI_OnTimeout(ByVal Port As String) Handles CI.OnTimeout
        Try

            RaiseEvent OnTimeout(Port)

        Catch exc As Exception

            RaiseEvent OnException(Port, New Exception("Class cssAMP: Sub CI_OnTimeout" & vbCrLf & exc.Message))

        End Try
    End Sub

    ''' <summary>
    ''' Handles exceptions raised by CI and also failed replies passed in from CI_OnRead, so both
    ''' count as one failed attempt on the head frame.
    ''' </summary>
    Private Sub CI_OnException(ByVal Port As String, ByVal Exception As Exception) Handles CI.OnException
        Try

            RaiseEvent OnException(Port, Exception)

            ' With RetryTotal = 2, the first failure sets RetryCount to 1 and the second sets it
            ' to 0, each resending the same frame. The third failure raises OnTimeout and drops
            ' the frame, so it is sent three times in all.
            If RetryCount > 0 Then

                RetryCount -= 1

            Else

                RaiseEvent OnTimeout(Port)

                RetryCount = RetryTotal

                WriteQueue.Remove(1)
                ReadQueue.Remove(1)

            End If

            ' When the retry branch ran, the head was not removed, so this resends the same frame.
            ' Unlike CI_OnRead, no CommsDelay precedes the send.
            If WriteQueue.Count > 0 Then

                CI.Flush()
                CI.Write(WriteQueue(1), WriteQueue(1).Length)
                CI.Read(ReadQueue(1), ComTimeout)

            Else

                RaiseEvent OnIdle(Port)

            End If


        Catch exc As Exception

            RaiseEvent OnException(Port, New Exception("Class cssAMP: Sub CI_OnException" & vbCrLf & exc.Message))

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Computes the MODBUS CRC-16 (start &amp;HFFFF, reflected polynomial &amp;HA001) over the
    ''' first Count bytes and returns its high byte. For a first byte of &amp;H01, the word becomes
    ''' &amp;HFFFE, then &amp;H7FFF after the first shift, then &amp;H9FFE after the second shift
    ''' and the XOR.
    ''' </summary>
    Private Function CheckSumHigh(ByVal Buffer() As Byte, ByVal Count As Byte) As Byte
        Try

            Dim wCRCWord As UInt16 = &HFFFF
            Dim iX, iY As Byte

            For iX = 0 To Count - 1
                wCRCWord = wCRCWord Xor Buffer(iX)
                For iY = 0 To 7
                    If wCRCWord And &H1 Then
                        wCRCWord = wCRCWord >> 1
                        wCRCWord = wCRCWord Xor &HA001
                    Else
                        wCRCWord = wCRCWord >> 1
                    End If
                Next
            Next

            ' The high byte is sent second, after the low byte returned by CheckSumLow.
            Return wCRCWord >> 8

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Function CheckSumHigh" & vbCrLf & exc.Message)

        End Try
    End Function

    ''' <summary>
    ''' Runs the same CRC loop as CheckSumHigh but keeps the low byte, which goes first in the
    ''' frame.
    ''' </summary>
    Private Function CheckSumLow(ByVal Buffer() As Byte, ByVal Count As Byte) As Byte
        Try

            Dim wCRCWord As UInt16 = &HFFFF
            Dim iX, iY As Byte

            For iX = 0 To Count - 1
                wCRCWord = wCRCWord Xor Buffer(iX)
                For iY = 0 To 7
                    If wCRCWord And &H1 Then
                        wCRCWord = wCRCWord >> 1
                        wCRCWord = wCRCWord Xor &HA001
                    Else
                        wCRCWord = wCRCWord >> 1
                    End If
                Next
            Next

            Return wCRCWord And &HFF

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Function CheckSumLow" & vbCrLf & exc.Message)

        End Try
    End Function

#Region " Constructors/Destructors "

    ''' <summary>
    ''' Each cleanup step sits in its own Try, so a failure in one step does not stop the later ones
    ''' from running.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal Disposing As Boolean)

        If Not IsDisposed Then

            If Disposing Then

                Try
                    Call CI.Close()
                Catch
                End Try

                Try
                    Call CI.Dispose()
                Catch
                End Try

                Try
                    CI = Nothing
                Catch
                End Try

                Try
                    WriteQueue.Clear()
                Catch
                End Try

                Try
                    WriteQueue = Nothing
                Catch
                End Try

                Try
                    ReadQueue.Clear()
                Catch
                End Try

                Try
                    ReadQueue = Nothing
                Catch
                End Try

            End If

        End If

        ' Set whether or not Disposing was true, so a later call does nothing.
        IsDisposed = True

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The arguments overwrite the field initializers. RetryCount keeps its initial value until the
    ''' first request resets it to RetryTotal.
    ''' </summary>
    Public Sub New(ByVal ComTimeout As Integer, ByVal RetryTotal As Integer, ByVal CommsDelay As Integer)

        Me.ComTimeout = ComTimeout
        Me.RetryTotal = RetryTotal
        Me.CommsDelay = CommsDelay

    End Sub

#End Region

#Region "  Interface "

#Region "  Interface CI "

    ''' <summary>
    ''' Passes straight through to CI, wrapping any error with this method's name.
    ''' </summary>
    Public Sub FunctionAdd(ByVal [Function] As ifcCI.eFunction, Optional ByVal Pin As ifcCI.ePin = Nothing, Optional ByVal State As ifcCI.eState = Nothing, Optional ByVal Timeout As UInt32 = 0) Implements ifcCI.FunctionAdd
        Try

            CI.FunctionAdd([Function], Pin, State, Timeout)

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub FunctionAdd" & vbCrLf & exc.Message)

        End Try
    End Sub

    Public Sub FunctionClear() Implements ifcCI.FunctionClear
        Try

            CI.FunctionClear()

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub FunctionClear" & vbCrLf & exc.Message)

        End Try
    End Sub

#End Region

    Public Sub Open(ByVal PortName As String, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As System.IO.Ports.Parity, ByVal StopBits As System.IO.Ports.StopBits) Implements ifcCI.Open
        Try

            CI.Open(PortName, BaudRate, DataBits, Parity, StopBits)

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub Open" & vbCrLf & exc.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Clearing the queues drops every pending request without raising OnTimeout or OnIdle.
    ''' </summary>
    Public Sub Close() Implements ifcCI.Close
        Try

            CI.Close()

            WriteQueue.Clear()
            ReadQueue.Clear()

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub Close" & vbCrLf & exc.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Builds an 8-byte function &amp;H02 request with the address and quantity big-endian,
    ''' followed by the CRC.
    ''' </summary>
    Public Sub ReadDiscreteInputs(ByVal Address As Byte, ByVal Starting_Address As UInt16, ByVal Quantity_of_Inputs As UInt16)
        Try

            Dim Buffer(7) As Byte

            Buffer(0) = Address
            Buffer(1) = &H2
            Buffer(2) = ((Starting_Address And &HFF00) >> 8)
            Buffer(3) = Starting_Address And &HFF
            Buffer(4) = ((Quantity_of_Inputs And &HFF00) >> 8)
            Buffer(5) = Quantity_of_Inputs And &HFF
            Buffer(6) = CheckSumLow(Buffer, 6)
            Buffer(7) = CheckSumHigh(Buffer, 6)

            WriteQueue.Add(Buffer)
            ' The reply holds address, function, byte count, one bit per input rounded up to whole
            ' bytes, and 2 CRC bytes. For 10 inputs that is (10 + 7) \ 8 + 5 = 7 bytes.
            ReadQueue.Add(((Quantity_of_Inputs + 7) \ 8) + 5)

            ' A count of 1 means the queue was idle, so sending starts here. Otherwise the reply
            ' handlers will reach this frame in turn.
            If WriteQueue.Count = 1 Then

                RaiseEvent OnBusy(CI.PortName)

                RetryCount = RetryTotal

                CI.Flush()
                CI.Write(WriteQueue(1), WriteQueue(1).Length)
                CI.Read(ReadQueue(1), ComTimeout)

            End If

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub ReadDiscreteInputs" & vbCrLf & exc.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Same frame layout as ReadDiscreteInputs, using function &amp;H04.
    ''' </summary>
    Public Sub ReadInputRegisters(ByVal Address As Byte, ByVal Starting_Address As UInt16, ByVal Quantity_of_Input_Registers As UInt16)
        Try

            Dim Buffer(7) As Byte

            Buffer(0) = Address
            Buffer(1) = &H4
            Buffer(2) = ((Starting_Address And &HFF00) >> 8)
            Buffer(3) = Starting_Address And &HFF
            Buffer(4) = ((Quantity_of_Input_Registers And &HFF00) >> 8)
            Buffer(5) = Quantity_of_Input_Registers And &HFF
            Buffer(6) = CheckSumLow(Buffer, 6)
            Buffer(7) = CheckSumHigh(Buffer, 6)

            WriteQueue.Add(Buffer)
            ' Two data bytes per register plus 5 framing bytes; 3 registers give 11 bytes.
            ReadQueue.Add((Quantity_of_Input_Registers * 2) + 5)

            If WriteQueue.Count = 1 Then

                RaiseEvent OnBusy(CI.PortName)

                RetryCount = RetryTotal

                CI.Flush()
                CI.Write(WriteQueue(1), WriteQueue(1).Length)
                CI.Read(ReadQueue(1), ComTimeout)

            End If

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub ReadInputRegisters" & vbCrLf & exc.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Sends a function &amp;H04 read of one register at 32001 + Event.
    ''' </summary>
    Public Sub ReadEvent(ByVal Address As Byte, ByVal [Event] As UInt16)
        Try

            Dim Buffer(7) As Byte

            Buffer(0) = Address
            Buffer(1) = &H4
            ' In VB, + binds tighter than And, so the sum is masked; for Event = 0 the bytes are
            ' &H7D and &H01.
            Buffer(2) = ((32001 + [Event] And &HFF00) >> 8)
            Buffer(3) = 32001 + [Event] And &HFF
            Buffer(4) = 0
            Buffer(5) = 1
            Buffer(6) = CheckSumLow(Buffer, 6)
            Buffer(7) = CheckSumHigh(Buffer, 6)

            WriteQueue.Add(Buffer)
            ' Fixed expected reply length handed to CI.Read for this request.
            ReadQueue.Add(37)

            If WriteQueue.Count = 1 Then

                RaiseEvent OnBusy(CI.PortName)

                RetryCount = RetryTotal

                CI.Flush()
                CI.Write(WriteQueue(1), WriteQueue(1).Length)
                CI.Read(ReadQueue(1), ComTimeout)

            End If

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub ReadInputRegisters" & vbCrLf & exc.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Function &amp;H05 frame; Output_Value is sent as passed, high byte first.
    ''' </summary>
    Public Sub WriteSingleCoil(ByVal Address As Byte, ByVal Output_Address As UInt16, ByVal Output_Value As UInt16)
        Try

            Dim Buffer(7) As Byte

            Buffer(0) = Address
            Buffer(1) = &H5
            Buffer(2) = ((Output_Address And &HFF00) >> 8)
            Buffer(3) = Output_Address And &HFF
            Buffer(4) = ((Output_Value And &HFF00) >> 8)
            Buffer(5) = Output_Value And &HFF
            Buffer(6) = CheckSumLow(Buffer, 6)
            Buffer(7) = CheckSumHigh(Buffer, 6)

            WriteQueue.Add(Buffer)
            ' Expects an 8-byte reply of the same length as the request frame.
            ReadQueue.Add(8)

            If WriteQueue.Count = 1 Then

                RaiseEvent OnBusy(CI.PortName)

                RetryCount = RetryTotal

                CI.Flush()
                CI.Write(WriteQueue(1), WriteQueue(1).Length)
                CI.Read(ReadQueue(1), ComTimeout)

            End If

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub WriteSingleCoil" & vbCrLf & exc.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Function &amp;H06 frame, built and queued the same way as WriteSingleCoil.
    ''' </summary>
    Public Sub WriteSingleRegister(ByVal Address As Byte, ByVal Register_Address As UInt16, ByVal Register_Value As UInt16)
        Try

            Dim Buffer(7) As Byte

            Buffer(0) = Address
            Buffer(1) = &H6
            Buffer(2) = ((Register_Address And &HFF00) >> 8)
            Buffer(3) = Register_Address And &HFF
            Buffer(4) = ((Register_Value And &HFF00) >> 8)
            Buffer(5) = Register_Value And &HFF
            Buffer(6) = CheckSumLow(Buffer, 6)
            Buffer(7) = CheckSumHigh(Buffer, 6)

            WriteQueue.Add(Buffer)
            ReadQueue.Add(8)

            If WriteQueue.Count = 1 Then

                RaiseEvent OnBusy(CI.PortName)

                RetryCount = RetryTotal

                CI.Flush()
                CI.Write(WriteQueue(1), WriteQueue(1).Length)
                CI.Read(ReadQueue(1), ComTimeout)

            End If

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub WriteSingleRegister" & vbCrLf & exc.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Function &amp;H10 frame: a 7-byte header, two bytes per value big-endian, then the CRC.
    ''' </summary>
    Public Sub WriteMultipleRegisters(ByVal Address As Byte, ByVal Starting_Address As UInt16, ByVal Quantity_of_Registers As UInt16, ByVal Byte_Count As UInt16, ByVal Registers_Value() As UInt16)
        Try

            ' The upper bound is Length * 2 + 8, giving Length * 2 + 9 bytes; 2 registers give 13
            ' bytes with the CRC at indexes 11 and 12.
            Dim Buffer((Registers_Value.Length * 2) + 8) As Byte
            Dim Index As Integer

            Buffer(0) = Address
            Buffer(1) = &H10
            Buffer(2) = (Starting_Address And &HFF00) >> 8
            Buffer(3) = Starting_Address And &HFF
            Buffer(4) = (Quantity_of_Registers And &HFF00) >> 8
            Buffer(5) = Quantity_of_Registers And &HFF
            ' The byte count sent is taken from the array length, not from any other parameter.
            Buffer(6) = Registers_Value.Length * 2

            For Index = 0 To Registers_Value.Length - 1
                Buffer(Index * 2 + 7) = (Registers_Value(Index) And &HFF00) >> 8
                Buffer(Index * 2 + 8) = Registers_Value(Index) And &HFF
            Next

            ' The CRC covers header and data, which is every byte before index Length * 2 + 7.
            Buffer(Registers_Value.Length * 2 + 7) = CheckSumLow(Buffer, Registers_Value.Length * 2 + 7)
            Buffer(Registers_Value.Length * 2 + 8) = CheckSumHigh(Buffer, Registers_Value.Length * 2 + 7)

            WriteQueue.Add(Buffer)
            ' The reply echoes address, function, start and quantity: 8 bytes with its CRC.
            ReadQueue.Add(8)

            If WriteQueue.Count = 1 Then

                RaiseEvent OnBusy(CI.PortName)

                RetryCount = RetryTotal

                CI.Flush()
                CI.Write(WriteQueue(1), WriteQueue(1).Length)
                CI.Read(ReadQueue(1), ComTimeout)

            End If

        Catch exc As Exception

            Throw New Exception("Class cssAMP: Sub WriteSingleRegister" & vbCrLf & exc.Message)

        End Try
    End Sub

#End Region

End Class
