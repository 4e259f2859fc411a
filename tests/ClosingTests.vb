''' <summary>
''' The ways a session ends. CloseSesion ends the whole program, so each runs the program from
''' its start as a child process and presses the box's OK.
''' </summary>
Public Class ClosingTests
    <Fact>
    Public Sub SerialLinkTriesALineFeedThenReportsNoAnswer()
        ' The fake unit gets no reply, so every TS goes unanswered. Heard joins the raw chunks it
        ' received, so the wait needs TS with its CRLF first and, somewhere in the text, an LF
        ' directly followed by a CRLF.
        Dim u As New Session(Fake:=True)
        Dim p As Process = Session.Child(u.Link(0))
        Session.WaitFor(Function() u.Heard().StartsWith("TS" & vbCrLf) And u.Heard().Contains(vbLf & vbCrLf), 25)
        Assert.Contains("No Answer", Session.Box(30))
        Assert.True(p.WaitForExit(10000))
    End Sub

    ''' <summary>The unit takes the first request, then resets the connection as a dropped link does.</summary>
    <Fact>
    Public Sub LostSocketReportsConnectionError()
        Dim MyListener As New TcpListener(IPAddress.Loopback, 0)
        MyListener.Start()
        Dim p As Process = Session.Child({"3", "127.0.0.1", CType(MyListener.LocalEndpoint, IPEndPoint).Port.ToString()})
        Dim Unit As Socket = MyListener.AcceptSocket()
        Unit.Receive(New Byte(1023) {})
        ' A zero linger time makes Close reset the connection rather than end it in order, once
        ' the first request has been read.
        Unit.LingerState = New LingerOption(True, 0)
        Unit.Close()
        Assert.Contains("Connection Error", Session.Box())
        Assert.True(p.WaitForExit(10000))
        Assert.Equal(0, p.ExitCode)
    End Sub

    <Theory, InlineData(1, "+++|ATH"), InlineData(2, "AT+CIPSHUT")>
    Public Sub ClosingHangsUpTheModem(ByVal ConType As Integer, ByVal HangUp As String)
        Dim u As New Session()
        Dim p As Process = Session.Child(u.Link(ConType))
        Session.WaitFor(Function() u.Received.Contains("<MyCommand>TS"))
        Session.X("wmctrl", "-c Form2")
        Assert.Contains("Closing", Session.Box())
        Assert.True(p.WaitForExit(10000))
        ' Lines are skipped up to the first that starts with +++ or equals AT+CIPSHUT. That drops
        ' the dial line and the requests, and nothing may follow the hang-up: type 1 must give
        ' exactly +++ then ATH.
        Assert.Equal(HangUp, String.Join("|", u.Received.SkipWhile(Function(l) Not l.StartsWith("+++") And l <> "AT+CIPSHUT")))
    End Sub

    <Fact>
    Public Sub MalformedStatusReplyShowsDataError()
        ' The fake answers any chunk holding TS with this line, whose SSR field is not a number,
        ' and the box must quote the whole reply.
        Dim u As New Session(Fake:=True, Reply:="TS26,12,15,15,20SSR=xxU=412")
        Dim p As Process = Session.Child(u.Link(0))
        Dim Text As String = Session.Box()
        p.Kill()
        Assert.Contains("Data Error!", Text)
        Assert.Contains("TS26,12,15,15,20SSR=xxU=412", Text)
    End Sub

    <Fact>
    Public Sub StartReportsALinkThatCannotBeOpened()
        ' Starting and stopping a listener on port 0 yields a port on which nothing listens. Start
        ' runs Main in this process, so its box is answered here.
        Dim Closed As New TcpListener(IPAddress.Loopback, 0)
        Closed.Start()
        Dim Port As String = CType(Closed.LocalEndpoint, IPEndPoint).Port.ToString()
        Closed.Stop()
        Session.Start({"3", "127.0.0.1", Port})
        Assert.Contains("Connection Error", Session.Box())
    End Sub
End Class
