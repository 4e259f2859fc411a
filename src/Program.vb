''' <summary>
''' The start. No argument, or 4: Form2 with no link. "0|1|2 PORT BAUD [DIAL]": an RS232 opened on
''' PORT at BAUD; DIAL (ATD... or AT+CIPSTART=...) is sent with a CR and the modem's answer read up
''' to its CONNECT line. "3 HOST PORT": a socket connected to the unit.
''' </summary>
Module Program
    <STAThread()>
    Sub Main(ByVal args() As String)
        Dim MyForm As New Form2
        Try
            MyForm.ConnectionType = If(args.Length > 0, args(0), 4)
            Select Case MyForm.ConnectionType
                Case 0, 1, 2
                    Dim MyCom As New RS232
                    MyCom.MySerialPort.PortName = args(1)
                    MyCom.MySerialPort.BaudRate = CInt(args(2))
                    MyCom.MySerialPort.Open()
                    If args.Length > 3 Then
                        MyCom.MySerialPort.ReadTimeout = 60 * 1000
                        MyCom.SendMessage(args(3) & vbCr)
                        Do Until MyCom.MySerialPort.ReadLine().StartsWith("CONNECT")
                        Loop
                        MyCom.MySerialPort.ReadTimeout = SerialPort.InfiniteTimeout
                    End If
                    MyForm.Tag = MyCom
                Case 3
                    Dim client As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
                    client.Connect(args(1), CInt(args(2)))
                    MyForm.Tag = client
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Connection Error")
            Return
        End Try
        Application.Run(MyForm)
    End Sub
End Module
