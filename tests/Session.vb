<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs TALRIRA from its start, in this process or as a child, against a unit on a loopback port
''' (the stand-in of stubs/, or a fake one that a test scripts), over a socat pty for the serial
''' link types, and answers its boxes and dialogs through X as a user would.
''' </summary>
Public Class Session
    Shared ReadOnly Dir As String = Path.GetDirectoryName(GetType(Session).Assembly.Location)
    Shared ReadOnly Started As New List(Of Process)
    Shared Host As Control
    Public Port As Integer
    Public Unit As Process
    Public ReadOnly Received As New List(Of String)

    Shared Sub New()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub()
                                                            Started.ForEach(Sub(p) If Not p.HasExited Then p.Kill())
                                                            ' Mono waits at exit for the UI thread, which never ends: tests/run.sh reads the results file.
                                                            HardExit(0)
                                                        End Sub
    End Sub

    <Runtime.InteropServices.DllImport("libc", EntryPoint:="_exit")>
    Shared Sub HardExit(ByVal code As Integer)
    End Sub

    ''' <summary>The unit stand-in; or a fake unit that answers each TS with the reply given, or never.</summary>
    Public Sub New(Optional ByVal Fake As Boolean = False, Optional ByVal Reply As String = Nothing)
        Dim MyListener As New TcpListener(IPAddress.Loopback, 0)
        MyListener.Start()
        Port = CType(MyListener.LocalEndpoint, IPEndPoint).Port
        If Fake Then
            Dim t As New Threading.Thread(Sub() Serve(MyListener.AcceptSocket(), Reply)) With {.IsBackground = True}
            t.Start()
        Else
            MyListener.Stop()
            Unit = Run(Path.Combine(Dir, "../../../../stubs/Unit/bin/Debug/net48/Unit.exe"), Port.ToString())
            AddHandler Unit.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then SyncLock Received : Received.Add(e.Data) : End SyncLock
            Unit.BeginOutputReadLine()
            WaitFor(Function() Connects())
        End If
    End Sub

    Private Function Connects() As Boolean
        Try
            Using c As New TcpClient("127.0.0.1", Port)
            End Using
            Return True
        Catch ex As SocketException
            Return False
        End Try
    End Function

    Private Sub Serve(ByVal client As Socket, ByVal Reply As String)
        Dim MyBuffer(1023) As Byte
        Try
            Dim n As Integer = client.Receive(MyBuffer)
            Do While n > 0
                Dim s As String = Text.Encoding.ASCII.GetString(MyBuffer, 0, n)
                SyncLock Received : Received.Add(s) : End SyncLock
                If Reply IsNot Nothing And s.Contains("TS") Then client.Send(Text.Encoding.ASCII.GetBytes(Reply & vbCrLf))
                n = client.Receive(MyBuffer)
            Loop
        Catch ex As SocketException
        End Try
    End Sub

    ''' <summary>All that the unit received: the stand-in's lines, or the fake's raw text.</summary>
    Public Function Heard() As String
        SyncLock Received
            Return String.Concat(Received)
        End SyncLock
    End Function

    ''' <summary>The start's arguments for a link of this type to the unit; 0 to 2 through a new pty.</summary>
    Public Function Link(ByVal ConType As Integer) As String()
        If ConType = 3 Then Return {"3", "127.0.0.1", Port.ToString()}
        Dim pty As String = Path.Combine(Path.GetTempPath(), "talrira-pty-" & Guid.NewGuid().ToString("N"))
        Run("socat", "pty,raw,echo=0,link=" & pty & " tcp:127.0.0.1:" & Port)
        WaitFor(Function() File.Exists(pty))
        Dim Dial As String = {"", "ATD0123456789", "AT+CIPSTART=""TCP"",""127.0.0.1"",5000"}(ConType)
        Return {ConType.ToString(), pty, "9600", Dial}.Where(Function(a) a <> "").ToArray()
    End Function

    ''' <summary>
    ''' Runs the program's Sub Main in this process and returns its form. Mono's WinForms is not safe
    ''' with forms on several threads, so every start runs on one UI thread, each in a loop of its own.
    ''' </summary>
    Public Shared Function Open(ByVal args() As String) As Form2
        Dim Known As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        Start(args)
        Dim MyForm As Form2 = Nothing
        WaitFor(Function()
                    MyForm = Application.OpenForms.OfType(Of Form2).FirstOrDefault(Function(f) Not Known.Contains(f))
                    Return MyForm IsNot Nothing AndAlso MyForm.IsHandleCreated
                End Function)
        ' Mono's ToolStripControlHost finalizer throws at exit; the form is never disposed here.
        GC.SuppressFinalize(Item(MyForm, "RSSIBar"))
        Return MyForm
    End Function

    Public Shared Sub Start(ByVal args() As String)
        If Host Is Nothing Then
            Dim t As New Threading.Thread(Sub()
                                              Dim h As New Control()
                                              h.Handle.ToString()
                                              Host = h
                                              Application.Run()
                                          End Sub) With {.IsBackground = True}
            t.SetApartmentState(Threading.ApartmentState.STA)
            t.Start()
            WaitFor(Function() Host IsNot Nothing)
        End If
        Host.BeginInvoke(Sub() GetType(Form2).Assembly.EntryPoint.Invoke(Nothing, {args}))
    End Sub

    ''' <summary>Runs the program from its start as a child process, this process's forms hidden, and waits for its window.</summary>
    Public Shared Function Child(ByVal args() As String) As Process
        Application.OpenForms.Cast(Of Form).ToList().ForEach(Sub(f) f.Invoke(Sub() f.Hide()))
        Dim p As Process = Run(Path.Combine(Dir, "TALRIRA.exe"), String.Join(" ", args.Select(Function(a) """" & a.Replace("""", "\""") & """")))
        WaitFor(Function() X("xdotool", "search --onlyvisible --name ^Form2$") <> "")
        Return p
    End Function

    Shared Function Run(ByVal Exe As String, ByVal args As String) As Process
        Dim Info As New ProcessStartInfo(If(Exe.EndsWith(".exe"), "mono", Exe), If(Exe.EndsWith(".exe"), """" & Exe & """ ", "") & args)
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Dim p As Process = Process.Start(Info)
        SyncLock Started : Started.Add(p) : End SyncLock
        Return p
    End Function

    Public Shared Function X(ByVal Exe As String, ByVal args As String) As String
        Dim p As Process = Run(Exe, args)
        Dim s As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return s.Trim()
    End Function

    Public Shared Sub WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Integer = 20)
        Dim Until As Date = Date.Now.AddSeconds(Seconds)
        Do Until Condition()
            If Date.Now > Until Then Throw New TimeoutException("Waited " & Seconds & " s in vain")
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>Copies the open message box's caption and text (Ctrl+C), presses its OK, and returns the text.</summary>
    Public Shared Function Box(Optional ByVal Seconds As Integer = 20) As String
        Dim w As String = ""
        WaitFor(Function()
                    w = X("xdotool", "search --onlyvisible --name ^OK$").Split(CChar(vbLf))(0)
                    Return w <> ""
                End Function, Seconds)
        X("xdotool", "key --window " & w & " ctrl+c")
        Threading.Thread.Sleep(300)
        Dim s As String = X("xclip", "-o -selection clipboard")
        X("xdotool", "key --window " & w & " Return")
        WaitFor(Function() Not X("xdotool", "search --onlyvisible --name ^OK$").Contains(w))
        Return s
    End Function

    ''' <summary>Types a path into the open file dialog of this title, and presses its Save or Open button.</summary>
    Public Shared Sub Dialog(ByVal Title As String, ByVal FileName As String)
        Dim w As String = ""
        WaitFor(Function()
                    w = X("xdotool", "search --name ""^" & Title & "$""").Split(CChar(vbLf))(0)
                    Return w <> ""
                End Function)
        X("xdotool", "windowactivate --sync " & w)
        Threading.Thread.Sleep(500)
        X("xdotool", "type --delay 50 --window " & w & " " & FileName)
        ' Mono names each control's window after its text.
        Dim b As String = X("xdotool", "search --name ""^(Save|Open)$""").Split(CChar(vbLf)).First(Function(s) s <> w)
        X("xdotool", "mousemove --window " & b & " 10 10 click 1")
    End Sub

    Public Shared Function Find(Of T)(ByVal f As Form, ByVal Name As String) As T
        Return CType(CObj(f.Controls.Find(Name, True)(0)), T)
    End Function

    Public Shared Function Item(ByVal f As Form, ByVal Name As String) As ToolStripItem
        Return Find(Of ToolStrip)(f, "ToolStrip1").Items(Name)
    End Function

    ''' <summary>Clicks a button or toolbar item as the user would, without waiting for what it opens.</summary>
    Public Shared Sub Click(ByVal f As Form, ByVal Name As String)
        Dim c() As Control = f.Controls.Find(Name, True)
        f.BeginInvoke(Sub() If c.Length > 0 Then CType(c(0), Button).PerformClick() Else CType(Item(f, Name), ToolStripButton).PerformClick())
    End Sub

    Public Shared Function UI(Of T)(ByVal f As Form, ByVal Fn As Func(Of T)) As T
        Return CType(f.Invoke(Fn), T)
    End Function
End Class
