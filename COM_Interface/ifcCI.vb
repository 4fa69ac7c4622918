''' <summary>
''' What every link class (cssCI and the protocol layers above it) offers: the step script,
''' the port, and the events that report traffic, pins and the queue.
''' </summary>
Public Interface ifcCI
    Event OnWrite(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double)
    Event OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double)
    Event OnSet(ByVal Port As String, ByVal Pin As ePin, ByVal State As eState, ByVal CommTimer As Double)
    Event OnGet(ByVal Port As String, ByVal Pin As ePin, ByVal State As eState, ByVal CommTimer As Double)
    Event OnBusy(ByVal Port As String)
    Event OnIdle(ByVal Port As String)
    Event OnTimeout(ByVal Port As String)
    Event OnException(ByVal Port As String, ByVal Exception As Exception)

    Sub FunctionAdd(ByVal [Function] As eFunction, Optional ByVal Pin As ePin = Nothing, Optional ByVal State As eState = Nothing, Optional ByVal Timeout As UInt32 = Nothing)
    Sub FunctionClear()
    Sub Open(ByVal PortName As String, ByVal BaudRate As Integer, ByVal DataBits As Integer, ByVal Parity As System.IO.Ports.Parity, ByVal StopBits As System.IO.Ports.StopBits)
    Sub Close()

    Enum eFunction
        NONE = 0
        WRITE
        [SET]
        [GET]
        DELAY
    End Enum

    Enum ePin
        NONE = 0
        RTS
        DTR
        DCD
        CTS
        DSR
    End Enum

    Enum eState
        NONE = 0
        LOW
        HIGH
    End Enum
End Interface
