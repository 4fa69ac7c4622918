' Presents one command-and-event surface over two serial drivers. The constructor creates either
' the native driver ANC or the MODBUS driver AMC, and every Open, Close, function-list and CMD_xx
' call is then forwarded to that single instance. Events from whichever driver exists are
' re-raised through the ifcCI events, and an exception inside a handler is turned into OnException
' instead of escaping to the driver. Write and read frames are reshaped before they are passed on:
' native frames lose their trailing byte, while MODBUS frames are rebuilt into a short layout of
' marker &HAA, an address byte, a command code at index 2, and then data. MyBuffer carries that
' layout from each write event to the next read event, so a read is always interpreted by the
' command code recorded at the preceding write.
Imports System.IO.Ports
Imports COM_Interface

Public Class cssAC
    Implements ifcCI
    Implements IDisposable
    ''' <summary>
    ''' Lets the teardown in Dispose(Boolean) run only once, however many times Dispose is called.
    ''' </summary>
    Private IsDisposed As Boolean = False
    ''' <summary>
    ''' Set only in the constructor; every public method switches on it to choose ANC or AMC.
    ''' </summary>
    Private MyProtocol As eProtocol
    ''' <summary>
    ''' Shared by the write and read handlers. Index 2 holds the command code set during the write
    ''' event, and the read handlers test it, so a write must come before its read. It is Nothing
    ''' until the first write, so a read arriving first throws, and that error surfaces as
    ''' OnException.
    ''' </summary>
    Private MyBuffer As Byte()
    Private MODBUSToNATIVE As Byte()
    ''' <summary>
    ''' Only one of ANC and AMC is ever created. The other stays Nothing, so its Handles clauses
    ''' never fire.
    ''' </summary>
    Private WithEvents ANC As TeltaTro.cssANC
    Private WithEvents AMC As RenleNix.cssAMC
    Public Event OnWrite As ifcCI.OnWriteEventHandler Implements ifcCI.OnWrite
    Public Event OnRead As ifcCI.OnReadEventHandler Implements ifcCI.OnRead
    Public Event OnSet As ifcCI.OnSetEventHandler Implements ifcCI.OnSet
    Public Event OnBusy As ifcCI.OnBusyEventHandler Implements ifcCI.OnBusy
    Public Event OnIdle As ifcCI.OnIdleEventHandler Implements ifcCI.OnIdle
    Public Event OnGet As ifcCI.OnGetEventHandler Implements ifcCI.OnGet
    Public Event OnTimeout As ifcCI.OnTimeoutEventHandler Implements ifcCI.OnTimeout
    Public Event OnException As ifcCI.OnExceptionEventHandler Implements ifcCI.OnException
    ''' <summary>
    ''' Passes the native write frame on with its last byte removed. For example, a 6-byte buffer
    ''' becomes MyBuffer(4), which holds 5 bytes at indices 0 to 4.
    ''' </summary>
    Private Sub ANC_OnWrite(ByVal Port As String, ByVal Buffer As Byte(), ByVal CommTimer As Double) Handles ANC.OnWrite
        Try
            ' An upper bound of Length - 2 gives Length - 1 elements, which drops the final byte.
            ' ReDim without Preserve makes a new array, so a subscriber still holding the previous
            ' MyBuffer keeps its old contents.
            ReDim MyBuffer(Buffer.Length - 2)
            For N = 0 To Buffer.Length - 2
                MyBuffer(N) = Buffer(N)
            Next
            RaiseEvent OnWrite(Port, MyBuffer, CommTimer)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub ANC_OnWrite" + vbCrLf + ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Converts an outgoing MODBUS request into the compact layout: a marker, an address byte, a
    ''' command code chosen from the register number, and a few data bytes that depend on that code.
    ''' </summary>
    Private Sub AMC_OnWrite(ByVal Port As String, ByVal Buffer As Byte(), ByVal CommTimer As Double) Handles AMC.OnWrite
        Dim Register As UShort
        Try
            ReDim MyBuffer(2)
            MyBuffer(0) = &HAA
            ' Stores 256 minus the address byte, so address 1 gives 255, 5 gives 251 and 255 gives
            ' 1.
            MyBuffer(1) = 255 - Buffer(0) + 1
            ' Reads the register big-endian from bytes 2 and 3. For example, &H1B and &H69 give
            ' 7017.
            Register = (CUShort(Buffer(2)) << 8) Or Buffer(3)
            ' Maps bands of 1000 registers to a command code: 0 to 1000 gives 0, 1001 to 2000
            ' gives 1, and so on up to 18001 to 19000, which gives 18. After that, 19001 to 21000
            ' gives 20, 21001 to 22000 gives 21, 22001 to 23000 gives 22, 23001 to 32000 gives 23,
            ' and 32001 and above gives 19. The order of the tests matters because each branch
            ' relies on the earlier ones having failed.
            If Register < 1001 Then
                MyBuffer(2) = 0
            ElseIf Register < 2001 Then
                MyBuffer(2) = 1
            ElseIf Register < 3001 Then
                MyBuffer(2) = 2
            ElseIf Register < 4001 Then
                MyBuffer(2) = 3
            ElseIf Register < 5001 Then
                MyBuffer(2) = 4
            ElseIf Register < 6001 Then
                MyBuffer(2) = 5
            ElseIf Register < 7001 Then
                MyBuffer(2) = 6
            ElseIf Register < 8001 Then
                MyBuffer(2) = 7
            ElseIf Register < 9001 Then
                MyBuffer(2) = 8
            ElseIf Register < 10001 Then
                MyBuffer(2) = 9
            ElseIf Register < 11001 Then
                MyBuffer(2) = 10
            ElseIf Register < 12001 Then
                MyBuffer(2) = 11
            ElseIf Register < 13001 Then
                MyBuffer(2) = 12
            ElseIf Register < 14001 Then
                MyBuffer(2) = 13
            ElseIf Register < 15001 Then
                MyBuffer(2) = 14
            ElseIf Register < 16001 Then
                MyBuffer(2) = 15
            ElseIf Register < 17001 Then
                MyBuffer(2) = 16
            ElseIf Register < 18001 Then
                MyBuffer(2) = 17
            ElseIf Register < 19001 Then
                MyBuffer(2) = 18
            ElseIf Register < 21001 Then
                MyBuffer(2) = 20
            ElseIf Register < 22001 Then
                MyBuffer(2) = 21
            ElseIf Register < 23001 Then
                MyBuffer(2) = 22
            ElseIf Register < 32001 Then
                MyBuffer(2) = 23
            Else
                MyBuffer(2) = 19
            End If
            ' Adds the payload for each code. Codes with no case here (0 to 6 and 8 to 15) leave
            ' the write frame at three bytes.
            Select Case MyBuffer(2)
                Case 7
                    ReDim Preserve MyBuffer(3)
                    ' Every 8 registers in the band map to one index. For example, 7017 gives
                    ' (7017 - 7001) \ 8 = 2. Code 16 uses the same rule from base 16001.
                    MyBuffer(3) = (Register - 7001) \ 8
                Case 16
                    ReDim Preserve MyBuffer(3)
                    MyBuffer(3) = (Register - 16001) \ 8
                Case 17
                    ReDim Preserve MyBuffer(3)
                    ' Code 17 copies byte 4 of the request, while codes 18, 20, 21 and 22 copy
                    ' byte 5. These are the two bytes that follow the register address.
                    MyBuffer(3) = Buffer(4)
                Case 18
                    ReDim Preserve MyBuffer(3)
                    MyBuffer(3) = Buffer(5)
                Case 19
                    ReDim Preserve MyBuffer(4)
                    ' Splits the offset from 32001 into two bytes, low byte first. For example,
                    ' 32301 gives offset 300 = &H012C, so index 3 is &H2C and index 4 is &H01. The
                    ' largest UShort, 65535, gives offset 33534, which still fits in 16 bits.
                    MyBuffer(3) = (Register - 32001) And &HFF : MyBuffer(4) = ((Register - 32001) >> 8) And &HFF
                Case 20
                    ReDim Preserve MyBuffer(4)
                    ' Stores the offset from 20001 directly. For example, register 20005 gives 4.
                    MyBuffer(3) = Register - 20001
                    MyBuffer(4) = Buffer(5)
                Case 21
                    ReDim Preserve MyBuffer(4)
                    MyBuffer(3) = Register - 21001
                    MyBuffer(4) = Buffer(5)
                Case 22
                    ReDim Preserve MyBuffer(4)
                    ' Packs the offset from 22001 with the low 3 bits in the high nibble and
                    ' offset \ 8 in the low nibble. For example, 22020 gives offset 19, so (3 <<
                    ' 4) Or 2 = &H32.
                    MyBuffer(3) = (((Register - 22001) Mod 8) << 4) Or ((Register - 22001) \ 8)
                    MyBuffer(4) = Buffer(5)
                Case 23
                    ReDim Preserve MyBuffer(9)
                    ' Takes seven bytes from every second position, 8 through 20. The request
                    ' therefore needs at least 21 bytes; a shorter one raises an index error,
                    ' which surfaces as OnException.
                    MyBuffer(3) = Buffer(8)
                    MyBuffer(4) = Buffer(10)
                    MyBuffer(5) = Buffer(12)
                    MyBuffer(6) = Buffer(14)
                    MyBuffer(7) = Buffer(16)
                    MyBuffer(8) = Buffer(18)
                    MyBuffer(9) = Buffer(20)
            End Select
            ' The same array stays in MyBuffer after this event, so the matching read handler can
            ' see the command code and any bytes written here.
            RaiseEvent OnWrite(Port, MyBuffer, CommTimer)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub AMC_OnWrite" + vbCrLf + ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Replaces MyBuffer with the native response, again without its last byte. Codes 17 and 21 are
    ''' the exception: for those, the write frame is reported back as the read.
    ''' </summary>
    Private Sub ANC_OnRead(ByVal Port As String, ByVal Buffer As Byte(), ByVal CommTimer As Double) Handles ANC.OnRead
        Try
            ' This test reads the command code left by the write event. For 17 and 21 the incoming
            ' Buffer is ignored entirely.
            If MyBuffer(2) <> 17 And MyBuffer(2) <> 21 Then
                ReDim MyBuffer(Buffer.Length - 2)
                For N = 0 To Buffer.Length - 2
                    MyBuffer(N) = Buffer(N)
                Next
                ' At this point index 2 comes from the just-copied response, not from the write.
                ' When it is 23, a second trailing byte is removed, so a 12-byte response ends up
                ' as 10 bytes.
                If MyBuffer(2) = 23 Then ReDim Preserve MyBuffer(MyBuffer.Length - 2)
            End If
            RaiseEvent OnRead(Port, MyBuffer, CommTimer)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub ANC_OnRead" + vbCrLf + ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the three header bytes built during the write, via ReDim Preserve, and appends data
    ''' taken from the MODBUS response at positions chosen by the recorded command code.
    ''' </summary>
    Private Sub AMC_OnRead(ByVal Port As String, ByVal Buffer As Byte(), ByVal CommTimer As Double) Handles AMC.OnRead
        Try
            Select Case MyBuffer(2)
                Case 0 To 6
                    ' Codes 0 to 6 copy 12 consecutive response bytes, Buffer(3) to Buffer(14),
                    ' into indices 3 to 14, giving 15 bytes in all.
                    ReDim Preserve MyBuffer(14)
                    For N = 1 To 12
                        MyBuffer(N + 2) = Buffer(N + 2)
                    Next
                Case 7, 9, 16
                    ' Codes 7, 9 and 16 take every second byte, Buffer(4), Buffer(6) and so on up
                    ' to Buffer(18), which makes 8 bytes and 11 in all. The first of these
                    ' overwrites the index 3 value that the write computed for codes 7 and 16.
                    ReDim Preserve MyBuffer(10)
                    For N = 1 To 8
                        MyBuffer(N + 2) = Buffer((N << 1) + 2)
                    Next
                Case 8
                    ' Code 8 adds the single byte at Buffer(4), giving 4 bytes.
                    ReDim Preserve MyBuffer(3)
                    MyBuffer(3) = Buffer(4)
                Case 19
                    ' Code 19 takes 16 bytes from every second position, 4 through 34, so the
                    ' response must hold at least 35 bytes; the result is 19 bytes.
                    ReDim Preserve MyBuffer(18)
                    For N = 1 To 16
                        MyBuffer(N + 2) = Buffer((N << 1) + 2)
                    Next
                Case 20 To 22 '20,21 en realidad
                    ' Index 3 keeps the register offset worked out at write time, and index 4 is
                    ' replaced with the response byte at position 5.
                    ReDim Preserve MyBuffer(4)
                    MyBuffer(4) = Buffer(5)
                Case 23
                    ' Code 23 reads the same positions, 8 through 20, that the write took its
                    ' seven bytes from.
                    ReDim Preserve MyBuffer(9)
                    For N = 1 To 7
                        MyBuffer(N + 2) = Buffer((N << 1) + 6)
                    Next
            End Select
            ' Codes without a case (10 to 15, 17 and 18) arrive here with MyBuffer exactly as the
            ' write left it, so the read reports the write frame.
            RaiseEvent OnRead(Port, MyBuffer, CommTimer)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub AMC_OnRead" + vbCrLf + ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' The AXC_ handlers serve both drivers and pass their arguments through unchanged. RaiseEvent
    ''' runs subscribers synchronously, so the Try also catches an exception thrown by a subscriber
    ''' and reports it through OnException.
    ''' </summary>
    Private Sub AXC_OnBusy(ByVal Port As String) Handles ANC.OnBusy, AMC.OnBusy
        Try
            RaiseEvent OnBusy(Port)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub AXC_OnBusy" + vbCrLf + ex.Message))
        End Try
    End Sub
    Private Sub AXC_OnIdle(ByVal Port As String) Handles ANC.OnIdle, AMC.OnIdle
        Try
            RaiseEvent OnIdle(Port)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub AXC_OnIdle" + vbCrLf + ex.Message))
        End Try
    End Sub
    Private Sub AXC_OnSet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Handles ANC.OnSet, AMC.OnSet
        Try
            RaiseEvent OnSet(Port, Pin, State, CommTimer)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub AXC_OnSet" + vbCrLf + ex.Message))
        End Try
    End Sub
    Private Sub AXC_OnGet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Handles ANC.OnGet, AMC.OnGet
        Try
            RaiseEvent OnGet(Port, Pin, State, CommTimer)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub AXC_OnGet" + vbCrLf + ex.Message))
        End Try
    End Sub
    Private Sub AXC_OnTimeout(ByVal Port As String) Handles ANC.OnTimeout, AMC.OnTimeout
        Try
            RaiseEvent OnTimeout(Port)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub AXC_OnTimeout" + vbCrLf + ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' If an OnException subscriber throws, the Catch raises OnException a second time. If it
    ''' throws again, that exception propagates back to the driver that raised the event.
    ''' </summary>
    Private Sub AXC_OnException(ByVal Port As String, ByVal Exception As Exception) Handles ANC.OnException, AMC.OnException
        Try
            RaiseEvent OnException(Port, Exception)
        Catch ex As Exception
            RaiseEvent OnException(Port, New Exception("Class cssAC: Sub AXC_OnException" + vbCrLf + ex.Message))
        End Try
    End Sub
    ''' <summary>
    ''' When Disposing is True, closes, disposes and releases both drivers.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal Disposing As Boolean)
        If Not Me.IsDisposed Then
            If Disposing Then
                ' Each step sits in its own Try. The driver that was never created is Nothing and
                ' throws, and that error is swallowed so the teardown of the other driver still
                ' runs.
                Try : ANC.Close()
                Catch
                End Try
                Try : ANC.Dispose()
                Catch
                End Try
                Try : ANC = Nothing
                Catch
                End Try
                Try : AMC.Close()
                Catch
                End Try
                Try : AMC.Dispose()
                Catch
                End Try
                Try : AMC = Nothing
                Catch
                End Try
            End If
        End If
        ' Set even when Disposing is False, so a later Dispose(True) will not release the drivers.
        IsDisposed = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Dispose(True) has already done all cleanup, so finalization is skipped.
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Passes the timeout, retry and delay values unchanged to the one driver it creates. A
    ''' protocol outside the enum throws before any driver exists.
    ''' </summary>
    Public Sub New(ByVal ComTimeout As Integer, ByVal RetryTotal As Integer, ByVal CommsDelay As Integer, ByVal Protocol As eProtocol)
        MyProtocol = Protocol
        Select Case MyProtocol
            Case eProtocol.NATIVE
                ANC = New TeltaTro.cssANC(ComTimeout, RetryTotal, CommsDelay)
            Case eProtocol.MODBUS
                AMC = New RenleNix.cssAMC(ComTimeout, RetryTotal, CommsDelay)
            Case Else
                Throw New Exception("Invalid protocol.")
        End Select
    End Sub
    ''' <summary>
    ''' Omitted optional arguments arrive as the zero value of their type (0 for the enums and the
    ''' UInteger) and are forwarded as such.
    ''' </summary>
    Public Sub FunctionAdd([Function] As ifcCI.eFunction, Optional Pin As ifcCI.ePin = Nothing, Optional State As ifcCI.eState = Nothing, Optional Timeout As UInteger = Nothing) Implements ifcCI.FunctionAdd
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.FunctionAdd([Function], Pin, State, Timeout)
                Case eProtocol.MODBUS
                    AMC.FunctionAdd([Function], Pin, State, Timeout)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            ' Only the inner Message is kept, with the class and method prepended. Nested failures
            ' therefore read from the outer call to the inner one, but the original exception type
            ' and stack are not kept.
            Throw New Exception("Class cssAC: Sub FunctionAdd" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub FunctionClear() Implements ifcCI.FunctionClear
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.FunctionClear()
                Case eProtocol.MODBUS
                    AMC.FunctionClear()
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub FunctionClear" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the port settings unchanged to the active driver. Failures here are thrown to the
    ''' caller instead of being raised as OnException.
    ''' </summary>
    Public Sub Open(ByVal PortName As String, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As Parity, ByVal StopBits As StopBits) Implements ifcCI.Open
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.Open(PortName, BaudRate, DataBits, Parity, StopBits)
                Case eProtocol.MODBUS
                    AMC.Open(PortName, BaudRate, DataBits, Parity, StopBits)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub Open" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub Close() Implements ifcCI.Close
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.Close()
                Case eProtocol.MODBUS
                    AMC.Close()
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub Close" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each CMD_xx forwards its arguments to the matching method on the active driver. These Subs
    ''' return nothing, so data reaches callers only through the OnWrite and OnRead events, reshaped
    ''' by the handlers above.
    ''' </summary>
    Public Sub CMD_00(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_00(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_00(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_00" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_01(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_01(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_01(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_01" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_02(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_02(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_02(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_02" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_03(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_03(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_03(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_03" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_04(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_04(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_04(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_04" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_05(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_05(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_05(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_05" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_06(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_06(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_06(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_06" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Along with CMD_10, CMD_14, CMD_15 and CMD_16, this command takes a Board byte besides the
    ''' Address and forwards both unchanged.
    ''' </summary>
    Public Sub CMD_07(ByVal Address As Byte, ByVal Board As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_07(Address, Board)
                Case eProtocol.MODBUS
                    AMC.CMD_07(Address, Board)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_07" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_08(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_08(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_08(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_08" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_09(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_09(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_09(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_09" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_0A(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_0A(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_0A(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_0A" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_0B(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_0B(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_0B(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_0B" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_0C(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_0C(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_0C(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_0C" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_0D(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_0D(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_0D(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_0D" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_0E(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_0E(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_0E(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_0E" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_0F(ByVal Address As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_0F(Address)
                Case eProtocol.MODBUS
                    AMC.CMD_0F(Address)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_0F" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_10(ByVal Address As Byte, ByVal Board As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_10(Address, Board)
                Case eProtocol.MODBUS
                    AMC.CMD_10(Address, Board)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_10" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The oscillator argument takes one of two eOscillator values, &amp;H0 or &amp;HFF.
    ''' </summary>
    Public Sub CMD_11(ByVal Address As Byte, ByVal Oscillator As eOscillator)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_11(Address, Oscillator)
                Case eProtocol.MODBUS
                    AMC.CMD_11(Address, Oscillator)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_11" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_12(ByVal Address As Byte, ByVal Adjust As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_12(Address, Adjust)
                Case eProtocol.MODBUS
                    AMC.CMD_12(Address, Adjust)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_12" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The event number is a UShort here and is forwarded without any range check.
    ''' </summary>
    Public Sub CMD_13(ByVal Address As Byte, ByVal [Event] As UShort)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_13(Address, [Event])
                Case eProtocol.MODBUS
                    AMC.CMD_13(Address, [Event])
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_13" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_14(ByVal Address As Byte, ByVal Board As Byte, ByVal Polarity As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_14(Address, Board, Polarity)
                Case eProtocol.MODBUS
                    AMC.CMD_14(Address, Board, Polarity)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_14" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Sub CMD_15(ByVal Address As Byte, ByVal Board As Byte, ByVal Existence As Byte)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_15(Address, Board, Existence)
                Case eProtocol.MODBUS
                    AMC.CMD_15(Address, Board, Existence)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_15" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Sequence is one of the fifteen eSequence values, 0 to 14, and is forwarded unchanged.
    ''' </summary>
    Public Sub CMD_16(ByVal Address As Byte, ByVal Board As Byte, ByVal Alarm As Byte, ByVal Sequence As eSequence)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_16(Address, Board, Alarm, Sequence)
                Case eProtocol.MODBUS
                    AMC.CMD_16(Address, Board, Alarm, Sequence)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_16" + vbCrLf + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The Date is forwarded as is; any conversion to frame bytes happens inside the driver.
    ''' </summary>
    Public Sub CMD_17(ByVal Address As Byte, ByVal DTH As Date)
        Try
            Select Case MyProtocol
                Case eProtocol.NATIVE
                    ANC.CMD_17(Address, DTH)
                Case eProtocol.MODBUS
                    AMC.CMD_17(Address, DTH)
                Case Else
                    Throw New Exception("Invalid protocol.")
            End Select
        Catch ex As Exception
            Throw New Exception("Class cssAC: Sub CMD_17" + vbCrLf + ex.Message)
        End Try
    End Sub
    Public Enum eCommand
        CMD_07 = 7
    End Enum
    ''' <summary>
    ''' The only two values the constructor accepts. Any other value throws before a driver is
    ''' created.
    ''' </summary>
    Public Enum eProtocol
        NATIVE = 0
        MODBUS = 1
    End Enum
    ''' <summary>
    ''' These two values are what CMD_11 forwards to the driver.
    ''' </summary>
    Public Enum eOscillator
        Enabled = &H0
        Disabled = &HFF
    End Enum
    ''' <summary>
    ''' Consecutive codes from 0 to 14, passed as the last argument of CMD_16.
    ''' </summary>
    Public Enum eSequence
        A = 0
        A5 = 1
        R8 = 2
        R10 = 3
        M = 4
        M5 = 5
        F1_A = 6
        SISTEM_F = 7
        A5M = 8
        MM = 9
        R8S = 10
        A5MC = 11
        A5MP = 12
        R8E = 13
        R8I = 14
    End Enum
End Class
