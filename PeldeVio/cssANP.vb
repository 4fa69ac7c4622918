' Sends framed requests over a serial link, one at a time, and checks each reply before sending
' the next. Write builds a frame from 0xAA, the address, the command, the data and an XOR
' checksum. It appends the frame to WriteQueue and the expected reply length to ReadQueue, and
' sends at once only if the queue was empty. CI_OnRead and CI_OnException then chain the rest. A
' good reply drops the head and sends the next, and a bad reply or link error resends the head
' until RetryCount runs out. The other events from CI are passed on unchanged, with a class and
' method prefix added to wrapped exceptions.
#Region "Imports"

Option Explicit On


Imports System
Imports System.IO.Ports


#End Region

Public Class cssANP
	Implements COM_Interface.ifcCI
	Implements System.IDisposable
	
#Region "Variables"
	
	Private IsDisposed As Boolean = False
	
	''' <summary>
	''' Link object whose OnRead and OnException events drive the send loop; every frame goes
	''' through its Flush, Write and Read calls.
	''' </summary>
	Private WithEvents CI As New COM_Interface.cssCI
	
	''' <summary>
	''' Parallel 1-based queues: item 1 of each is the request in flight, and both are always added
	''' and removed together so frames stay matched to reply lengths.
	''' </summary>
	Private WriteQueue As New Collection
	Private ReadQueue As New Collection
	
	Private RetryTotal As Integer = 2
	''' <summary>
	''' Resends left for the head request; reset to RetryTotal whenever a new head starts. With
	''' RetryTotal 2 a request is sent at most three times.
	''' </summary>
	Private RetryCount As Integer = 2
	
	''' <summary>
	''' Passed to CI.Read as the reply wait; CommsDelay is passed to CI.Delay only between a good
	''' reply and the next send.
	''' </summary>
	Private ComTimeout As Integer = 250
	Private CommsDelay As Integer = 10
	
#End Region

#Region "Events"
	
    Public Event OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Implements COM_Interface.ifcCI.OnWrite
    Public Event OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Implements COM_Interface.ifcCI.OnRead
	
    Public Event OnBusy(ByVal Port As String) Implements COM_Interface.ifcCI.OnBusy
    Public Event OnIdle(ByVal Port As String) Implements COM_Interface.ifcCI.OnIdle
	
    Public Event OnSet(ByVal Port As String, ByVal Pin As ePin, ByVal State As eState, ByVal CommTimer As Double) Implements COM_Interface.ifcCI.OnSet
    Public Event OnGet(ByVal Port As String, ByVal Pin As ePin, ByVal State As eState, ByVal CommTimer As Double) Implements COM_Interface.ifcCI.OnGet
	
    Public Event OnTimeout(ByVal Port As String) Implements COM_Interface.ifcCI.OnTimeout
    Public Event OnException(ByVal Port As String, ByVal Exception As System.Exception) Implements COM_Interface.ifcCI.OnException
	
#End Region

#Region "Methods"
	
	Private Sub CI_OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles CI.OnWrite
		
		Try
			
			RaiseEvent OnWrite(Port, Buffer, CommTimer)
			
		Catch Exception As System.Exception
			
			RaiseEvent OnException(Port, _
			 New System.Exception("Class cssANP: Sub CI_OnWrite" + vbCrLf + _
			 Exception.Message))
			
		End Try
		
	End Sub
	
	Private Sub CI_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles CI.OnRead
		
		Try
			
			' Raised before validation, so listeners also see replies that are rejected below.
			RaiseEvent OnRead(Port, Buffer, CommTimer)
			
			'Checksum
			Dim ResponseCheckSum As Byte = CheckSum(Buffer, Buffer.Length - 1)
			
			'Check Response
			If (Buffer(0) <> WriteQueue(1)(0) Or Buffer(1) <> WriteQueue(1)(1) Or Buffer(2) <> WriteQueue(1)(2)) Then
				
				' CI_OnException retries or drops the request and sends what comes next itself.
				CI_OnException(Port, _
				 New System.Exception("Class cssANP: Sub CI_OnRead" + vbCrLf + _
				 "Invalid response."))
				Exit Sub
				
			ElseIf Buffer(Buffer.Length - 1) <> ResponseCheckSum Then
				
				' A checksum mismatch takes the same retry path as a wrong echo.
				CI_OnException(Port, _
				 New System.Exception("Class cssANP: Sub CI_OnRead" + vbCrLf + _
				 "Invalid checksum."))
				Exit Sub
				
			Else
				
				' Success resets the retry budget for the next request before the head is removed.
				RetryCount = RetryTotal
				
				WriteQueue.Remove(1)
				ReadQueue.Remove(1)
				
			End If
			
			' The next head is sent only after CI.Delay(CommsDelay), and Flush discards any bytes
			' left over from the last exchange.
			If WriteQueue.Count > 0 Then
				
				CI.Delay(CommsDelay)
				CI.Flush()
				CI.Write(WriteQueue(1), WriteQueue(1).Length)
				CI.Read(ReadQueue(1), ComTimeout)
				
			Else
				
				RaiseEvent OnIdle(Port)
				
			End If
			
		Catch Exception As System.Exception
			
			RaiseEvent OnException(Port, _
			 New System.Exception("Class cssANP: Sub CI_OnRead" + vbCrLf + _
			 Exception.Message))
			
		End Try
		
	End Sub
	
	Private Sub CI_OnSet(ByVal Port As String, ByVal Pin As ePin, ByVal State As eState, ByVal CommTimer As Double) Handles CI.OnSet
		
		Try
			
			RaiseEvent OnSet(Port, Pin, State, CommTimer)
			
		Catch Exception As System.Exception
			
			RaiseEvent OnException(Port, _
			 New System.Exception("Class cssANP: Sub CI_OnSet" + vbCrLf + _
			 Exception.Message))
			
		End Try
		
	End Sub
	
	Private Sub CI_OnGet(ByVal Port As String, ByVal Pin As ePin, ByVal State As eState, ByVal CommTimer As Double) Handles CI.OnGet
		
		Try
			
			RaiseEvent OnGet(Port, Pin, State, CommTimer)
			
		Catch Exception As System.Exception
			
			RaiseEvent OnException(Port, _
			 New System.Exception("Class cssANP: Sub CI_OnGet" + vbCrLf + _
			 Exception.Message))
			
		End Try
		
	End Sub
	
	Private Sub CI_OnTimeout(ByVal Port As String) Handles CI.OnTimeout
		
		Try
			
			RaiseEvent OnTimeout(Port)
			
		Catch Exception As System.Exception
			
			RaiseEvent OnException(Port, _
			 New System.Exception("Class cssANP: Sub CI_OnTimeout" + vbCrLf + _
			 Exception.Message))
			
		End Try
		
	End Sub
	
	Private Sub CI_OnException(ByVal Port As String, ByVal Exception As System.Exception) Handles CI.OnException
		
		Try
			
			RaiseEvent OnException(Port, Exception)
			
			' With RetryCount 2, the failures leave 1, then 0, and both times the same head is
			' resent. The third failure finds 0, so the request is dropped and OnTimeout is
			' raised.
			If RetryCount > 0 Then
				
				RetryCount -= 1
				
			Else
				
				RaiseEvent OnTimeout(Port)
				
				RetryCount = RetryTotal
				
				WriteQueue.Remove(1)
				ReadQueue.Remove(1)
				
			End If
			
			' Sends the head again without the CommsDelay pause, whether it is the retried request
			' or the next one after a drop.
			If WriteQueue.Count > 0 Then
				
				CI.Flush()
				CI.Write(WriteQueue(1), WriteQueue(1).Length)
				CI.Read(ReadQueue(1), ComTimeout)
				
			Else
				
				RaiseEvent OnIdle(Port)
				
			End If
			
		Catch Ex As System.Exception
			
			RaiseEvent OnException(Port, _
			 New System.Exception("Class cssANP: Sub CI_OnException" + vbCrLf + _
			 Ex.Message))
			
		End Try
		
	End Sub
	
	''' <summary>
	''' XORs Buffer(0) through Buffer(Count - 1). With Count 0 the result is 0, and for bytes AA,
	''' 01, 02 it is A9.
	''' </summary>
	Private Function CheckSum(ByVal Buffer() As Byte, ByVal Count As Integer) As Byte
		
		Try
			
			CheckSum = 0
			
			For Index As Integer = 0 To Count - 1 Step 1
				
				CheckSum = CheckSum Xor Buffer(Index)
				
			Next
			
		Catch Exception As System.Exception
			
			Throw New System.Exception("Class cssANP: Function CheckSum" + vbCrLf + _
			 Exception.Message)
			
		End Try
		
	End Function
	
	Protected Overridable Overloads Sub Dispose(ByVal Disposing As Boolean)
		
		' Each release step has its own empty Try, so one failure does not stop the rest;
		' IsDisposed makes later calls do nothing.
		If Not IsDisposed Then
			
			If Disposing Then
				
				Try
					
					CI.Close()
					
				Catch
					
				End Try
				
				Try
					
					CI.Dispose()
					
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
		
		IsDisposed = True
		
	End Sub
	
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		
		Dispose(True)
		' Nothing is left for a finalizer once managed resources are released here.
		GC.SuppressFinalize(Me)
		
	End Sub
	
	''' <summary>
	''' RetryCount keeps its field default until Write or a reply handler resets it from RetryTotal.
	''' </summary>
	Public Sub New(ByVal ComTimeout As Integer, ByVal RetryTotal As Integer, ByVal CommsDelay As Integer)
		
		Me.ComTimeout = ComTimeout
		Me.RetryTotal = RetryTotal
		Me.CommsDelay = CommsDelay
		
	End Sub
	
    Public Sub FunctionAdd(ByVal [Function] As eFunction, Optional ByVal Pin As ePin = Nothing, Optional ByVal State As eState = Nothing, Optional ByVal Timeout As UInteger = Nothing) Implements COM_Interface.ifcCI.FunctionAdd
		
		Try
			
			CI.FunctionAdd([Function], Pin, State, Timeout)
			
		Catch Exception As System.Exception
			
			Throw New System.Exception("Class cssANP: Sub FunctionAdd" + vbCrLf + _
			 Exception.Message)
			
		End Try
		
	End Sub
	
    Public Sub FunctionClear() Implements COM_Interface.ifcCI.FunctionClear
		
		Try
			
			' Passes through to CI; only the message is rewrapped with this class's prefix.
			CI.FunctionClear()
			
		Catch Exception As System.Exception
			
			Throw New System.Exception("Class cssANP: Sub FunctionClear" + vbCrLf + _
			 Exception.Message)
			
		End Try
		
	End Sub
	
    Public Sub Open(ByVal PortName As String, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As System.IO.Ports.Parity, ByVal StopBits As System.IO.Ports.StopBits) Implements COM_Interface.ifcCI.Open
		
		Try
			
			CI.Open(PortName, BaudRate, DataBits, Parity, StopBits)
			
		Catch Exception As System.Exception
			
			Throw New System.Exception("Class cssANP: Sub Open" + vbCrLf + _
			 Exception.Message)
			
		End Try
		
	End Sub
	
    Public Sub Close() Implements COM_Interface.ifcCI.Close
		
		Try
			
			CI.Close()
			
			' Pending requests are discarded, so no reply handler will resend them after the port
			' closes.
			WriteQueue.Clear()
			ReadQueue.Clear()
			
		Catch Exception As System.Exception
			
			Throw New System.Exception("Class cssANP: Sub Close" + vbCrLf + _
			 Exception.Message)
			
		End Try
		
	End Sub
	
    Public Sub Write(ByVal Address As Byte, ByVal Command As Byte, ByVal Data() As Byte, ByVal AnswerDataLength As UInteger)
		
		Try
			
			'Allocate buffer
			Dim Buffer() As Byte
			' The frame is three header bytes, the data and one checksum byte. No data gives 4
			' bytes, and 2 data bytes give 6 bytes with the checksum at index 5.
			If Data Is Nothing Then
				ReDim Buffer(3)
			Else
				ReDim Buffer(Data.Length + 3)
			End If
			
			'Copy data
			Buffer(0) = &HAA
			Buffer(1) = Address
			Buffer(2) = Command
			If Not Data Is Nothing Then
				For ii As Integer = 0 To Data.Length - 1 Step 1
					Buffer(ii + 3) = Data(ii)
				Next
			End If
			'Checksum
			Buffer(Buffer.Length - 1) = CheckSum(Buffer, Buffer.Length - 1)
			
			'Add
			WriteQueue.Add(Buffer)
			' Expected reply length is the answer data plus 3 echoed header bytes and 1 checksum
			' byte; 2 data bytes give 6.
			ReadQueue.Add(AnswerDataLength + 4)
			
			'Send
			If WriteQueue.Count = 1 Then
				
				RaiseEvent OnBusy(CI.PortName)
				
				RetryCount = RetryTotal
				CI.Flush()
				CI.Write(WriteQueue(1), WriteQueue(1).Length)
				CI.Read(ReadQueue(1), ComTimeout)
				
			End If
			
		Catch Exception As System.Exception
			
			Throw New System.Exception("Class cssANP: Sub Write" + vbCrLf + _
			 Exception.Message)
			
		End Try
		
	End Sub
	
#End Region

End Class
