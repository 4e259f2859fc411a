''' <summary>
''' Stand-in for the GSM dialer unit, the modem in front of it and the cable: a device that can't be
''' had here. It listens on 127.0.0.1 at the port given on the command line, and each connection is
''' the unit (socat joins a pty to it for the serial link types). Every line it receives is printed
''' to stdout. Its settings, log, signal, battery and clock start from unit.dat beside it.
''' </summary>
Module Unit
    Dim MySettings As New Dictionary(Of String, String)
    Dim MyLog As New List(Of String)
    Dim MyClock As TimeSpan
    Dim RSKeys() As String = {"APN", "ID", "IP", "PT", "BR", "CF", "CP", "TP", "TL0", "TL1", "TL2", "TL3", "TL4", "TL5", "TL6", "TL7", "TL8", "TL9"}

    Sub Main(ByVal args() As String)
        Dim MyData() As String = IO.File.ReadAllLines(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "unit.dat"))
        Store(MyData(0))
        Store(MyData(1))
        MyClock = TimeSpan.FromMinutes(CInt(MySettings("CLOCK")))
        MyLog.AddRange(MyData.Skip(2))
        Dim MyListener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        MyListener.Start()
        Do
            Dim client As Socket = MyListener.AcceptSocket()
            Dim MyThread As New Threading.Thread(Sub() Serve(client))
            MyThread.IsBackground = True
            MyThread.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Lines end with CR, LF or Ctrl+Z (the end of a GPRS payload); "+++" comes with no line end.
    ''' </summary>
    Sub Serve(ByVal client As Socket)
        Dim MyLine As String = ""
        Dim MyByte(0) As Byte
        Try
            Do While client.Receive(MyByte) > 0
                Dim c As Char = Chr(MyByte(0))
                If c = vbCr Or c = vbLf Or c = Chr(26) Then
                    If MyLine <> "" Then Answer(client, MyLine)
                    MyLine = ""
                Else
                    MyLine = MyLine & c
                    If MyLine = "+++" Then
                        Answer(client, MyLine)
                        MyLine = ""
                    End If
                End If
            Loop
        Catch ex As SocketException
        End Try
        client.Close()
    End Sub

    ''' <summary>
    ''' Answers after a short pause, as the unit and its modem take some time: Form2 arms its
    ''' watchdog only after each request is sent.
    ''' </summary>
    Sub Answer(ByVal client As Socket, ByVal MyLine As String)
        Console.WriteLine(MyLine)
        Threading.Thread.Sleep(100)
        Dim cmd As String = MyLine.Replace("<MyCommand>", "").Trim()
        Dim MyReply As String = Nothing
        SyncLock MySettings
            Dim MyNow As Date = Date.Now + MyClock
            If cmd.StartsWith("ATD") Then
                MyReply = "CONNECT 9600"
            ElseIf cmd.StartsWith("AT+CIPSTART") Then
                MyReply = "CONNECT OK"
            ElseIf cmd = "AT+CIPSEND" Then
                client.Send(Text.Encoding.ASCII.GetBytes("> "))
            ElseIf cmd = "+++" Or cmd = "ATH" Then
                MyReply = "OK"
            ElseIf cmd = "AT+CIPSHUT" Then
                MyReply = "SHUT OK"
            ElseIf cmd = "TS" Then
                MyReply = String.Format("TS{0:yy,MM,dd,HH,mm}SSR={1}U={2}", MyNow, MySettings("R"), MySettings("U"))
            ElseIf cmd.StartsWith("DT") Then
                MyClock = Date.ParseExact(cmd.Substring(2).TrimEnd(","c), "yy,MM,dd,HH,mm", Globalization.CultureInfo.InvariantCulture) - Date.Now
                MyReply = "DTOK"
            ElseIf cmd = "RS" Then
                MySettings("IP") = CType(client.LocalEndPoint, IPEndPoint).Address.ToString()
                MyReply = "RS" & MySettings("VER") & ":" & String.Concat(RSKeys.Select(Function(k) k & "=" & MySettings(k) & ","))
            ElseIf cmd.StartsWith("PRG ") Then
                Store(cmd.Substring(4))
                MyReply = Logged(MyNow, "1306", "Programmed")
            ElseIf cmd = "MS" Then
                MyReply = String.Concat(MyLog.Select(Function(e) "MS" & e & ","))
            ElseIf cmd = "RESET" Then
                MyReply = Logged(MyNow, "1305", "RESET OK")
            ElseIf cmd = "UPDATE" Then
                MyReply = Logged(MyNow, "1412", "UPDATE OK")
            End If
        End SyncLock
        If MyReply IsNot Nothing Then
            client.Send(Text.Encoding.ASCII.GetBytes(MyReply & vbCrLf))
        End If
    End Sub

    ''' <summary>Stores each key=value of a comma-separated list.</summary>
    Sub Store(ByVal MyList As String)
        For Each kv As String In MyList.Split(","c)
            If kv.Contains("=") Then
                MySettings(kv.Substring(0, kv.IndexOf("="c))) = kv.Substring(kv.IndexOf("="c) + 1)
            End If
        Next
    End Sub

    ''' <summary>Adds an entry of the unit's own to its log, and returns the reply.</summary>
    Function Logged(ByVal MyNow As Date, ByVal code As String, ByVal MyReply As String) As String
        MyLog.Add(String.Format("{0:dd/MM/yy HH:mm:ss} 0 {1} Unit", MyNow, code))
        Return MyReply
    End Function
End Module
