' Wraps a single PeldeVio.cssANP instance behind COM_Interface.ifcCI and adds typed command
' methods for devices addressed 1 to 32. Every event from that instance arrives in a handler here
' and is re-raised unchanged. If a subscriber throws, the handler turns the failure into
' OnException. The constructor creates the instance, and Open must succeed before any CMD_xx call
' has a port to write to. Each CMD_xx checks its arguments, maps the address into the 224–255
' range and passes a command code plus an optional payload to Write. Failures reach the caller as
' a new Exception whose message starts with the class and method name.
Imports System.IO.Ports
''' <summary>
''' Callers can hold this object as ifcCI for the generic port and function calls. The CMD_xx
''' methods and the two enums are only reachable through the concrete type.
''' </summary>
Public Class cssANC : Implements COM_Interface.ifcCI, IDisposable
 '===========================================================================================
 '   PRIVATE / DATAS
 '===========================================================================================
 Private IsDisposed As Boolean = False
 ''' <summary>
 ''' Declared WithEvents, so assigning an instance in New attaches every Handles ANP.xxx handler
 ''' below. Setting it to Nothing in Dispose detaches them again.
 ''' </summary>
 Private WithEvents ANP As PeldeVio.cssANP
 '===========================================================================================
 '   INTERFACE DE COMUNICAÇÃO
 '===========================================================================================
 Public Event OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Implements COM_Interface.ifcCI.OnWrite
 Public Event OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Implements COM_Interface.ifcCI.OnRead
 Public Event OnSet(ByVal Port As String, ByVal Pin As COM_Interface.ifcCI.ePin, ByVal State As COM_Interface.ifcCI.eState, ByVal CommTimer As Double) Implements COM_Interface.ifcCI.OnSet
 Public Event OnBusy(ByVal Port As String) Implements COM_Interface.ifcCI.OnBusy
 Public Event OnIdle(ByVal Port As String) Implements COM_Interface.ifcCI.OnIdle
 Public Event OnGet(ByVal Port As String, ByVal Pin As COM_Interface.ifcCI.ePin, ByVal State As COM_Interface.ifcCI.eState, ByVal CommTimer As Double) Implements COM_Interface.ifcCI.OnGet
 Public Event OnTimeout(ByVal Port As String) Implements COM_Interface.ifcCI.OnTimeout
 Public Event OnException(ByVal Port As String, ByVal Exception As System.Exception) Implements COM_Interface.ifcCI.OnException
 '===========================================================================================************************************************************************
 Private Sub ANP_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles ANP.OnWrite
  ' RaiseEvent runs this object's subscribers synchronously. A subscriber that throws ends up in
  ' the Catch below and never propagates back into ANP.
  Try
   RaiseEvent OnWrite(Port, Buffer, CommTimer)
  Catch ex As System.Exception
   ' Only the message text is kept: the new exception gets the handler name plus the original
   ' message, with no inner exception or original stack trace.
   RaiseEvent OnException(Port, New System.Exception("Class cssANC: Sub ANP_OnWrite" + vbNewLine + ex.Message))
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Private Sub ANP_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles ANP.OnRead
  Try
   ' Buffer is forwarded as the same array reference ANP supplied, so subscribers see whatever ANP
   ' put in it.
   RaiseEvent OnRead(Port, Buffer, CommTimer)
  Catch ex As System.Exception
   RaiseEvent OnException(Port, New System.Exception("Class cssANC: Sub ANP_OnRead" + vbNewLine + ex.Message))
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Private Sub ANP_OnBusy(ByVal Port As String) Handles ANP.OnBusy
  Try
   RaiseEvent OnBusy(Port)
  Catch ex As System.Exception
   RaiseEvent OnException(Port, New System.Exception("Class cssANC: Sub ANP_OnBusy" + vbNewLine + ex.Message))
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Private Sub ANP_OnIdle(ByVal Port As String) Handles ANP.OnIdle
  Try
   ' Busy and idle notifications carry only the port name and are passed through with no state
   ' kept here.
   RaiseEvent OnIdle(Port)
  Catch ex As System.Exception
   RaiseEvent OnException(Port, New System.Exception("Class cssANC: Sub ANP_OnIdle" + vbNewLine + ex.Message))
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Private Sub ANP_OnSet(ByVal Port As String, ByVal Pin As COM_Interface.ifcCI.ePin, ByVal State As COM_Interface.ifcCI.eState, ByVal CommTimer As Double) Handles ANP.OnSet
  Try
   ' Pin and State arrive already typed as ifcCI enums, so no conversion is needed before
   ' re-raising.
   RaiseEvent OnSet(Port, Pin, State, CommTimer)
  Catch ex As System.Exception
   RaiseEvent OnException(Port, New System.Exception("Class cssANC: Sub ANP_OnSet" + vbNewLine + ex.Message))
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Private Sub ANP_OnGet(ByVal Port As String, ByVal Pin As COM_Interface.ifcCI.ePin, ByVal State As COM_Interface.ifcCI.eState, ByVal CommTimer As Double) Handles ANP.OnGet
  Try
   RaiseEvent OnGet(Port, Pin, State, CommTimer)
  Catch ex As System.Exception
   RaiseEvent OnException(Port, New System.Exception("Class cssANC: Sub ANP_OnGet" + vbNewLine + ex.Message))
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Private Sub ANP_OnTimeout(ByVal Port As String) Handles ANP.OnTimeout
  Try
   ' No retry or recovery happens at this level; a timeout is only reported onward.
   RaiseEvent OnTimeout(Port)
  Catch ex As System.Exception
   RaiseEvent OnException(Port, New System.Exception("Class cssANC: Sub ANP_OnTimeout" + vbNewLine + ex.Message))
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Private Sub ANP_OnException(ByVal Port As String, ByVal Exception As System.Exception) Handles ANP.OnException
  Try
   ' Unlike the other handlers, the exception from ANP is forwarded as is, without the
   ' class/method prefix.
   RaiseEvent OnException(Port, Exception)
  Catch ex As System.Exception
   ' This runs when an OnException subscriber itself throws. It raises OnException once more with
   ' the wrapped message, and a second failure from that raise leaves this handler.
   RaiseEvent OnException(Port, New System.Exception("Class cssANC: Sub ANP_OnException" + vbNewLine + ex.Message))
  End Try
 End Sub
 '===========================================================================================
 '   ROTINAS DE CONTROLE DE OBJETO 
 '===========================================================================================
 '===========================================================================================************************************************************************
 Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)
  ' Check to see if Dispose has already been called
  If Not Me.IsDisposed Then
   ' if Disposing equals true, Dispose has been called by the user
   If Disposing Then
    ' Each teardown step sits in its own empty Try. A failing Close, for example on a port that
    ' was never opened, then still lets Dispose and the detach run.
    Try
     ANP.Close()
    Catch
    End Try
    Try
     ANP.Dispose()
    Catch
    End Try
    Try
     ' Clearing the WithEvents field unhooks all ANP handlers, so late events from the old
     ' instance no longer reach this object.
     ANP = Nothing
    Catch
    End Try
   End If
  End If
  ' Marked disposed even when Disposing is False, in which case ANP is left untouched.
  Me.IsDisposed = True
 End Sub
 '===========================================================================================************************************************************************
 Public Overloads Sub Dispose() Implements IDisposable.Dispose
  '=========================================================================================
  'Do not change Dispose Overloads. To free resources used by classes, add your own freeing
  'code in the PROTECTED Overloads SUB DISPOSE above
  '=========================================================================================
  'call dispose and specify that it has been called by the code and not GC
  Dispose(True)
  'because Dispose handles the freeing of resources, tell the GC freeing is not nessesecary
  GC.SuppressFinalize(Me)
 End Sub
 '===========================================================================================
 '   FLAGS / ENUMERADORES
 '===========================================================================================
 Public Enum eOscillator
  ''' <summary>
  ''' The numeric values are the literal payload bytes CMD_11 sends: 0 for Enabled, 255 for
  ''' Disabled.
  ''' </summary>
  Enabled = 0
  Disabled = 255
 End Enum
 Public Enum eSequence
  ''' <summary>
  ''' Values run contiguously from 0 to 14. CMD_16 rejects anything above 14 and sends the value as
  ''' the second payload byte, so new members must stay within that check.
  ''' </summary>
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
 '===========================================================================================
 '   ROTINAS DE CONTROLE DA CLASSE 
 '===========================================================================================
 '===========================================================================================************************************************************************
 Public Sub New(ByVal ComTimeout As Integer, ByVal RetryTotal As Integer, ByVal CommsDelay As Integer)
  ' The three arguments are handed straight to ANP unchanged. No port is opened here; that happens
  ' in Open.
  ANP = New PeldeVio.cssANP(ComTimeout, RetryTotal, CommsDelay)
 End Sub
 '===========================================================================================************************************************************************
 Public Sub FunctionAdd(ByVal [Function] As COM_Interface.ifcCI.eFunction, Optional ByVal Pin As COM_Interface.ifcCI.ePin = Nothing, Optional ByVal State As COM_Interface.ifcCI.eState = Nothing, Optional ByVal Timeout As UInt32 = 0) Implements COM_Interface.ifcCI.FunctionAdd
  ' Pin and State default to Nothing, which for an enum is its zero member, and Timeout defaults
  ' to 0. Omitted arguments therefore reach ANP as those zero values.
  Try
   ANP.FunctionAdd([Function], Pin, State, Timeout)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub FunctionAdd" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub FunctionClear() Implements COM_Interface.ifcCI.FunctionClear
  Try
   ' Only delegates. Any queue of functions added by FunctionAdd lives in ANP, not in this class.
   ANP.FunctionClear()
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub FunctionClear" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub Open(ByVal PortName As String, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As Parity, ByVal StopBits As StopBits) Implements COM_Interface.ifcCI.Open
  Try
   ' Parity and StopBits are the System.IO.Ports enums imported above and are passed through
   ' without validation here; ANP decides what is accepted.
   ANP.Open(PortName, BaudRate, DataBits, Parity, StopBits)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub Open" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub Close() Implements COM_Interface.ifcCI.Close
  Try
   ' Unlike Dispose, Close lets failures reach the caller, wrapped with the class/method prefix.
   ANP.Close()
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub Close" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================
 '   ROTINAS DE COMANDOS DA CLASSE 
 '===========================================================================================
 '===========================================================================================************************************************************************
 Public Sub CMD_00(ByVal Address As Byte)
  ' Every CMD_xx uses the same pattern. The checks run inside the Try, so even "Invalid address."
  ' reaches the caller prefixed with "Class cssANC: Sub CMD_xx".
  Try
   ' Or evaluates both comparisons. Address is a Byte, so only 0 and 33–255 are rejected.
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   ' Maps the 1–32 device number downward from 255 before sending. Address 1 becomes 255, address
   ' 2 becomes 254 and address 32 becomes 224. The arithmetic is done in Integer, so the result
   ' always fits back into the Byte.
   Address = 255 - Address + 1
   'Fábrica...
   ANP.Write(Address, &H0, Nothing, 12)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_00" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_01(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   ' Same mapping as in CMD_00. The command code passed to Write is the only difference between
   ' CMD_00 and CMD_01 apart from the error text.
   Address = 255 - Address + 1
   'Fábrica...
   ANP.Write(Address, &H1, Nothing, 12)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_01" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_02(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Bloqueio...
   ANP.Write(Address, &H2, Nothing, 12)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_02" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_03(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   ' Commands 03 to 06 send no payload (Nothing) and differ only in the command code given to
   ' Write.
   Address = 255 - Address + 1
   'Libera Tudo...
   ANP.Write(Address, &H3, Nothing, 12)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_03" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_04(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Liga Tudo...
   ANP.Write(Address, &H4, Nothing, 12)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_04" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_05(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Desliga Tudo...
   ANP.Write(Address, &H5, Nothing, 12)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_05" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_06(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Inverte Tudo...
   ANP.Write(Address, &H6, Nothing, 12)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_06" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_07(ByVal Address As Byte, ByVal Board As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   ' Board is a Byte, so the accepted range is 0 to 11 inclusive. The check runs after the address
   ' mapping, but both happen before anything is written.
   If Board > 11 Then Throw New System.Exception("Invalid board.")
   ' Dim Buffer(0) allocates one element, so the payload is exactly one byte: the board number.
   Dim Buffer(0) As Byte
   Buffer(0) = Board
   'Liga Placa...
   ANP.Write(Address, &H7, Buffer, 8)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_07" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_08(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   ' Commands 08 to 0F send no payload. The final Write argument varies per command and is passed
   ' as a constant.
   Address = 255 - Address + 1
   'Liberado...
   ANP.Write(Address, &H8, Nothing, 1)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_08" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_09(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Bloqueado...
   ANP.Write(Address, &H9, Nothing, 8)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_09" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_0A(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Alarme Ativo...
   ANP.Write(Address, &HA, Nothing, 0)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_0A" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_0B(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Bloqueado...
   ANP.Write(Address, &HB, Nothing, 0)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_0B" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_0C(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Liberado...
   ANP.Write(Address, &HC, Nothing, 0)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_0C" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_0D(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Alarme Ativo...
   ANP.Write(Address, &HD, Nothing, 0)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_0D" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_0E(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Alarme Ativo...
   ANP.Write(Address, &HE, Nothing, 0)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_0E" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_0F(ByVal Address As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   'Alarmes Ativos...
   ANP.Write(Address, &HF, Nothing, 0)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_0F" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_10(ByVal Address As Byte, ByVal Board As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   ' Same board limit as CMD_07. Both send a one-byte payload holding only the board number, and
   ' only the command code differs.
   If Board > 11 Then Throw New System.Exception("Invalid board.")
   Dim Buffer(0) As Byte
   Buffer(0) = Board
   'Entrada Tecnológica...
   ANP.Write(Address, &H10, Buffer, 8)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_10" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_11(ByVal Address As Byte, ByVal Oscillator As cssANC.eOscillator)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   ' And evaluates both sides, so the check rejects any value other than 0 or 255. This catches
   ' integers cast into eOscillator that are not among its two defined members.
   If Oscillator <> cssANC.eOscillator.Enabled And Oscillator <> cssANC.eOscillator.Disabled Then Throw New System.Exception("Invalid oscillator.")
   Dim Buffer(0) As Byte
   ' The enum converts to its numeric value, so the payload byte is 0 or 255.
   Buffer(0) = Oscillator
   'Habilita Oscilador...
   ANP.Write(Address, &H11, Buffer, 1)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_11" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_12(ByVal Address As Byte, ByVal Adjust As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   ' Adjust must fit in 6 bits, 0 to 63. Any Byte above 63 is rejected before the write.
   If Adjust > 63 Then Throw New System.Exception("Invalid adjust.")
   Dim Buffer(0) As Byte
   Buffer(0) = Adjust
   'Ajuste 1 - 8...
   ANP.Write(Address, &H12, Buffer, 1)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_12" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_13(ByVal Address As Byte, ByVal [Event] As UInt16)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   ' The limit 2047 keeps Event within 11 bits, so the high payload byte is at most 7.
   If [Event] > 2047 Then Throw New System.Exception("Invalid event.")
   Dim BufferA() As Byte
   Dim BufferB(1) As Byte
   ' BitConverter.GetBytes on a UInt16 returns two bytes in the host's byte order (see
   ' BitConverter.IsLittleEndian). On a little-endian host the low byte comes first: 300 (&H012C)
   ' gives {&H2C, &H01}.
   BufferA = BitConverter.GetBytes([Event])
   ' Copies the two bytes into a fixed two-element array, keeping GetBytes' order for the payload.
   BufferB(0) = BufferA(0)
   BufferB(1) = BufferA(1)
   'Eventos...
   ANP.Write(Address, &H13, BufferB, 16)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_13" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_14(ByVal Address As Byte, ByVal Board As Byte, ByVal Polarity As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   ' The board is the first payload byte, limited to 0–11 as in the other board commands.
   If Board > 11 Then Throw New System.Exception("Invalid board.")
   Dim Buffer(1) As Byte
   Buffer(0) = Board
   ' Polarity is not range-checked; any byte value 0–255 is sent as the second payload byte.
   Buffer(1) = Polarity
   'Polaridade
   ANP.Write(Address, &H14, Buffer, 2)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_14" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_15(ByVal Address As Byte, ByVal Board As Byte, ByVal Existence As Byte)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   If Board > 11 Then Throw New System.Exception("Invalid board.")
   Dim Buffer(1) As Byte
   Buffer(0) = Board
   ' Existence is likewise unchecked and goes out as the second byte. CMD_15 is laid out exactly
   ' like CMD_14 apart from the command code.
   Buffer(1) = Existence
   'Existência
   ANP.Write(Address, &H15, Buffer, 2)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_15" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_16(ByVal Address As Byte, ByVal Board As Byte, ByVal Alarm As Byte, ByVal Sequence As cssANC.eSequence)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   If Board > 11 Then Throw New System.Exception("Invalid board.")
   ' Alarm is limited to 0–7 so that, after shifting into the high nibble, it cannot collide with
   ' the board bits or exceed a byte.
   If Alarm > 7 Then Throw New System.Exception("Invalid alarm.")
   ' The upper bound matches the last eSequence member, R8I = 14.
   If Sequence > 14 Then Throw New System.Exception("Invalid sequence.")
   Dim Buffer(1) As Byte
   ' Packs two fields into one byte: alarm in bits 4–6, board in bits 0–3. Alarm 5 with board 3
   ' gives (5 << 4) Or 3 = &H53. Board 11 fits in the low nibble as &HB.
   Buffer(0) = (Alarm << 4) Or Board
   ' The enum's numeric value, 0–14, becomes the second payload byte.
   Buffer(1) = Sequence
   'Programação Alarme
   ANP.Write(Address, &H16, Buffer, 2)
  Catch ex As System.Exception
   Throw New System.Exception("Class cssANC: Sub CMD_16" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================************************************************************************
 Public Sub CMD_17(ByVal Address As Byte, ByVal DTH As DateTime)
  Try
   If Address < 1 Or Address > 32 Then Throw New System.Exception("Invalid address.")
   Address = 255 - Address + 1
   ' Builds a 14-digit string of seven two-digit fields: year (characters 3–4 of the year's text),
   ' month, day, DayOfWeek (Sunday = 0 to Saturday = 6), hour (0–23), minute and second. Each
   ' field is left-padded with "0" to two characters, so month 3 becomes "03" and Thursday becomes
   ' "04".
   Dim ddDTH As String = Mid(DTH.Year, 3, 2) + _
    New String("0", 2 - DTH.Month.ToString.Length) + DTH.Month.ToString + _
    New String("0", 2 - DTH.Day.ToString.Length) + DTH.Day.ToString + _
    New String("0", 2 - CByte(DTH.DayOfWeek).ToString.Length) + CByte(DTH.DayOfWeek).ToString + _
    New String("0", 2 - DTH.Hour.ToString.Length) + DTH.Hour.ToString + _
    New String("0", 2 - DTH.Minute.ToString.Length) + DTH.Minute.ToString + _
    New String("0", 2 - DTH.Second.ToString.Length) + DTH.Second.ToString
   ' Dim Buffer(6) gives seven bytes, one per two-digit field of ddDTH.
   Dim Buffer(6) As Byte
   ' Encodes each digit pair as packed BCD: tens digit in the high nibble, units digit in the low
   ' nibble. The pair "45" becomes (4 << 4) Or 5 = &H45, and "09" becomes &H09. The pairs keep the
   ' field order of ddDTH.
   Buffer(0) = (CByte(Mid(ddDTH, 1, 1)) << 4) Or CByte(Mid(ddDTH, 2, 1))
   Buffer(1) = (CByte(Mid(ddDTH, 3, 1)) << 4) Or CByte(Mid(ddDTH, 4, 1))
   Buffer(2) = (CByte(Mid(ddDTH, 5, 1)) << 4) Or CByte(Mid(ddDTH, 6, 1))
   Buffer(3) = (CByte(Mid(ddDTH, 7, 1)) << 4) Or CByte(Mid(ddDTH, 8, 1))
   Buffer(4) = (CByte(Mid(ddDTH, 9, 1)) << 4) Or CByte(Mid(ddDTH, 10, 1))
   Buffer(5) = (CByte(Mid(ddDTH, 11, 1)) << 4) Or CByte(Mid(ddDTH, 12, 1))
   Buffer(6) = (CByte(Mid(ddDTH, 13, 1)) << 4) Or CByte(Mid(ddDTH, 14, 1))
   'Acerto DDHDMADAYHOMOSEGU
   ANP.Write(Address, &H17, Buffer, 8)
  Catch ex As System.Exception
   ' Also catches conversion errors from the string building and BCD packing above, reporting them
   ' with the same CMD_17 prefix.
   Throw New System.Exception("Class cssANC: Sub CMD_17" + vbNewLine + ex.Message)
  End Try
 End Sub
 '===========================================================================================
End Class '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
