' Wraps a cssAMP instance as an ifcCI implementation and adds address-checked CMD_xx commands for
' a bus device. Each CMD method validates its arguments, computes a base number and a count, and
' forwards one call to AMP; replies and status come back only through the AMP events, which are
' re-raised unchanged. Every public method rethrows failures as a new exception whose message
' starts with the class and method name. The object is usable from construction, which creates
' AMP, until Dispose, which closes and releases it and sets AMP to Nothing, after which any method
' call fails.
Option Explicit On

Imports COM_Interface
Imports EvteRio

''' <summary>
''' Each CMD_xx method's base number is its hex suffix times 1000 plus 1, so CMD_0A uses 10001 and
''' CMD_17 uses 23001. CMD_13 is the one exception: it calls ReadEvent with no base number.
''' </summary>
Public Class cssAMC
    Implements ifcCI, IDisposable

    ''' <summary>
    ''' Guards Dispose(Boolean) so the AMP cleanup runs at most once, however many times Dispose is
    ''' called.
    ''' </summary>
    Private IsDisposed As Boolean = False

    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind to this instance, and assigning a new value
    ''' or Nothing moves or drops those bindings.
    ''' </summary>
    Private WithEvents AMP As cssAMP

#Region "COM_Interface Implementation"

    ''' <summary>
    ''' These mirror the ifcCI events one for one and are raised only from the AMP_* relay handlers
    ''' below.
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

#Region "Transit COM_Interface Events"

    ''' <summary>
    ''' Each relay handler re-raises the AMP event with the same arguments. The Try catches an
    ''' exception thrown by a subscriber of this class's event and reports it through OnException,
    ''' so it does not propagate back into AMP.
    ''' </summary>
    Private Sub AMP_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AMP.OnWrite
        Try
            RaiseEvent OnWrite(Port, Buffer, CommTimer)
        Catch ex As System.Exception
            RaiseEvent OnException(Port, New System.Exception("Class cssAMC: Sub AMP_OnWrite" & vbCrLf & ex.Message))
        End Try
    End Sub

    Private Sub AMP_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AMP.OnRead
        Try
            RaiseEvent OnRead(Port, Buffer, CommTimer)
        Catch ex As System.Exception
            RaiseEvent OnException(Port, New System.Exception("Class cssAMC: Sub AMP_OnRead" & vbCrLf & ex.Message))
        End Try
    End Sub

    Private Sub AMP_OnBusy(ByVal Port As String) Handles AMP.OnBusy
        Try
            RaiseEvent OnBusy(Port)
        Catch ex As System.Exception
            RaiseEvent OnException(Port, New System.Exception("Class cssAMC: Sub AMP_OnBusy" & vbCrLf & ex.Message))
        End Try
    End Sub

    Private Sub AMP_OnIdle(ByVal Port As String) Handles AMP.OnIdle
        Try
            RaiseEvent OnIdle(Port)
        Catch ex As System.Exception
            RaiseEvent OnException(Port, New System.Exception("Class cssAMC: Sub AMP_OnIdle" & vbCrLf & ex.Message))
        End Try
    End Sub

    Private Sub AMP_OnSet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Handles AMP.OnSet
        Try
            RaiseEvent OnSet(Port, Pin, State, CommTimer)
        Catch ex As System.Exception
            RaiseEvent OnException(Port, New System.Exception("Class cssAMC: Sub AMP_OnSet" & vbCrLf & ex.Message))
        End Try
    End Sub

    Private Sub AMP_OnGet(ByVal Port As String, ByVal Pin As ifcCI.ePin, ByVal State As ifcCI.eState, ByVal CommTimer As Double) Handles AMP.OnGet
        Try
            RaiseEvent OnGet(Port, Pin, State, CommTimer)
        Catch ex As System.Exception
            RaiseEvent OnException(Port, New System.Exception("Class cssAMC: Sub AMP_OnGet" & vbCrLf & ex.Message))
        End Try
    End Sub

    Private Sub AMP_OnTimeout(ByVal Port As String) Handles AMP.OnTimeout
        Try
            RaiseEvent OnTimeout(Port)
        Catch ex As System.Exception
            RaiseEvent OnException(Port, New System.Exception("Class cssAMC: Sub AMP_OnTimeout" & vbCrLf & ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' AMP exceptions are passed through as the original object, not wrapped, unlike failures
    ''' raised inside this class.
    ''' </summary>
    Private Sub AMP_OnException(ByVal Port As String, ByVal Exception As System.Exception) Handles AMP.OnException
        Try
            RaiseEvent OnException(Port, Exception)
        Catch ex As System.Exception
            RaiseEvent OnException(Port, New System.Exception("Class cssAMC: Sub AMP_OnException" & vbCrLf & ex.Message))
        End Try
    End Sub

#End Region

#Region "IDisposable Implementation"

    ''' <summary>
    ''' Disposing is False only when called without managed cleanup. In that case AMP is left alone
    ''' and the object is still marked disposed.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)
        If Not IsDisposed Then
            ' Free managed resources
            If Disposing Then
                ' Close, Dispose and the Nothing assignment each have their own empty Catch, so a
                ' failure in one step does not skip the later steps.
                Try
                    AMP.Close()
                Catch
                End Try
                Try
                    AMP.Dispose()
                Catch
                End Try
                Try
                    ' Clearing the WithEvents field also detaches the relay handlers, so no
                    ' further AMP events reach this object.
                    AMP = Nothing
                Catch
                End Try
            End If

            ' Free native resources if there are any.
        End If
        ' Set outside the If, so a second call finds it True and does nothing.
        IsDisposed = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Dispose of the object and suppress the finalize function.
        Dispose(True)
        ' Stops the finalizer from running later for an object that has already been cleaned up
        ' here.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

#Region "Class Interface"

    ''' <summary>
    ''' The three integers go to cssAMP unchanged; this class neither checks nor stores them.
    ''' </summary>
    Public Sub New(ByVal ComTimeout As Integer, ByVal RetryTotal As Integer, ByVal CommsDelay As Integer)
        AMP = New cssAMP(ComTimeout, RetryTotal, CommsDelay)
    End Sub

    ''' <summary>
    ''' Pin and State default to Nothing, which for enum parameters means the value 0, and Timeout
    ''' defaults to 0.
    ''' </summary>
    Public Sub FunctionAdd(ByVal [Function] As ifcCI.eFunction, Optional ByVal Pin As ifcCI.ePin = Nothing, Optional ByVal State As ifcCI.eState = Nothing, Optional ByVal Timeout As UInteger = 0) Implements ifcCI.FunctionAdd
        Try
            AMP.FunctionAdd([Function], Pin, State, Timeout)
        Catch ex As System.Exception
            ' Only the inner message text is carried into the new exception, not the original
            ' exception object or its stack trace.
            Throw New System.Exception("Class cssAMC: Sub FunctionAdd" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub FunctionClear() Implements ifcCI.FunctionClear
        Try
            AMP.FunctionClear()
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub FunctionClear" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The port must be opened here before any CMD method can reach the device. The serial settings
    ''' are passed to AMP unchanged.
    ''' </summary>
    Public Sub Open(ByVal PortName As String, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As System.IO.Ports.Parity, ByVal StopBits As System.IO.Ports.StopBits) Implements ifcCI.Open
        Try
            AMP.Open(PortName, BaudRate, DataBits, Parity, StopBits)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub Open" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub Close() Implements ifcCI.Close
        Try
            AMP.Close()
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub Close" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Address is a Byte, so the check below accepts 1 to 32 inclusive; 0 and 33 to 255 are
    ''' rejected before anything is sent.
    ''' </summary>
    Public Sub CMD_00(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            ' CMD_00 through CMD_06 each request 96 discrete inputs, differing only in the start
            ' number: 1, 1001, and so on up to 6001.
            AMP.ReadDiscreteInputs(Address, 1, 96)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_00" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_01(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.ReadDiscreteInputs(Address, 1001, 96)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_01" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_02(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.ReadDiscreteInputs(Address, 2001, 96)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_02" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_03(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.ReadDiscreteInputs(Address, 3001, 96)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_03" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_04(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.ReadDiscreteInputs(Address, 4001, 96)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_04" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_05(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.ReadDiscreteInputs(Address, 5001, 96)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_05" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_06(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.ReadDiscreteInputs(Address, 6001, 96)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_06" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Board is a Byte, so the check accepts 0 to 11.
    ''' </summary>
    Public Sub CMD_07(ByVal Address As Byte, ByVal Board As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            If (Board > 11) Then
                Throw New System.Exception("Invalid board.")
            End If
            ' Each board gets a block of 8 registers. Board 3 starts at 7001 + 24 = 7025, and
            ' board 11 starts at 7089 and ends at 7096.
            AMP.ReadInputRegisters(Address, 7001 + (8 * Board), 8)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_07" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_08(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            ' Reads a single register, unlike the 8-register reads in CMD_07, CMD_09 and CMD_10.
            AMP.ReadInputRegisters(Address, 8001, 1)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_08" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_09(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.ReadInputRegisters(Address, 9001, 8)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_09" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_0A(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            ' CMD_0A through CMD_0F all write the coil value &HFF00, differing only in the start
            ' number, 10001 to 15001.
            AMP.WriteSingleCoil(Address, 10001, &HFF00)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_0A" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_0B(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.WriteSingleCoil(Address, 11001, &HFF00)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_0B" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_0C(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.WriteSingleCoil(Address, 12001, &HFF00)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_0C" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_0D(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.WriteSingleCoil(Address, 13001, &HFF00)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_0D" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_0E(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.WriteSingleCoil(Address, 14001, &HFF00)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_0E" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_0F(ByVal Address As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            AMP.WriteSingleCoil(Address, 15001, &HFF00)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_0F" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_10(ByVal Address As Byte, ByVal Board As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            If (Board > 11) Then
                Throw New System.Exception("Invalid board.")
            End If
            ' Uses the same board-times-8 layout as CMD_07, from 16001. Board 11 gives 16089.
            AMP.ReadInputRegisters(Address, 16001 + (8 * Board), 8)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_10" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' These member values (&amp;H0 and &amp;HFF) are used only to select a branch in CMD_11; they
    ''' are not the values written to the device.
    ''' </summary>
    Public Enum eOscillator As Integer
        Enabled = &H0
        Disabled = &HFF
    End Enum

    Public Sub CMD_11(ByVal Address As Byte, ByVal Oscillator As eOscillator)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            ' An Integer cast to eOscillator can hold any value, so anything other than the two
            ' members is rejected here.
            If (Oscillator <> eOscillator.Enabled) And (Oscillator <> eOscillator.Disabled) Then
                Throw New System.Exception("Invalid oscillator.")
            ElseIf Oscillator = eOscillator.Enabled Then
                ' Enabled writes coil value &H0 and Disabled writes &HFF00, both to 17001.
                AMP.WriteSingleCoil(Address, 17001, &H0)
            ElseIf Oscillator = eOscillator.Disabled Then
                AMP.WriteSingleCoil(Address, 17001, &HFF00)
            End If
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_11" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_12(ByVal Address As Byte, ByVal Adjust As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            ' Adjust may be 0 to 63 (&H3F).
            If (Adjust > &H3F) Then
                Throw New System.Exception("Invalid adjust.")
            End If
            AMP.WriteSingleRegister(Address, 18001, Adjust)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_12" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_13(ByVal Address As Byte, ByVal [Event] As UShort)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            ' Event may be 0 to 2047 (&H7FF).
            If ([Event] > &H7FF) Then
                Throw New System.Exception("Invalid event.")
            End If
            AMP.ReadEvent(Address, [Event])
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_13" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_14(ByVal Address As Byte, ByVal Board As Byte, ByVal Polarity As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            If (Board > 11) Then
                Throw New System.Exception("Invalid board.")
            End If
            ' One register per board, with no multiplier: board 0 uses 20001 and board 11 uses
            ' 20012. Any Polarity byte is accepted.
            AMP.WriteSingleRegister(Address, 20001 + Board, Polarity)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_14" & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub CMD_15(ByVal Address As Byte, ByVal Board As Byte, ByVal Existence As Byte)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            If (Board > 11) Then
                Throw New System.Exception("Invalid board.")
            End If
            ' Same one-register-per-board layout as CMD_14, from 21001. Any Existence byte is
            ' accepted.
            AMP.WriteSingleRegister(Address, 21001 + Board, Existence)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_15" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The 15 members run from 0 to 14; CMD_16 writes the numeric value to the device.
    ''' </summary>
    Public Enum eSequence As Integer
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

    Public Sub CMD_16(ByVal Address As Byte, ByVal Board As Byte, ByVal Alarm As Byte, ByVal Sequence As eSequence)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            If (Board > 11) Then
                Throw New System.Exception("Invalid board.")
            End If
            If (Alarm > 7) Then
                Throw New System.Exception("Invalid alarm.")
            End If
            ' Needed because an Integer cast to eSequence may lie outside the members. Negative
            ' values are not checked here.
            If (Sequence > 14) Then
                Throw New System.Exception("Invalid sequence.")
            End If
            ' Each board has 8 alarm slots. Board 2, alarm 5 gives 22001 + 16 + 5 = 22022, and
            ' board 11, alarm 7 gives the top slot, 22096.
            AMP.WriteSingleRegister(Address, 22001 + ((Board * 8) + Alarm), Sequence)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_16" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the given Date, not the current time, as seven packed two-digit fields: year, month,
    ''' day, weekday, hour, minute, second.
    ''' </summary>
    Public Sub CMD_17(ByVal Address As Byte, ByVal DTH As Date)
        Try
            If (Address < 1 Or Address > 32) Then
                Throw New System.Exception("Invalid address.")
            End If
            Dim YearStr, MonthStr, DayStr, DOWStr, HourStr, MinuteStr, SecondStr As String
            ' This takes the third and fourth characters of the year, which for a four-digit year
            ' are its last two digits. The other fields are left-padded with "0" to
            ' exactly two characters, so every field is two digits wide.
            YearStr = Mid(DTH.Year, 3, 2)
            ' The zero count is 2 minus the digit count, so 9 becomes "09" and 12 stays "12".
            ' Every field is at most two digits, so the count is never negative.
            MonthStr = New String("0"c, 2 - DTH.Month.ToString.Length) & DTH.Month.ToString
            DayStr = New String("0"c, 2 - DTH.Day.ToString.Length) & DTH.Day.ToString
            ' DayOfWeek counts Sunday as 0 and Saturday as 6, so this field is always "00" to
            ' "06".
            DOWStr = New String("0"c, 2 - CByte(DTH.DayOfWeek).ToString.Length) & CByte(DTH.DayOfWeek).ToString
            HourStr = New String("0"c, 2 - DTH.Hour.ToString.Length) & DTH.Hour.ToString
            MinuteStr = New String("0"c, 2 - DTH.Minute.ToString.Length) & DTH.Minute.ToString
            SecondStr = New String("0"c, 2 - DTH.Second.ToString.Length) & DTH.Second.ToString
            ' Concatenating seven two-digit fields gives 14 characters, which the packing below
            ' reads two at a time.
            Dim MyDTH As String = YearStr & MonthStr & DayStr & DOWStr & HourStr & MinuteStr & SecondStr
            ' Dim (6) declares indexes 0 through 6, so the array holds seven elements, one per
            ' field.
            Dim MyDTHBCD(6) As UShort
            ' Packs each two-digit field as one decimal digit per nibble: the tens go into the
            ' high nibble and the units into the low nibble. A minute of 47 becomes (4 << 4) Or 7
            ' = &H47.
            MyDTHBCD(0) = (CUShort(Mid(MyDTH, 1, 1)) << 4) Or CUShort(Mid(MyDTH, 2, 1))
            MyDTHBCD(1) = (CUShort(Mid(MyDTH, 3, 1)) << 4) Or CUShort(Mid(MyDTH, 4, 1))
            MyDTHBCD(2) = (CUShort(Mid(MyDTH, 5, 1)) << 4) Or CUShort(Mid(MyDTH, 6, 1))
            MyDTHBCD(3) = (CUShort(Mid(MyDTH, 7, 1)) << 4) Or CUShort(Mid(MyDTH, 8, 1))
            MyDTHBCD(4) = (CUShort(Mid(MyDTH, 9, 1)) << 4) Or CUShort(Mid(MyDTH, 10, 1))
            MyDTHBCD(5) = (CUShort(Mid(MyDTH, 11, 1)) << 4) Or CUShort(Mid(MyDTH, 12, 1))
            MyDTHBCD(6) = (CUShort(Mid(MyDTH, 13, 1)) << 4) Or CUShort(Mid(MyDTH, 14, 1))
            ' Seven registers from 23001, matching the seven array elements; the 14 passed beside
            ' it is twice that count.
            AMP.WriteMultipleRegisters(Address, 23001, 7, 14, MyDTHBCD)
        Catch ex As System.Exception
            Throw New System.Exception("Class cssAMC: Sub CMD_17" & vbCrLf & ex.Message)
        End Try
    End Sub

#End Region

End Class
