''' <summary>
''' The serial link of ConType 0 to 2: a cable to the unit, or a modem in front of it. The port
''' belongs to whoever opened it until Direction is set; from then on a thread of its own reads it
''' and raises NewDataReceived2: 10 with each reply line, 2 with the GPRS modem's "&gt;" prompt and
''' 0 when reading fails.
''' </summary>
Public Class RS232
    Public MySerialPort As New SerialPort
    Public TCPFlag As Boolean = False
    Public Event NewDataReceived2(ByVal value As Short, ByVal Msg As String)
    Dim MyClosing As Boolean = False
    Dim MyReader As Threading.Thread

    Public Property Direction() As Boolean
        Get
            Return MyReader IsNot Nothing
        End Get
        Set(value As Boolean)
            If value And MyReader Is Nothing Then
                MyReader = New Threading.Thread(AddressOf ReadPort)
                MyReader.IsBackground = True
                MyReader.Start()
            End If
        End Set
    End Property
    Public Sub SendMessage(ByVal Msg As String)
        MySerialPort.Write(Msg)
    End Sub
    Public Sub PortClose()
        MyClosing = True
        MySerialPort.Close()
    End Sub
    ''' <summary>
    ''' Mono never raises DataReceived, so the port is read a byte at a time. The prompt comes with
    ''' no line end, so a "&gt;" that starts a line is raised as soon as it arrives, except while
    ''' TCPFlag is set and the payload, which holds a "&gt;" too, is being written.
    ''' </summary>
    Private Sub ReadPort()
        Dim MyLine As String = ""
        Dim b As Integer
        Try
            Do
                b = MySerialPort.ReadByte()
                If b < 0 Then
                    Exit Do
                ElseIf b = 10 Then
                    If MyLine.Trim() <> "" Then
                        RaiseEvent NewDataReceived2(10, MyLine.Trim())
                    End If
                    MyLine = ""
                ElseIf b = Asc(">") And MyLine.Trim() = "" And TCPFlag = False Then
                    MyLine = ""
                    RaiseEvent NewDataReceived2(2, ">")
                Else
                    MyLine = MyLine & Chr(b)
                End If
            Loop
        Catch ex As Exception
        End Try
        If MyClosing = False Then
            RaiseEvent NewDataReceived2(0, "")
        End If
    End Sub
End Class
