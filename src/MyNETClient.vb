''' <summary>
''' The socket link of ConType 3. The first SendReceive after Direction is set starts one receive
''' loop on the socket, which raises NewDataReceived2 with 10 and each reply line, or with 0 when
''' the unit closes the connection or the socket fails.
''' </summary>
Public Class MyNETClient
    Public Direction As Boolean = False
    Public Event NewDataReceived2(ByVal value As Short, ByVal Msg As String)
    Dim MySocket As Socket
    Dim MyClosing As Boolean = False
    Dim MyReader As Threading.Thread

    Public Sub SendReceive(ByVal client As Socket, ByVal msg As String)
        MySocket = client
        client.Send(Text.Encoding.ASCII.GetBytes(msg))
        If Direction And MyReader Is Nothing Then
            MyReader = New Threading.Thread(AddressOf ReceiveLoop)
            MyReader.IsBackground = True
            MyReader.Start()
        End If
    End Sub
    Public Sub NetClose()
        MyClosing = True
        If MySocket IsNot Nothing Then
            MySocket.Close()
        End If
    End Sub
    Private Sub ReceiveLoop()
        Try
            Dim MyRead As New IO.StreamReader(New NetworkStream(MySocket), Text.Encoding.ASCII)
            Dim s As String = MyRead.ReadLine()
            Do While s IsNot Nothing
                RaiseEvent NewDataReceived2(10, s)
                s = MyRead.ReadLine()
            Loop
        Catch ex As Exception
        End Try
        If MyClosing = False Then
            RaiseEvent NewDataReceived2(0, "")
        End If
    End Sub
End Class
