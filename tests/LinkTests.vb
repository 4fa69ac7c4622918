Imports System.Collections.Concurrent
Imports System.IO.Ports
Imports COM_Interface
Imports FenvaRio
Imports SolreLix

''' <summary>cssAC and cssACM against the panel stand-in, as the forms and frmMain use them.</summary>
Public Class LinkTests

    ''' <summary>Runs requests through cssAC and collects its replies, keyed by command code.</summary>
    Private Class Link
        Implements IDisposable
        Public WithEvents AC As cssAC
        ''' <summary>
        ''' The queues are concurrent because the link raises its events while the test thread waits
        ''' and reads them.
        ''' </summary>
        Public ReadOnly Replies As New ConcurrentQueue(Of Byte())
        Public Timeouts As Integer
        Public ReadOnly Errors As New ConcurrentQueue(Of String)
        ''' <summary>
        ''' Each Run consumes one idle signal, so every batch of requests waits for its own drain.
        ''' </summary>
        Public Idle As New Threading.AutoResetEvent(False)

        Public Sub New(ByVal Panel As PanelStandIn, ByVal Protocol As cssAC.eProtocol)
            AC = New cssAC(250, 2, 10, Protocol)
            AC.FunctionAdd(ifcCI.eFunction.WRITE, ifcCI.ePin.NONE, ifcCI.eState.NONE, 100)
            AC.Open(Panel.PortName, 9600, 8, Parity.None, StopBits.One)
        End Sub

        Private Sub AC_OnRead(ByVal Port As String, ByVal Buffer() As Byte, ByVal CommTimer As Double) Handles AC.OnRead
            Replies.Enqueue(Buffer)
        End Sub
        Private Sub AC_OnException(ByVal Port As String, ByVal Ex As Exception) Handles AC.OnException
            Errors.Enqueue(Ex.Message)
        End Sub
        Private Sub AC_OnTimeout(ByVal Port As String) Handles AC.OnTimeout
            Timeouts += 1
        End Sub
        Private Sub AC_OnIdle(ByVal Port As String) Handles AC.OnIdle
            Idle.Set()
        End Sub

        ''' <summary>Waits for the queue to empty and returns the replies in order.</summary>
        Public Function Run(ByVal Requests As Action) As List(Of Byte())
            Requests()
            ' Replies are only read once the link reports idle, so a batch's replies are all
            ' queued by then, in the order they arrived.
            Assert.True(Idle.WaitOne(10000), "the link never went idle")
            Dim Out As New List(Of Byte())
            Dim Reply() As Byte = Nothing
            While Replies.TryDequeue(Reply)
                Out.Add(Reply)
            End While
            Return Out
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            AC.Close()
        End Sub
    End Class

    <Theory>
    <InlineData("native", cssAC.eProtocol.NATIVE)>
    <InlineData("modbus", cssAC.eProtocol.MODBUS)>
    Public Sub ReadsAndWritesEveryPanelSetting(ByVal StandIn As String, ByVal Protocol As cssAC.eProtocol)
        Using Panel As New PanelStandIn(StandIn), L As New Link(Panel, Protocol)
            Panel.Send("raise 1 10")
            ' Masks: LED 10 on and blinking fast, output on, polarity and existence all set.
            Dim Masks = L.Run(Sub()
                                  ' Five reads give five replies. The asserts below count each
                                  ' reply's data from index 3.
                                  L.AC.CMD_00(1) : L.AC.CMD_01(1) : L.AC.CMD_03(1) : L.AC.CMD_05(1) : L.AC.CMD_06(1)
                              End Sub)
            Assert.Equal(5, Masks.Count)
            Assert.Equal(CByte(2), Masks(0)(4))
            Assert.Equal(CByte(&HFD), Masks(1)(4))
            Assert.Equal(CByte(2), Masks(2)(4))
            Assert.Equal(CByte(&HFF), Masks(3)(3 + 11))
            Assert.Equal(CByte(&HFF), Masks(4)(3))

            ' Writes, then the reads that show them back.
            Dim Clock As New DateTime(2030, 6, 7, 8, 9, 10)
            ' These replies are dropped. The reads below check that the writes took effect.
            L.Run(Sub()
                      L.AC.CMD_14(1, 3, &H5A) : L.AC.CMD_15(1, 4, &HF0) : L.AC.CMD_16(1, 2, 5, cssAC.eSequence.M5)
                      L.AC.CMD_17(1, Clock) : L.AC.CMD_12(1, 21) : L.AC.CMD_11(1, cssAC.eOscillator.Disabled)
                  End Sub)
            ' The event is logged once it is finished: acknowledged, normalised and rearmed.
            Panel.Send("clear 1 10")
            L.Run(Sub()
                      L.AC.CMD_0D(1) : L.AC.CMD_0E(1)
                  End Sub)
            Dim Back = L.Run(Sub()
                                 L.AC.CMD_05(1) : L.AC.CMD_06(1) : L.AC.CMD_07(1, 2) : L.AC.CMD_09(1) : L.AC.CMD_13(1, 0)
                             End Sub)
            ' Each written value comes back at the offset of the board or position it was written
            ' to. For example, CMD_14's position 3 is read at 3 + 3.
            Assert.Equal(CByte(&H5A), Back(0)(3 + 3))
            Assert.Equal(CByte(&HF0), Back(1)(3 + 4))
            Assert.Equal(CByte(cssAC.eSequence.M5), Back(2)(3 + 5))
            Assert.Equal(New Byte() {&H30, &H6, &H7}, Back(3).Skip(3).Take(3).ToArray())
            ' Only the high bit of that byte is compared, so its other bits do not affect the
            ' test.
            Assert.Equal(CByte(&H80), CByte(Back(3)(3 + 6) And &H80))
            Assert.Equal(CByte(21), Back(3)(3 + 7))
            ' Event 0: alarm index 9, raised today.
            Assert.Equal(CByte(9), Back(4)(3))
            ' Month and day are checked as one decimal digit per nibble. For a value of 12, the
            ' byte is 1 * 16 + 2 = 18, which is &H12.
            Assert.Equal(New Byte() {CByte((Today.Month \ 10) * 16 + Today.Month Mod 10), CByte((Today.Day \ 10) * 16 + Today.Day Mod 10)}, Back(4).Skip(4).Take(2).ToArray())
            ' No request of the whole sequence may have timed out.
            Assert.Equal(0, L.Timeouts)
        End Using
    End Sub

    <Theory>
    <InlineData("native", cssAC.eProtocol.NATIVE)>
    <InlineData("modbus", cssAC.eProtocol.MODBUS)>
    Public Sub ASpoiledReplyIsAskedForOnceMore(ByVal StandIn As String, ByVal Protocol As cssAC.eProtocol)
        Using Panel As New PanelStandIn(StandIn), L As New Link(Panel, Protocol)
            Panel.Send("noise 1")
            L.Run(Sub() L.AC.CMD_05(1))
            ' The wait lets a duplicate resend or a timeout show up before the counts are checked.
            Threading.Thread.Sleep(500)
            ' Reported once and asked for again once: no second send racing the retry.
            Assert.Equal(1, L.Errors.Count)
            Assert.Contains("Invalid checksum", L.Errors.First())
            Assert.Equal(0, L.Timeouts)
        End Using
    End Sub

    <Fact>
    Public Sub QueuedStepsRunOneWriteAtATimeOnTheirOwnCopy()
        Using Panel As New PanelStandIn("native")
            Dim CI As New cssCI
            Dim Sent As New ConcurrentQueue(Of Double), Failures As New ConcurrentQueue(Of String)
            ' Only the time argument of each write is kept, to measure the gap between writes.
            AddHandler CI.OnWrite, Sub(Port, Buffer, Time) Sent.Enqueue(Time)
            AddHandler CI.OnException, Sub(Port, Ex) Failures.Enqueue(Ex.Message)
            CI.Open(Panel.PortName, 9600, 8, Parity.None, StopBits.One)
            ' A second Write waits for the first run's delay.
            CI.FunctionAdd(ifcCI.eFunction.WRITE, ifcCI.ePin.NONE, ifcCI.eState.NONE, 100)
            CI.FunctionAdd(ifcCI.eFunction.DELAY, ifcCI.ePin.NONE, ifcCI.eState.NONE, 300)
            CI.Write({1}, 1)
            CI.Write({2}, 1)
            Assert.True(WaitUntil(Function() Sent.Count = 2, 5))
            ' The 0.29 threshold leaves 10 ms of slack on the 300 delay, since the time argument
            ' is compared here in seconds.
            Assert.True(Sent.ToArray()(1) - Sent.ToArray()(0) >= 0.29, String.Join(" ", Sent))
            ' A clear during a run's delay leaves that run whole.
            Threading.Thread.Sleep(400)
            CI.FunctionClear()
            CI.FunctionAdd(ifcCI.eFunction.DELAY, ifcCI.ePin.NONE, ifcCI.eState.NONE, 300)
            CI.FunctionAdd(ifcCI.eFunction.WRITE, ifcCI.ePin.NONE, ifcCI.eState.NONE, 100)
            CI.Write({3}, 1)
            ' The 100 ms wait puts the clear inside the 300 delay that comes before the write.
            Threading.Thread.Sleep(100)
            CI.FunctionClear()
            ' The third write still arrives, which shows that the run kept the steps it started
            ' with.
            Assert.True(WaitUntil(Function() Sent.Count = 3, 5), String.Join("|", Failures))
            ' Disposed during a run: the run ends without taking the process down.
            CI.FunctionAdd(ifcCI.eFunction.DELAY, ifcCI.ePin.NONE, ifcCI.eState.NONE, 300)
            CI.FunctionAdd(ifcCI.eFunction.WRITE, ifcCI.ePin.NONE, ifcCI.eState.NONE, 100)
            CI.Write({4}, 1)
            CI.Dispose()
            ' The wait outlasts the delay, so any exception the run raises after Dispose would
            ' have been reported by now.
            Threading.Thread.Sleep(600)
            Assert.Empty(Failures)
        End Using
    End Sub

    <Fact>
    Public Sub AWrongAddressEndsInTheTimeoutPath()
        Using Panel As New PanelStandIn("native"), L As New Link(Panel, cssAC.eProtocol.NATIVE)
            Dim Replies = L.Run(Sub() L.AC.CMD_05(9))
            Assert.Equal(1, L.Timeouts)
        End Using
    End Sub

    <Theory>
    <InlineData(cssAC.eProtocol.NATIVE)>
    <InlineData(cssAC.eProtocol.MODBUS)>
    Public Sub AddressesAndBoardsOutsideTheirRangeAreRefused(ByVal Protocol As cssAC.eProtocol)
        Dim AC As New cssAC(250, 2, 10, Protocol)
        ' The link was never opened, so these refusals come from the argument checks, before any
        ' port is used.
        Assert.Contains("Invalid address", Assert.ThrowsAny(Of Exception)(Sub() AC.CMD_05(0)).Message)
        Assert.Contains("Invalid address", Assert.ThrowsAny(Of Exception)(Sub() AC.CMD_05(33)).Message)
        Assert.Contains("Invalid board", Assert.ThrowsAny(Of Exception)(Sub() AC.CMD_07(1, 12)).Message)
    End Sub

    ''' <summary>cssACM polling: online, alarm events, commands and offline.</summary>
    Private Class Monitor
        Public WithEvents ACM As cssACM
        Public ReadOnly Log As New ConcurrentQueue(Of String)

        Private Sub ACM_OnAnnouncerOnline(ByVal Announcer As Byte) Handles ACM.OnAnnouncerOnline
            Log.Enqueue("online " & Announcer)
        End Sub
        Private Sub ACM_OnAnnouncerOffline(ByVal Announcer As Byte) Handles ACM.OnAnnouncerOffline
            Log.Enqueue("offline " & Announcer)
        End Sub
        Private Sub ACM_OnAlarmPolarityChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Polarity As cssACM.ePolarity) Handles ACM.OnAlarmPolarityChange
            ' Polarity and existence are logged for alarm 1 only, which keeps the log to the lines
            ' the test looks for.
            If Alarm = 1 Then Log.Enqueue("polarity " & Announcer & " " & Polarity.ToString())
        End Sub
        Private Sub ACM_OnAlarmExistenceChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal Existence As Boolean) Handles ACM.OnAlarmExistenceChange
            If Alarm = 1 Then Log.Enqueue("existence " & Announcer & " " & Existence.ToString())
        End Sub
        Private Sub ACM_OnAlarmLogicalStateChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal LogicalState As Byte) Handles ACM.OnAlarmLogicalStateChange
            Log.Enqueue("logical " & Announcer & " " & Alarm & " " & LogicalState)
        End Sub
        Private Sub ACM_OnAlarmEventChange(ByVal Announcer As Byte, ByVal Alarm As Byte, ByVal AlarmDate As DateTime, ByVal NormalizationDate As DateTime, ByVal AcknowledgmentDate As DateTime, ByVal RearmDate As DateTime, ByVal Sequence As Byte, ByRef PreviousEventFound As Boolean) Handles ACM.OnAlarmEventChange
            Log.Enqueue("event " & Announcer & " " & Alarm & " " & AlarmDate.ToString("MMdd"))
        End Sub
        Private Sub ACM_OnAnnouncerBuzzerOff(ByVal Announcer As Byte) Handles ACM.OnAnnouncerBuzzerOff
            Log.Enqueue("buzzer off " & Announcer)
        End Sub

        ''' <summary>
        ''' Contains runs over a snapshot of the queue, so it can be called while the event threads
        ''' keep adding lines.
        ''' </summary>
        Public Function Saw(ByVal Line As String) As Boolean
            Return Log.Contains(Line)
        End Function
    End Class

    <Theory>
    <InlineData("native", cssAC.eProtocol.NATIVE)>
    <InlineData("modbus", cssAC.eProtocol.MODBUS)>
    Public Sub PollsPanelsAndReportsTheirAlarms(ByVal StandIn As String, ByVal Protocol As cssAC.eProtocol)
        Dim M As New Monitor
        Using Panel As New PanelStandIn(StandIn, "1")
            M.ACM = New cssACM(Panel.PortName, 9600, 8, Parity.None, StopBits.One)
            M.ACM.AddAnnouncer(1)
            M.ACM.StartCommunication(250, 2, 10, 1000, Protocol)
            Try
                Assert.True(WaitUntil(Function() M.Saw("online 1")), String.Join(";", M.Log))
                ' Both lines come from the first poll, which is already in the log once panel 1 is
                ' online.
                Assert.True(M.Saw("polarity 1 NO") And M.Saw("existence 1 True"))

                Panel.Send("raise 1 12")
                Assert.True(WaitUntil(Function() M.Saw("logical 1 12 1"), 20), String.Join(";", M.Log))

                ' A panel that was never added is refused, and the others' commands still go.
                Assert.Contains("Invalid address", Assert.ThrowsAny(Of Exception)(Sub() M.ACM.SendCommand(9, cssACM.eCommand.AcknowledgeAlarm)).Message)
                M.ACM.SendCommand(1, cssACM.eCommand.AcknowledgeAlarm)
                Assert.True(WaitUntil(Function() Panel.State(1).Contains("""acknowledged"": [12]")))
                Panel.Send("clear 1 12")
                M.ACM.SendCommand(1, cssACM.eCommand.RearmAlarm)
                ' Once cleared and rearmed, the event is reported with the alarm's date, which is
                ' today.
                Assert.True(WaitUntil(Function() M.Saw("event 1 12 " & DateTime.Now.ToString("MMdd")), 20), String.Join(";", M.Log))

                Panel.Send("off 1")
                Assert.True(WaitUntil(Function() M.Saw("offline 1")))
            Finally
                M.ACM.StopCommunication()
            End Try
        End Using
    End Sub

End Class
