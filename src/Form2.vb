''' <summary>
''' Lets the user read, edit and write a device's settings over one of several links, and shows the
''' device's status. ConType picks the transport: 0 sends plain text on a serial port, 1 sends the
''' same text behind a "&lt;MyCommand&gt;" prefix, 2 sends AT+CIPSEND first and holds the real
''' message in MyTCPMsg, 3 goes through a socket via MyNet, and 4 or more means no link at all.
''' Commands come from the buttons or from the 20 s TSTimer, and every incoming message reaches
''' Display. Display sorts each message by its leading letters and passes UI work to DoUpdate, DoTS,
''' DoMS or ShowMsg through Invoke. Settings travel as one comma-separated key=value line, built by
''' CreateMsg and parsed by DeployMsg, for both the device and .set files. Any send failure, and any
''' silent 15 s watchdog, ends in CloseSesion, which hangs up and stops the application.
''' </summary>
Public Class Form2
    ''' <summary>
    ''' Serial link taken from Tag when ConType is 0, 1 or 2; its NewDataReceived2 events feed
    ''' Display. Load sets it to Nothing for every other link type.
    ''' </summary>
    Private WithEvents MyCom As New RS232
    ''' <summary>
    ''' Socket helper used only when ConType is 3; Load sets it to Nothing for serial and offline
    ''' sessions, which CloseSesion checks before calling NetClose.
    ''' </summary>
    Private WithEvents MyNet As New MyNETClient
    Dim ComN As String
    Dim InMsg As String
    Dim retValue As Short
    ''' <summary>
    ''' Transport selector read by every send path; values above 3 leave the form offline with only
    ''' file open and save usable.
    ''' </summary>
    Dim ConType As UShort
    ''' <summary>
    ''' For ConType 2 this holds the payload, ending in Chr(26) (Ctrl+Z), that waits until Display
    ''' receives event value 2 after AT+CIPSEND. The Write button also uses it as scratch space for
    ''' the "PRG " text.
    ''' </summary>
    Dim MyTCPMsg As String
    Dim MyMSMsg As String
    Dim CloseReason As String = ""
    ''' <summary>
    ''' Set after the single ConType 0 nudge in F2Timer_Tick and cleared only in the branch that
    ''' closes the session, so a serial session is nudged once at most.
    ''' </summary>
    Dim MyFlag As Boolean = False
    ''' <summary>
    ''' True from the moment a PRG write is sent until a reply containing "Programmed" arrives.
    ''' </summary>
    Dim MyPrgFlag As Boolean = False
    ''' <summary>
    ''' Socket taken from Tag for ConType 3 and passed to every MyNet.SendReceive call.
    ''' </summary>
    Dim client As System.Net.Sockets.Socket

    ''' <summary>
    ''' Device date and time cut from a TS reply in the form yy,MM,dd,HH,mm; DoTS shows it while the
    ''' clocks are not yet in step.
    ''' </summary>
    Dim MyDate As String = ""
    ''' <summary>
    ''' Scratch text: the PC minute in the device's format for the TS comparison, then the PC time
    ''' that DoTS displays.
    ''' </summary>
    Dim MyTime As String = ""
    ''' <summary>
    ''' True once the device clock matches the PC to the minute or has acknowledged a DT command
    ''' with "DTOK". After that, DoTS shows PC time and TS replies are no longer compared.
    ''' </summary>
    Dim SET_DT As Boolean = False
    ''' <summary>
    ''' Makes the next TSTimer tick send a DT clock-set command instead of a TS poll; the tick
    ''' clears it after one send.
    ''' </summary>
    Dim DO_SET_DT As Boolean = False

    Dim MyVersion As String
    Dim MyAPN As String
    Dim MyID As String
    Dim MyIP As String
    Dim MyPort As UShort
    Dim MyBR As UInteger
    Dim MyCF As UShort
    Dim MyCP As UShort
    Dim MyTP As UShort
    Dim MyTel0 As String
    Dim MyTel1 As String
    Dim MyTel2 As String
    Dim MyTel3 As String
    Dim MyTel4 As String
    Dim MyTel5 As String
    Dim MyTel6 As String
    Dim MyTel7 As String
    Dim MyTel8 As String
    Dim MyTel9 As String
    ''' <summary>
    ''' Signal value from the "R=" part of a TS reply; DoTS uses it for the bar value and its colour
    ''' bands.
    ''' </summary>
    Dim MyRSSI As UShort
    ''' <summary>
    ''' Supply voltage in hundredths of a volt from "U="; for example, 1250 is shown as 12.50V.
    ''' </summary>
    Dim MyU As UShort

    ''' <summary>
    ''' One-shot 15 s no-answer watchdog. It is started after each send and stopped by Display when
    ''' a full message arrives.
    ''' </summary>
    Private WithEvents F2Timer As New System.Timers.Timer
    ''' <summary>
    ''' Repeating 20 s timer that sends either a TS status poll or a pending DT clock set.
    ''' </summary>
    Private WithEvents TSTimer As New System.Timers.Timer
    ''' <summary>
    ''' Load branches on this value, so it takes effect only if it is set before the form loads. A
    ''' value that CUShort cannot convert throws here.
    ''' </summary>
    Public Property ConnectionType() As Object
        Get
            Return ConType
        End Get
        Set(value As Object)
            ConType = CUShort(value)
        End Set
    End Property
    ''' <summary>
    ''' Restarting both timers re-arms the 15 s no-answer watchdog and pushes the next 20 s status
    ''' poll back, so a poll does not follow straight after a command still awaiting its reply.
    ''' With no link (ConType 4 or more) nothing was sent, so both stay off.
    ''' </summary>
    Public Sub RestartTimer()
        If ConType > 3 Then
            Return
        End If
        F2Timer.Stop()
        TSTimer.Stop()
        F2Timer.Start()
        TSTimer.Start()
    End Sub
    Private Sub Form2_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Types 0 to 2 share the serial link that the caller passes in Tag. The first TS poll goes
        ' out at once, so the status bar fills without waiting 20 s.
        If ConType < 3 Then
            MyCom = Me.Tag
            MyNet = Nothing
            MyCom.Direction = True
            TSTimer.AutoReset = True
            TSTimer.Interval = 20 * 1000
            F2Timer.AutoReset = False
            F2Timer.Interval = 15 * 1000
            TSTimer.Enabled = True
            F2Timer.Enabled = True
            Threading.Thread.Sleep(20)
            Try
                Select Case ConType
                    Case 0
                        MyCom.SendMessage("TS" + (vbCrLf))
                    Case 1
                        MyCom.SendMessage("<MyCommand>" + "TS" + (vbCrLf))
                    Case 2 'tcp
                        ' For ConType 2 only the AT+CIPSEND line goes out now; the TS text in
                        ' MyTCPMsg follows when Display receives event value 2.
                        MyCom.SendMessage("AT+CIPSEND" + (vbCrLf))
                        MyTCPMsg = "<MyCommand>" + "TS" + vbCrLf + Chr(26)
                End Select
                F2Timer.Start()
            Catch ex As Exception
                CloseReason = "Com Port Error"
                Invoke(New EventHandler(AddressOf CloseSesion))
            End Try
        ElseIf ConType = 3 Then
            ' For ConType 3 Tag carries the socket, and replies come back through MyNet's event
            ' into Display.
            client = Me.Tag
            MyCom = Nothing
            MyNet.Direction = True
            TSTimer.AutoReset = True
            TSTimer.Interval = 20 * 1000
            F2Timer.AutoReset = False
            F2Timer.Interval = 15 * 1000
            TSTimer.Enabled = True
            F2Timer.Enabled = True
            Threading.Thread.Sleep(20)
            Try
                MyNet.SendReceive(client, "<MyCommand>" + ("TS" + (vbCrLf)))
                F2Timer.Start()
            Catch ex As Exception
                CloseReason = "Com Port Error"
                Invoke(New EventHandler(AddressOf CloseSesion))
            End Try
        Else
            ' With no link, the Read button is also disabled and both timers stay off, so only the
            ' file buttons and field editing are usable.
            MyCom = Nothing
            MyNet = Nothing
            TSTimer.Enabled = False
            F2Timer.Enabled = False
            Me.ToolStripReadButton.Enabled = False
            Me.ToolStripReadButton.BackColor = Color.Gray

        End If
        ' Each session starts unsynchronised, so the first TS reply decides whether a DT clock set
        ' is needed. The Write button stays grey until CheckAll finds every required field filled.
        SET_DT = False
        DO_SET_DT = False
        Me.ToolStripWriteButton.Enabled = False
        Me.ToolStripWriteButton.BackColor = Color.Gray
        MsgBox.Select()
    End Sub
    ''' <summary>
    ''' CloseSesion ends with End, so closing the window stops the whole application after the
    ''' "Closing" message and the hang-up sequence.
    ''' </summary>
    Private Sub Form2_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        F2Timer.Stop()
        TSTimer.Stop()
        CloseReason = "Closing"
        Invoke(New EventHandler(AddressOf CloseSesion))

    End Sub
    ''' <summary>
    ''' Event value 10 carries a complete message, 2 is raised after AT+CIPSEND so the held MyTCPMsg
    ''' can be sent, and 0 means the link dropped. Any value-10 message, whatever its content, stops
    ''' the watchdog.
    ''' </summary>
    Private Sub Display(ByVal value As Short, ByVal Msg As String) Handles MyNet.NewDataReceived2, MyCom.NewDataReceived2
        InMsg = Msg
        If value = 10 Then
            F2Timer.Stop()
            Dim tmp As UShort
            Dim tmp1 As UShort
            ' A message starting with "RS" is a full settings dump. For example, "RS1.2:APN=..."
            ' gives MyVersion "1.2", and DeployMsg then reads the key=value pairs from the whole
            ' message.
            tmp = InStr(1, InMsg, "RS")
            If tmp = 1 Then
                Try
                    tmp = tmp + 2
                    tmp1 = InStr(tmp, InMsg, ":")
                    MyVersion = Mid(InMsg, tmp, tmp1 - tmp)
                    DeployMsg(InMsg)
                Catch ex As Exception
                    Invoke(New EventHandler(AddressOf DataError))
                End Try
            Else
                ' "MS" anywhere in the message starts log parsing. This check does not exclude the
                ' later branches, so a log message is also shown in MsgBox.
                tmp = InStr(1, InMsg, "MS")
                If tmp > 0 Then
                    MyMSMsg = InMsg
                    Invoke(New EventHandler(AddressOf DoMS))
                End If

                ' The exact prefix "DTOK" means the device accepted the clock set, so the panel
                ' time can be taken as the PC time from now on.
                tmp = InStr(1, InMsg, "DT")
                If tmp = 1 Then
                    tmp = InStr(3, InMsg, "OK")
                    If tmp = 3 Then
                        SET_DT = True
                    End If
                End If


                ' A TS status reply has the form "TS<yy,MM,dd,HH,mm>SS...R=<rssi>U=<voltage>". The
                ' date is the text between position 3 and "SS".
                tmp = InStr(1, InMsg, "TS")
                If tmp = 1 Then
                    Try
                        tmp = 3
                        tmp1 = InStr(1, InMsg, "SS")
                        If tmp1 > 0 Then
                            MyDate = Mid(InMsg, tmp, tmp1 - tmp)
                            If SET_DT = False Then
                                ' Formats the PC minute exactly as the device sends it. A match
                                ' marks the clocks as in step; a mismatch queues a DT set for the
                                ' next poll tick.
                                MyTime = String.Format("{0:yy},{0:MM},{0:dd},{0:HH},{0:mm}", Date.Now)
                                If MyDate = MyTime Then
                                    SET_DT = True
                                Else
                                    DO_SET_DT = True
                                End If
                            End If
                        End If

                        'RSSI UPDATE
                        tmp = InStr(1, InMsg, "R=")
                        If tmp > 0 Then
                            tmp = tmp + 2
                            ' The RSSI value runs up to the first "U" after "R=", so "R=17U=1250"
                            ' gives 17. The voltage is read from "U=" to the end of the message.
                            tmp1 = InStr(tmp, InMsg, "U")
                            MyRSSI = CUShort(Mid(InMsg, tmp, tmp1 - tmp))
                        End If
                        'BETVOLTAGE UPDATE
                        tmp = InStr(1, InMsg, "U=")
                        If tmp > 0 Then
                            tmp = tmp + 2
                            MyU = CUShort(Mid(InMsg, tmp))
                        End If

                        Invoke(New EventHandler(AddressOf DoTS))

                    Catch ex As Exception
                        Invoke(New EventHandler(AddressOf DataError))
                    End Try
                Else
                    ' Any message that does not start with TS, including DTOK, MS logs and device
                    ' text, is shown in MsgBox. A "Programmed" reply re-runs CheckAll so the Write
                    ' button is enabled again after a write.
                    Invoke(New EventHandler(AddressOf ShowMsg))
                    If InStr(1, InMsg, "Programmed") > 0 Then
                        MyPrgFlag = False
                        Invoke(New EventHandler(AddressOf CheckAll))
                    End If
                End If

            End If
        ElseIf value = 2 Then
            ' The modem raised event value 2 after AT+CIPSEND, so the held payload goes out now.
            ' TCPFlag is raised only for the duration of this send.
            F2Timer.Stop()
            MyCom.TCPFlag = True
            Try
                Threading.Thread.Sleep(50)
                MyCom.SendMessage(MyTCPMsg)
                RestartTimer()
            Catch ex As Exception
                CloseReason = "Com Port Error"
                Invoke(New EventHandler(AddressOf CloseSesion))

            End Try
            MyCom.TCPFlag = False
        ElseIf value = 0 Then
            ' Event value 0 from either link ends the session with "Connection Error".
            CloseReason = "Connection Error"
            Invoke(New EventHandler(AddressOf CloseSesion))
        End If

    End Sub
    Private Sub BRBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles BRBox.SelectedIndexChanged
        CheckAll()
    End Sub
    Private Sub CFBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CFBox.SelectedIndexChanged
        CheckAll()
    End Sub
    Private Sub CPBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CPBox.SelectedIndexChanged
        CheckAll()
    End Sub
    Private Sub Tel0Box_TextChanged(sender As System.Object, e As System.EventArgs) Handles Tel0Box.TextChanged
        CheckAll()
    End Sub
    Private Sub IDBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles IDBox.TextChanged
        CheckAll()
    End Sub
    Private Sub APNBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles APNBox.TextChanged
        ' An APN over 24 characters only shows a warning and skips CheckAll, so the Write button
        ' keeps its previous state.
        If Len(APNBox.Text) > 24 Then
            If MessageBox.Show("Length of APN exceeds 24 symbols") = DialogResult.OK Then
                APNBox.Focus()
            End If

        Else
            CheckAll()
        End If
    End Sub
    Private Sub PortBox_TextChanged(sender As System.Object, e As System.EventArgs) Handles PortBox.TextChanged
        ' Empty text counts as non-numeric, so clearing the box, as the New button does, also
        ' shows this message.
        If IsNumeric(PortBox.Text) = False Then
            If MessageBox.Show("Port must be a number") = DialogResult.OK Then
                PortBox.Focus()
            End If

        Else
            CheckAll()
        End If
    End Sub
    ''' <summary>
    ''' Write needs a baud rate, CF and CP selection, a numeric ID, an APN and a port. Offline the
    ''' button still turns red to show a complete form but stays disabled.
    ''' </summary>
    Private Sub CheckAll()
        If (BRBox.SelectedIndex >= 0 And CFBox.SelectedIndex >= 0 And CPBox.SelectedIndex >= 0 And IDBox.Text.Length > 0 And _
            IsNumeric(IDBox.Text) = True And APNBox.Text.Length > 0 And PortBox.Text.Length > 0) Then
            If ConType < 4 Then
                ToolStripWriteButton.Enabled = True
            End If
            ToolStripWriteButton.BackColor = Color.Red
        Else
            ToolStripWriteButton.Enabled = False
            ToolStripWriteButton.BackColor = Color.Gray
        End If
    End Sub
    ''' <summary>
    ''' Sends the RS read command. The reply comes back through Display, then DeployMsg, then
    ''' DoUpdate, which refills the fields. The log list is cleared as well.
    ''' </summary>
    Private Sub ToolStripReadButton_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripReadButton.Click
        MsgBox.Text = ""
        Try
            Select Case ConType
                Case 0
                    MyCom.SendMessage("RS" + (vbCrLf))
                Case 1
                    MyCom.SendMessage("<MyCommand>" + "RS" + (vbCrLf))
                Case 2 'tcp
                    MyCom.SendMessage("AT+CIPSEND" + (vbCrLf))
                    MyTCPMsg = "<MyCommand>" + "RS" + vbCrLf + Chr(26)
                Case 3 'tcp
                    MyNet.SendReceive(client, "<MyCommand>" + ("RS" + (vbCrLf)))

            End Select
            MSListBox.Items.Clear()
            RestartTimer()
        Catch ex As Exception
            CloseReason = "Com Port Error"
            Invoke(New EventHandler(AddressOf CloseSesion))
        End Try
    End Sub
    ''' <summary>
    ''' Builds "PRG " followed by the settings line. The Write button is disabled until a
    ''' "Programmed" reply arrives and Display calls CheckAll.
    ''' </summary>
    Private Sub ToolStripWriteButton_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripWriteButton.Click
        MsgBox.Text = ""
        MyTCPMsg = "PRG " + CreateMsg()
        Try
            Select Case ConType
                Case 0
                    ' For plain serial the text is padded so its length is 2 mod 4; the CRLF then
                    ' makes the total a multiple of 4. For example, length 101 gets one space,
                    ' making 102, and with CRLF 104.
                    Select Case (Len(MyTCPMsg) Mod 4)
                        Case 0
                            MyTCPMsg = MyTCPMsg + "  "
                        Case 1
                            MyTCPMsg = MyTCPMsg + " "
                        Case 3
                            MyTCPMsg = MyTCPMsg + "   "
                    End Select
                    MyCom.SendMessage(MyTCPMsg + (vbCrLf))
                Case 1
                    MyCom.SendMessage("<MyCommand>" + MyTCPMsg + (vbCrLf))
                Case 2 'tcp
                    MyCom.SendMessage("AT+CIPSEND" + (vbCrLf))
                    MyTCPMsg = "<MyCommand>" + MyTCPMsg + vbCrLf + Chr(26)
                Case 3
                    MyNet.SendReceive(client, "<MyCommand>" + (MyTCPMsg + (vbCrLf)))

            End Select
            ToolStripWriteButton.Enabled = False
            MyPrgFlag = True
            RestartTimer()
        Catch ex As Exception
            CloseReason = "Com Port Error"
            Invoke(New EventHandler(AddressOf CloseSesion))
        End Try
    End Sub
    Private Sub OpenToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles OpenToolStripButton.Click
        Dim fileStream As System.IO.Stream = Nothing

        OpenFileDialog1.Filter = "Set files (*.set)|*.set|Text files (*.txt)|*.txt|All files|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                fileStream = OpenFileDialog1.OpenFile()
                If (fileStream IsNot Nothing) Then
                    Using MyRead As System.IO.StreamReader = New System.IO.StreamReader(fileStream)

                        ' Only the first line is read, because SaveToolStripButton writes the
                        ' whole settings set as a single CreateMsg line. DeployMsg errors land in
                        ' the Catch below.
                        Dim s As String = MyRead.ReadLine()
                        DeployMsg(s)
                    End Using
                End If
            Catch Ex As Exception
                MessageBox.Show("Cannot read file from disk. Original error: " & Ex.Message)
            Finally
                ' Check this again, since we need to make sure we didn't throw an exception on open.
                If (fileStream IsNot Nothing) Then
                    fileStream.Close()
                End If
            End Try
        End If
    End Sub
    Private Sub SaveToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles SaveToolStripButton.Click
        Dim MyFN As String
        Dim myStream As System.IO.Stream
        Dim saveFileDialog1 As New SaveFileDialog()
        ' The save dialog opens in the user's Documents folder.
        MyFN = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' CreateMsg needs a baud rate, so nothing is saved without one.
        If BRBox.SelectedIndex < 0 Then
            If MessageBox.Show("Baud rate must be chosen") = DialogResult.OK Then
                BRBox.Focus()
            End If
            Return
        End If

        saveFileDialog1.Filter = "Set files (*.set)|*.set|Text files (*.txt)|*.txt|All files|*.*"
        saveFileDialog1.FilterIndex = 1
        saveFileDialog1.InitialDirectory = MyFN
        saveFileDialog1.RestoreDirectory = True

        If saveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            myStream = saveFileDialog1.OpenFile()
            If (myStream IsNot Nothing) Then
                Using MyWrite As System.IO.StreamWriter = New System.IO.StreamWriter(myStream)
                    ' Writes the same comma-terminated line that Write sends after "PRG ", so a
                    ' saved file can be loaded back through DeployMsg. With no CF chosen it writes
                    ' CF=0, which DoUpdate ignores.
                    MyWrite.WriteLine(CreateMsg())
                    MyWrite.Close()
                End Using
                myStream.Close()
            End If

        End If

    End Sub
    ''' <summary>
    ''' Each cleared box and combo fires its change handler, so CheckAll grey-outs the Write button
    ''' as a side effect.
    ''' </summary>
    Private Sub NewToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles NewToolStripButton.Click
        APNBox.Text = ""
        PortBox.Text = ""
        BRBox.SelectedIndex = -1
        CFBox.SelectedIndex = -1
        CPBox.SelectedIndex = -1
        IDBox.Text = ""
        Tel1Box.Text = ""
        Tel2Box.Text = ""
        Tel3Box.Text = ""
        Tel4Box.Text = ""
        Tel5Box.Text = ""
        Tel6Box.Text = ""
        Tel7Box.Text = ""
        Tel8Box.Text = ""
        Tel9Box.Text = ""
        Tel0Box.Text = ""
        BRBox.Focus()
    End Sub
    ''' <summary>
    ''' Produces APN, PT, BR, CF, CP, ID and TL0 to TL9, in that order, each as key=value followed
    ''' by a comma. DeployMsg needs that trailing comma to find where every value ends. BRBox must
    ''' have a selection, or SelectedItem.ToString throws.
    ''' </summary>
    Private Function CreateMsg() As String
        Dim MyCreateData As String = ""
        Dim t As Short
        MyCreateData = "APN=" & APNBox.Text & ","
        MyCreateData = MyCreateData & "PT=" & PortBox.Text & ","
        MyCreateData = MyCreateData & "BR=" & BRBox.SelectedItem.ToString & ","
        ' CF is sent 1-based, so list index 0 becomes CF=1, and DoUpdate subtracts 1 again.
        MyCreateData = MyCreateData & "CF=" & (CFBox.SelectedIndex + 1).ToString & ","
        t = CPBox.SelectedIndex
        ' The third CP choice is sent as 3, not 2, matching DoUpdate, which maps CP=3 back to
        ' index 2.
        If t = 2 Then
            t = 3
        End If
        MyCreateData = MyCreateData & "CP=" & t.ToString & ","
        MyCreateData = MyCreateData & "ID=" & IDBox.Text & ","
        ' Numbers longer than 8 characters are cut to their last 9. For example, "0123456789" has
        ' t = 10, so Mid(text, 2, 9) gives "123456789". Anything 8 characters or shorter is sent
        ' as an empty value.
        t = Len(Tel0Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL0=" & Mid(Tel0Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL0=" & ","
        End If
        t = Len(Tel1Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL1=" & Mid(Tel1Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL1=" & ","
        End If
        t = Len(Tel2Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL2=" & Mid(Tel2Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL2=" & ","
        End If
        t = Len(Tel3Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL3=" & Mid(Tel3Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL3=" & ","
        End If
        t = Len(Tel4Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL4=" & Mid(Tel4Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL4=" & ","
        End If
        t = Len(Tel5Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL5=" & Mid(Tel5Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL5=" & ","
        End If
        t = Len(Tel6Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL6=" & Mid(Tel6Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL6=" & ","
        End If
        t = Len(Tel7Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL7=" & Mid(Tel7Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL7=" & ","
        End If
        t = Len(Tel8Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL8=" & Mid(Tel8Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL8=" & ","
        End If
        t = Len(Tel9Box.Text)
        If t > 8 Then
            MyCreateData = MyCreateData & "TL9=" & Mid(Tel9Box.Text, t - 8, 9) & ","
        Else
            MyCreateData = MyCreateData & "TL9=" & ","
        End If

        Return MyCreateData
    End Function
    ''' <summary>
    ''' Each key is found anywhere in the text and its value runs up to the next comma. A missing
    ''' key leaves that field's previous value in place. A value with no following comma raises an
    ''' exception, which is passed on to Display or the file loader. IP and TP are read here but
    ''' never written by CreateMsg.
    ''' </summary>
    Private Sub DeployMsg(ByVal InMsg As String)
        Dim tmp As UShort
        Dim tmp1 As UShort
        Try

            tmp = InStr(1, InMsg, "APN=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyAPN = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'ID
            tmp = InStr(1, InMsg, "ID=")
            If tmp > 0 Then
                tmp = tmp + 3
                tmp1 = InStr(tmp, InMsg, ",")
                MyID = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'IP
            tmp = InStr(1, InMsg, "IP=")
            If tmp > 0 Then
                tmp = tmp + 3
                tmp1 = InStr(tmp, InMsg, ",")
                MyIP = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'PT
            tmp = InStr(1, InMsg, "PT=")
            If tmp > 0 Then
                tmp = tmp + 3
                tmp1 = InStr(tmp, InMsg, ",")
                MyPort = CUShort(Mid(InMsg, tmp, tmp1 - tmp))
            End If
            'BR
            tmp = InStr(1, InMsg, "BR=")
            If tmp > 0 Then
                tmp = tmp + 3
                tmp1 = InStr(tmp, InMsg, ",")
                MyBR = CUInt(Mid(InMsg, tmp, tmp1 - tmp))
            End If
            'CF
            tmp = InStr(1, InMsg, "CF=")
            If tmp > 0 Then
                tmp = tmp + 3
                tmp1 = InStr(tmp, InMsg, ",")
                MyCF = CUShort(Mid(InMsg, tmp, tmp1 - tmp))
            End If
            'CP
            tmp = InStr(1, InMsg, "CP=")
            If tmp > 0 Then
                tmp = tmp + 3
                tmp1 = InStr(tmp, InMsg, ",")
                MyCP = CUShort(Mid(InMsg, tmp, tmp1 - tmp))
            End If
            'TP
            tmp = InStr(1, InMsg, "TP=")
            If tmp > 0 Then
                tmp = tmp + 3
                tmp1 = InStr(tmp, InMsg, ",")
                MyTP = CUShort(Mid(InMsg, tmp, tmp1 - tmp))
            End If
            'TL0
            tmp = InStr(1, InMsg, "TL0=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel0 = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'TL1
            tmp = InStr(1, InMsg, "TL1=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel1 = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'TL2
            tmp = InStr(1, InMsg, "TL2=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel2 = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'TL3
            tmp = InStr(1, InMsg, "TL3=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel3 = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'TL4
            tmp = InStr(1, InMsg, "TL4=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel4 = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'TL5
            tmp = InStr(1, InMsg, "TL5=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel5 = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'TL6
            tmp = InStr(1, InMsg, "TL6=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel6 = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'TL7
            tmp = InStr(1, InMsg, "TL7=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel7 = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'TL8
            tmp = InStr(1, InMsg, "TL8=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel8 = Mid(InMsg, tmp, tmp1 - tmp)
            End If
            'TL9
            tmp = InStr(1, InMsg, "TL9=")
            If tmp > 0 Then
                tmp = tmp + 4
                tmp1 = InStr(tmp, InMsg, ",")
                MyTel9 = Mid(InMsg, tmp, tmp1 - tmp)
            End If

            ' Control updates go through Invoke so they run on the form's thread even when this is
            ' called from a link event.
            Invoke(New EventHandler(AddressOf DoUpdate))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Copies the parsed fields into the controls. Each change fires the controls' change handlers,
    ''' so CheckAll re-evaluates the Write button afterwards.
    ''' </summary>
    Private Sub DoUpdate()
        ' MyVersion is set only by an RS reply, so after a file load the title keeps whatever
        ' version was last read.
        Me.Text = "ID№:" + MyID + " Version: " + MyVersion
        APNBox.Text = MyAPN
        MyIPLabel.Text = "My IP: " + MyIP
        PortBox.Text = MyPort.ToString
        IDBox.Text = MyID
        ' BR is selected by matching its text against the list items.
        BRBox.SelectedItem = MyBR.ToString
        ' CF=0 or a missing CF leaves the selection alone instead of setting index -1.
        If MyCF > 0 Then
            CFBox.SelectedIndex = MyCF - 1

        End If
        ' Reverses the CP mapping in CreateMsg: 0 and 1 map directly, 3 maps to the third item,
        ' and any other value leaves the box unchanged.
        Select Case MyCP
            Case 0
                CPBox.SelectedIndex = 0
            Case 1
                CPBox.SelectedIndex = 1
            Case 3
                CPBox.SelectedIndex = 2
        End Select

        ' Restores the leading 0 that CreateMsg cut off, so "123456789" shows as "0123456789".
        ' Stored values of 8 characters or fewer clear the box.
        If Len(MyTel0) > 8 Then
            Tel0Box.Text = "0" & MyTel0
        Else
            Tel0Box.Text = ""
        End If

        If Len(MyTel1) > 8 Then
            Tel1Box.Text = "0" & MyTel1
        Else
            Tel1Box.Text = ""
        End If

        If Len(MyTel2) > 8 Then
            Tel2Box.Text = "0" & MyTel2
        Else
            Tel2Box.Text = ""
        End If

        If Len(MyTel3) > 8 Then
            Tel3Box.Text = "0" & MyTel3
        Else
            Tel3Box.Text = ""
        End If

        If Len(MyTel4) > 8 Then
            Tel4Box.Text = "0" & MyTel4
        Else
            Tel4Box.Text = ""
        End If
        If Len(MyTel5) > 8 Then
            Tel5Box.Text = "0" & MyTel5
        Else
            Tel5Box.Text = ""
        End If
        If Len(MyTel6) > 8 Then
            Tel6Box.Text = "0" & MyTel6
        Else
            Tel6Box.Text = ""
        End If
        If Len(MyTel7) > 8 Then
            Tel7Box.Text = "0" & MyTel7
        Else
            Tel7Box.Text = ""
        End If
        If Len(MyTel8) > 8 Then
            Tel8Box.Text = "0" & MyTel8
        Else
            Tel8Box.Text = ""
        End If
        If Len(MyTel9) > 8 Then
            Tel9Box.Text = "0" & MyTel9
        Else
            Tel9Box.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Once the clocks are in step the PC time is shown, for example "yyyy MM dd HH:mm". Before
    ''' that the device's own yy,MM,dd,HH,mm text is shown with "20" prefixed and commas turned into
    ''' spaces.
    ''' </summary>
    Private Sub DoTS()
        If SET_DT = True Then
            MyTime = String.Format("{0:yyyy} {0:MM} {0:dd},{0:HH}:{0:mm}", Date.Now)
            ULabel.Text = MyTime.Replace(",", " ") & "| " & String.Format("{0:N2}V | GSM", (MyU / 100))
        Else
            ULabel.Text = "20" & MyDate.Replace(",", " ") & "| " & String.Format("{0:N2}V | GSM", (MyU / 100))
        End If
        RSSIBar.Value = MyRSSI
        ' The bar colour follows RSSI bands: below 11 red, 11 to 21 yellow, 22 and above green.
        If MyRSSI < 11 Then
            RSSIBar.ForeColor = Color.Red
        ElseIf MyRSSI < 22 Then
            RSSIBar.ForeColor = Color.Yellow
        Else
            RSSIBar.ForeColor = Color.Green

        End If
    End Sub
    ''' <summary>
    ''' Shows the raw message that could not be parsed, including for errors raised while parsing a
    ''' log.
    ''' </summary>
    Private Sub DataError()
        MessageBox.Show(InMsg, "Data Error!")
    End Sub
    Private Sub ShowMsg()
        MsgBox.Text = InMsg
    End Sub
    ''' <summary>
    ''' Each tick sends either one pending DT clock set, with the PC time in the device's comma
    ''' format, or a TS poll, and then arms the watchdog. The DTOK reply sets SET_DT in Display.
    ''' </summary>
    Private Sub TSTimer_Tick(sender As Object, e As System.EventArgs) Handles TSTimer.Elapsed
        Try
            Dim MyC As String
            If DO_SET_DT = True Then
                MyC = String.Format("{0:yy},{0:MM},{0:dd},{0:HH},{0:mm},", Date.Now())
                Select Case ConType
                    Case 0
                        MyCom.SendMessage("DT" + MyC + (vbCrLf))
                    Case 1
                        MyCom.SendMessage("<MyCommand>" + "DT" + MyC + (vbCrLf))
                    Case 2 'tcp
                        MyCom.SendMessage("AT+CIPSEND" + (vbCrLf))
                        MyTCPMsg = "<MyCommand>" + "DT" + MyC + vbCrLf + Chr(26)
                    Case 3
                        MyNet.SendReceive(client, ("<MyCommand>" + ("DT" + MyC + (vbCrLf))))
                End Select
                ' Clearing the flag here makes the clock set a one-shot. Later TS replies are no
                ' longer compared once SET_DT has become true.
                DO_SET_DT = False
            Else
                Select Case ConType
                    Case 0
                        MyCom.SendMessage("TS" + (vbCrLf))
                    Case 1
                        MyCom.SendMessage("<MyCommand>" + "TS" + (vbCrLf))
                    Case 2 'tcp
                        MyCom.SendMessage("AT+CIPSEND" + (vbCrLf))
                        MyTCPMsg = "<MyCommand>" + "TS" + vbCrLf + Chr(26)
                    Case 3
                        MyNet.SendReceive(client, "<MyCommand>" + ("TS" + (vbCrLf)))
                End Select
            End If
            F2Timer.Start()
        Catch ex As Exception
            CloseReason = "Com Port Error"
            Invoke(New EventHandler(AddressOf CloseSesion))
        End Try
    End Sub
    ''' <summary>
    ''' When 15 s pass without a full message, a plain serial link gets one extra line feed as a
    ''' nudge. Every other case, including a second timeout on serial, closes the session with "No
    ''' Answer".
    ''' </summary>
    Private Sub F2Timer_Tick(sender As Object, e As System.EventArgs) Handles F2Timer.Elapsed
        If ConType = 0 And MyFlag = False Then
            Try
                MyCom.SendMessage(vbLf & (vbCrLf))
                MyFlag = True
            Catch ex As Exception
                CloseReason = "Com Port Error"

                Invoke(New EventHandler(AddressOf CloseSesion))
            End Try
        Else
            CloseReason = "No Answer"
            MyFlag = False
            Invoke(New EventHandler(AddressOf CloseSesion))
        End If
    End Sub
    ''' <summary>
    ''' Requests the event log, which Display passes to DoMS. A send failure here shows the
    ''' exception text and closes the form, which also reaches CloseSesion through FormClosing.
    ''' </summary>
    Private Sub ReadLogButton_Click_1(sender As System.Object, e As System.EventArgs) Handles ReadLogButton.Click
        Try
            Select Case ConType
                Case 0
                    MyCom.SendMessage("MS" + (vbCrLf))
                Case 1
                    MyCom.SendMessage("<MyCommand>" + "MS" + (vbCrLf))
                Case 2 'tcp
                    MyCom.SendMessage("AT+CIPSEND" + (vbCrLf))
                    MyTCPMsg = "<MyCommand>" + "MS" + vbCrLf + Chr(26)
                Case 3 'tcp
                    MyNet.SendReceive(client, "<MyCommand>" + ("MS" + (vbCrLf)))
            End Select
            RestartTimer()
        Catch ex As Exception
            If MessageBox.Show(ex.ToString, "Com Port Error") = DialogResult.OK Then
                ' A socket link has no MyCom; closing the form closes the socket.
                If MyCom IsNot Nothing Then
                    MyCom.PortClose()
                End If
                Me.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Turns the log into list lines, one entry per comma-terminated record, removing each record
    ''' from MyMSMsg as it goes. For example, "MSA B C 1110 Z1," gives "A B C Fire Alarm Z1": the
    ''' text up to the third space, the event name for hex 1110, then the area text up to the comma.
    ''' </summary>
    Private Sub DoMS()
        Dim tmp1 As UShort
        Dim tmp2 As UShort
        Dim NS As UShort
        Dim NP As String
        Dim MCode As UShort
        Do
            NP = ""
            NS = InStr(1, MyMSMsg, "MS")
            ' Parsing continues only while an "MS" is found and enough text remains. The final
            ' pass, finding neither, still adds an empty entry before the loop ends.
            If NS > 0 And Len(MyMSMsg) + NS > 16 Then

                Try
                    NS = NS + 2
                    tmp1 = InStr(NS, MyMSMsg, " ")
                    tmp1 = InStr(tmp1 + 1, MyMSMsg, " ")
                    tmp1 = InStr(tmp1 + 1, MyMSMsg, " ")
                    'actual time
                    NP = Mid(MyMSMsg, NS, tmp1 - NS + 1)
                    'Get Code
                    MCode = CUShort(Val("&H" & Mid(MyMSMsg, tmp1 + 1, 4)))
                    'find area
                    tmp2 = tmp1 + 5
                    ' The area text starts five characters after the third space, just past the
                    ' four hex digits. It ends at the first comma after "MS", and the remaining
                    ' text after that comma becomes the next round's input.
                    tmp1 = InStr(NS, MyMSMsg, ",")
                    NP = NP & MyEvent(MCode) & Mid(MyMSMsg, tmp2, tmp1 - tmp2)
                    MyMSMsg = Mid(MyMSMsg, tmp1 + 1)
                Catch ex As Exception
                    Invoke(New EventHandler(AddressOf DataError))
                    Exit Do
                End Try
            Else
                NS = 0
            End If
            MSListBox.Items.Add(NP)
        Loop Until NS = 0
    End Sub
    ''' <summary>
    ''' Only the low 12 bits choose the event, and the full code decides between the plain and the
    ''' restore wording. For example, &amp;H1110 (4368) gives "Fire Alarm", while &amp;H3110 (12560)
    ''' gives "Restore Fire Alarm".
    ''' </summary>
    Private Function MyEvent(ByVal code As UShort) As String
        ' &HFFF in the low bits returns "False"; any low value not listed below falls through to
        ' "Error".
        Dim MyC As Integer = code And &HFFF
        If MyC = &HFFF Then
            Return "False"
        End If
        If MyC = 272 Then
            If code < 12288 Then
                Return "Fire Alarm"
            Else
                Return "Restore Fire Alarm"
            End If
        End If
        If MyC = 290 Then
            If code < 12288 Then
                Return "Silent Alarm"
            Else
                Return "Restore Silent Alarm"
            End If
        End If
        If MyC = 291 Then
            If code < 12288 Then
                Return "Panic Alarm"
            Else
                Return "Restore Panic Alarm"
            End If
        End If
        If MyC = 304 Then
            If code < 12288 Then
                Return "Alarm"
            Else
                Return "Restore Alarm"
            End If
        End If
        If MyC = 305 Then
            If code < 12288 Then
                Return "Instant Alarm"
            Else
                Return "Restore Instant Alarm"
            End If
        End If
        If MyC = 306 Then
            If code < 12288 Then
                Return "Follow Alarm"
            Else
                Return "Restore Follow Alarm"
            End If
        End If
        If MyC = 308 Then
            If code < 12288 Then
                Return "Entry Alarm"
            Else
                Return "Restore Entry Alarm"
            End If
        End If
        If MyC = 311 Then
            If code < 12288 Then
                Return "Tamper Alarm"
            Else
                Return "Restore Tamper Alarm"
            End If
        End If
        If MyC = 768 Then
            If code < 12288 Then
                Return "System Trouble"
            Else
                Return "Restore System Trouble"
            End If
        End If
        If MyC = 769 Then
            If code < 12288 Then
                Return "AC Loss"
            Else
                Return "Restore AC"
            End If
        End If
        If MyC = 770 Then
            If code < 12288 Then
                Return "Low Battery"
            Else
                Return "Restore Low Battery"
            End If
        End If
        ' These codes have a single wording, so the 12288 threshold does not apply to them.
        If MyC = 773 Then
            Return "System Reset"
        End If
        If MyC = 774 Then
            Return "Panel Programmed"
        End If
        If MyC = 848 Then
            If code < 12288 Then
                Return "GSM Trouble"
            Else
                Return "Restore GSM"
            End If
        End If
        If MyC = 849 Then
            If code < 12288 Then
                Return "CSD Miss"
            Else
                Return "CSD Restored"
            End If
        End If
        If MyC = 850 Then
            If code < 12288 Then
                Return "TCP Loss"
            Else
                Return "TCP Restored"
            End If
        End If
        If MyC = 851 Then
            If code < 12288 Then
                Return "GSM Miss"
            Else
                Return "GSM Restored"
            End If
        End If
        If MyC = 897 Then
            If code < 12288 Then
                Return "RF Loss"
            Else
                Return "RF Restored"
            End If
        End If
        If MyC = 900 Then
            If code < 12288 Then
                Return "RF Low Batt"
            Else
                Return "RF Batt OK"
            End If
        End If
        If MyC = 1025 Then
            If code < 12288 Then
                Return "Open User"
            Else
                Return "Close User"
            End If
        End If
        If MyC = 1031 Then
            If code < 12288 Then
                Return "Remote Open Us"
            Else
                Return "Remote Close U"
            End If
        End If
        If MyC = 1032 Then
            Return "Quick Arm"
        End If
        If MyC = 1042 Then
            Return "Firmware upgrade"
        End If
        If MyC = 1089 Then
            If code < 12288 Then
                Return "Disarmed"
            Else
                Return "Armed STAY"
            End If
        End If
        If MyC = 1090 Then
            Return "Quick Armed STAY"
        End If
        If MyC = 1110 Then
            If code < 12288 Then
                Return "Disarmed"
            Else
                Return "Partial Arm U"
            End If
        End If
        If MyC = 1041 Then
            Return "Base Call"
        End If
        If MyC = 1329 Then
            Return "Module Added"
        End If
        If MyC = 1330 Then
            Return "Modules Removed"
        End If
        If MyC = 1331 Then
            Return "Module Missed!"
        End If
        If MyC = 1392 Then
            Return "Bypassed"
        End If
        If MyC = 1537 Then
            Return "Manual Test"
        End If
        If MyC = 1538 Then
            Return "PeriodicTest"
        End If
        Return "Error"
    End Function


    ''' <summary>
    ''' The plain serial form is "RESET " with a trailing space. Like the other commands, it
    ''' restarts both timers after sending.
    ''' </summary>
    Private Sub ResetButton_Click_1(sender As System.Object, e As System.EventArgs) Handles ResetButton.Click
        Try
            Select Case ConType
                Case 0
                    MyCom.SendMessage("RESET " & (vbCrLf))
                Case 1
                    MyCom.SendMessage("<MyCommand>" + "RESET" + (vbCrLf))
                Case 2 'tcp
                    MyCom.SendMessage("AT+CIPSEND" + (vbCrLf))
                    MyTCPMsg = "<MyCommand>" + "RESET" + vbCrLf + Chr(26)
                Case 3
                    MyNet.SendReceive(client, "<MyCommand>" + ("RESET" + (vbCrLf)))
            End Select
            RestartTimer()

        Catch ex As Exception
            CloseReason = "Com Port Error"
            Invoke(New EventHandler(AddressOf CloseSesion))
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other commands, this one does not call RestartTimer, so the watchdog and poll
    ''' already running carry on. A send failure closes the session as "Connection Closed".
    ''' </summary>
    Private Sub UpdateButton_Click_1(sender As System.Object, e As System.EventArgs) Handles UpdateButton.Click
        Try
            Select Case ConType
                Case 0
                    MyCom.SendMessage("UPDATE" + (vbCrLf))
                Case 1
                    MyCom.SendMessage("<MyCommand>" + "UPDATE" + (vbCrLf))
                Case 2 'tcp
                    MyCom.SendMessage("AT+CIPSEND" + (vbCrLf))
                    MyTCPMsg = "<MyCommand>" + "UPDATE" + vbCrLf + Chr(26)
                Case 3
                    MyNet.SendReceive(client, "<MyCommand>" + ("UPDATE" + (vbCrLf)))
            End Select
        Catch ex As Exception
            CloseReason = "Connection Closed"
            Invoke(New EventHandler(AddressOf CloseSesion))
        End Try
    End Sub
    ''' <summary>
    ''' Shows CloseReason, then hangs up the link before closing. For a modem link
    ''' (ConType 1), "+++" is the Hayes escape, and the 1 s pause gives the modem its guard time
    ''' before ATH. ConType 2 closes the data connection with AT+CIPSHUT. End at the bottom stops
    ''' the whole application, so nothing after a call to CloseSesion runs.
    ''' </summary>
    Private Sub CloseSesion()
        F2Timer.Stop()
        TSTimer.Stop()
        If MessageBox.Show(CloseReason) = DialogResult.OK Then
            Try
                Select Case ConType
                    Case 1
                        MyCom.SendMessage("+++")
                        Threading.Thread.Sleep(1000)
                        MyCom.SendMessage("ATH" & (vbCrLf))
                    Case 2
                        MyCom.SendMessage("AT+CIPSHUT" + (vbCrLf))


                End Select
                Threading.Thread.Sleep(50)
            Catch ex As Exception
                ' If a hang-up command fails, the application stops here without closing the port
                ' or socket.
                Dispose()
                End
            End Try
        End If
        ' The serial port is closed only if it is still open. Socket sessions are closed through
        ' NetClose instead.
        If (MyCom IsNot Nothing) AndAlso (MyCom.MySerialPort.IsOpen = True) Then
            MyCom.PortClose()
        End If
        If (MyNet IsNot Nothing) Then
            MyNet.NetClose()

        End If
        Dispose()
        End

    End Sub

End Class
