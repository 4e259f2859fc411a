''' <summary>Tests that talk to the unit stand-in, each through the link type the start opens.</summary>
Public Class LinkTests
    ''' <summary>
    ''' The form is read through Invoke on its own UI thread. ULabel is a toolbar item, so it is
    ''' looked up in ToolStrip1 and not among the controls.
    ''' </summary>
    Shared Function Status(ByVal f As Form2) As String
        Return Session.UI(f, Function() Session.Item(f, "ULabel").Text)
    End Function

    Shared Function Reply(ByVal f As Form2) As String
        Return Session.UI(f, Function() Session.Find(Of TextBox)(f, "MsgBox").Text)
    End Function

    <Theory, InlineData(0), InlineData(1), InlineData(2), InlineData(3)>
    Public Sub StatusShowsInTheToolbar(ByVal ConType As Integer)
        Dim u As New Session()
        Dim f As Form2 = Session.Open(u.Link(ConType))
        ' Like treats each # as one digit: the label must hold 20 and five two-digit fields of the
        ' unit's clock from its TS reply, then the voltage and GSM.
        Session.WaitFor(Function() Status(f) Like "20## ## ## ## ##| 4.12V | GSM")
        Assert.Equal(25, Session.UI(f, Function() CType(Session.Item(f, "RSSIBar"), ToolStripProgressBar).Value))
    End Sub

    <Fact>
    Public Sub ClockOffThePCsIsSetOnTheNextTick()
        Dim u As New Session()
        Dim f As Form2 = Session.Open(u.Link(0))
        ' The program sends DT with the PC's time as yy,MM,dd,HH,mm and a trailing comma. The unit
        ' then resets its clock offset, so a later status shows today's date.
        Session.WaitFor(Function() u.Received.Any(Function(l) l Like "DT##,##,##,##,##,"), 30)
        Session.WaitFor(Function() Status(f) Like String.Format("{0:yyyy MM dd} ##:##| 4.12V | GSM", Date.Now), 30)
    End Sub

    <Fact>
    Public Sub WriteSendsThePaddedLineAndWaitsForProgrammed()
        Dim u As New Session()
        Dim f As Form2 = Session.Open(u.Link(0))
        Dim Write As ToolStripItem = Session.Item(f, "ToolStripWriteButton")
        NoLinkTests.Fill(f)
        Session.Click(f, "ToolStripWriteButton")
        Session.WaitFor(Function() Reply(f) = "Programmed" And Session.UI(f, Function() Write.Enabled))
        Session.WaitFor(Function() u.Received.Any(Function(l) l.StartsWith("PRG ")))
        Dim Sent As String = u.Received.First(Function(l) l.StartsWith("PRG "))
        Assert.Equal("PRG " & NoLinkTests.Line, Sent.TrimEnd())
        ' With two more characters, the line's length must be a multiple of four. Unpadded, PRG
        ' and Line make 122 characters, and 122 + 2 = 124.
        Assert.Equal(0, (Sent.Length + 2) Mod 4)
    End Sub

    <Fact>
    Public Sub ReadFillsEveryBoxFromTheUnit()
        Dim u As New Session()
        Dim f As Form2 = Session.Open(u.Link(3))
        Session.Click(f, "ToolStripReadButton")
        Session.WaitFor(Function() Session.UI(f, Function() f.Text) = "ID№:12345 Version: 2.14")
        ' On RS the unit sets IP from the address of its own end of the connection, not from
        ' unit.dat.
        Assert.Equal("My IP: 127.0.0.1", Session.UI(f, Function() Session.Find(Of Label)(f, "MyIPLabel").Text))
        ' The order is the BR, CF and CP indices, then APN, port, ID and Tel0 to Tel9.
        Assert.Equal("3|2|1|internet|5000|12345|0123456789|0234567890||||||||0345678901", NoLinkTests.Boxes(f))
    End Sub

    <Fact>
    Public Sub ReadShowsWhatWriteStored()
        Dim u As New Session()
        Dim f As Form2 = Session.Open(u.Link(3))
        NoLinkTests.Fill(f)
        Dim Filled As String = NoLinkTests.Boxes(f)
        Session.Click(f, "ToolStripWriteButton")
        Session.WaitFor(Function() Reply(f) = "Programmed")
        Session.Click(f, "NewToolStripButton")
        Session.Box()
        Session.Click(f, "ToolStripReadButton")
        ' The unit keeps each key of the PRG line and returns it in its RS reply, so Read must
        ' give back what Fill set. The box that New raised was answered above.
        Session.WaitFor(Function() NoLinkTests.Boxes(f) = Filled)
    End Sub

    <Fact>
    Public Sub ReadLogListsTheEventsByName()
        Dim u As New Session()
        Dim f As Form2 = Session.Open(u.Link(3))
        Session.Click(f, "ReadLogButton")
        Dim List As ListBox = Session.Find(Of ListBox)(f, "MSListBox")
        ' The unit sends its whole log as MS entries, and only the first three are compared.
        Session.WaitFor(Function() Session.UI(f, Function() List.Items.Count) >= 3)
        Assert.Equal({"01/12/26 10:15:00 1 Alarm Zone 1", "01/12/26 10:20:00 1 Restore Alarm Zone 1", "01/12/26 11:00:00 2 Error Zone 2"},
                     Session.UI(f, Function() List.Items.Cast(Of String).Take(3).ToArray()))
    End Sub

    <Theory, InlineData("ResetButton", "RESET"), InlineData("UpdateButton", "UPDATE")>
    Public Sub ResetAndUpgradeShowTheUnitsReply(ByVal Button As String, ByVal Command As String)
        Dim u As New Session()
        Dim f As Form2 = Session.Open(u.Link(3))
        Session.Click(f, Button)
        ' The program puts <MyCommand> before these commands. The unit strips it before matching,
        ' logs the event and replies with the command and OK.
        Session.WaitFor(Function() Reply(f) = Command & " OK" And u.Received.Contains("<MyCommand>" & Command))
    End Sub
End Class
