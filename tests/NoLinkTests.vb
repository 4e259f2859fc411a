''' <summary>A session with no link (type 4): New, Save, Open, Reset and Write's input checks.</summary>
Public Class NoLinkTests
    ''' <summary>
    ''' The settings line for the boxes of Fill: Write sends it after PRG, and Save writes it as the
    ''' file's first line. The Tel numbers lose their leading 0, empty boxes give an empty TLn=, and
    ''' each pair ends in a comma.
    ''' </summary>
    Public Const Line As String = "APN=web,PT=6000,BR=9600,CF=1,CP=3,ID=777,TL0=,TL1=,TL2=,TL3=,TL4=,TL5=555555555,TL6=666666666,TL7=,TL8=,TL9=999999999,"

    ''' <summary>Fills every box as a user would: rate 9600, format 8N2, parity Space, three numbers.</summary>
    Shared Sub Fill(ByVal f As Form2)
        ' Invoke sets the boxes on the UI thread and returns only once they are all set.
        f.Invoke(Sub()
                     Session.Find(Of ComboBox)(f, "BRBox").SelectedIndex = 3
                     Session.Find(Of ComboBox)(f, "CFBox").SelectedIndex = 0
                     Session.Find(Of ComboBox)(f, "CPBox").SelectedIndex = 2
                     Session.Find(Of TextBox)(f, "APNBox").Text = "web"
                     Session.Find(Of TextBox)(f, "PortBox").Text = "6000"
                     Session.Find(Of TextBox)(f, "IDBox").Text = "777"
                     Session.Find(Of TextBox)(f, "Tel5Box").Text = "0555555555"
                     Session.Find(Of TextBox)(f, "Tel6Box").Text = "0666666666"
                     Session.Find(Of TextBox)(f, "Tel9Box").Text = "0999999999"
                 End Sub)
    End Sub

    ''' <summary>
    ''' Sixteen fields are joined by |: the three combo indices, then APN, port, ID and Tel0 to
    ''' Tel9. A cleared form gives -1|-1|-1 and 13 more bars, as 16 fields need 15.
    ''' </summary>
    Public Shared Function Boxes(ByVal f As Form2) As String
        Return Session.UI(f, Function() String.Join("|", {"BRBox", "CFBox", "CPBox"}.Select(Function(n) Session.Find(Of ComboBox)(f, n).SelectedIndex.ToString()).Concat(
            {"APNBox", "PortBox", "IDBox"}.Concat(Enumerable.Range(0, 10).Select(Function(i) "Tel" & i & "Box")).Select(Function(n) Session.Find(Of TextBox)(f, n).Text))))
    End Function

    <Fact>
    Public Sub NewClearsEveryBoxAndSelection()
        Dim f As Form2 = Session.Open({})
        Fill(f)
        ' Every Tel box is filled, so New has each of the ten to clear.
        f.Invoke(Sub() Enumerable.Range(0, 10).ToList().ForEach(Sub(i) Session.Find(Of TextBox)(f, "Tel" & i & "Box").Text = "0111111111"))
        Session.Click(f, "NewToolStripButton")
        ' New raises the port box, which must be answered before the boxes are read.
        Assert.Contains("Port must be a number", Session.Box())
        Assert.Equal("-1|-1|-1" & New String("|"c, 13), Boxes(f))
    End Sub

    <Fact>
    Public Sub SaveWritesTheLineThatOpenReadsBack()
        Dim f As Form2 = Session.Open({"4"})
        ' A new GUID name keeps each run's file apart from any other.
        Dim FileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".set")
        Session.Click(f, "SaveToolStripButton")
        ' With the boxes empty, Save reports the baud rate.
        Assert.Contains("Baud rate must be chosen", Session.Box())
        Fill(f)
        Dim Filled As String = Boxes(f)
        Session.Click(f, "SaveToolStripButton")
        Session.Dialog("Save As", FileName)
        ' AndAlso keeps the file from being read before it exists.
        Session.WaitFor(Function() File.Exists(FileName) AndAlso File.ReadAllLines(FileName).FirstOrDefault() = Line)
        Session.Click(f, "NewToolStripButton")
        Session.Box()
        Session.Click(f, "OpenToolStripButton")
        Session.Dialog("Open", FileName)
        ' Open must restore every box that Fill set.
        Session.WaitFor(Function() Boxes(f) = Filled)
    End Sub

    <Fact>
    Public Sub OpenReportsAFileThatCannotBeParsed()
        Dim f As Form2 = Session.Open({"4"})
        Dim FileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".set")
        ' PT holds no number, so reading the file fails and the box quotes the error.
        File.WriteAllText(FileName, "APN=internet,PT=port,")
        Session.Click(f, "OpenToolStripButton")
        Session.Dialog("Open", FileName)
        Assert.Contains("Cannot read file from disk. Original error: ", Session.Box())
    End Sub

    ''' <summary>With no link Reset sends nothing, so no answer is awaited and the window stays open.</summary>
    <Fact>
    Public Sub ResetWithNoLinkAwaitsNoAnswer()
        Dim p As Process = Session.Child({"4"})
        ' The buttons lie right of the form's first size, so the window is widened first.
        Session.X("wmctrl", "-r Form2 -e 0,0,0,640,480")
        Session.X("xdotool", "search --onlyvisible --name ^Reset$ mousemove --window %1 10 10 click 1")
        ' Box must time out: no box may appear within 17 s of the click.
        Assert.Throws(Of TimeoutException)(Function() Session.Box(17))
        p.Kill()
    End Sub

    <Fact>
    Public Sub WriteChecksItsInputAndStaysOffWithNoLink()
        Dim f As Form2 = Session.Open({"4"})
        Dim Write As ToolStripItem = Session.Item(f, "ToolStripWriteButton")
        Fill(f)
        ' With the boxes valid but no link, Write turns red and stays disabled. An ID holding a
        ' letter turns it gray.
        Assert.Equal({"Red", "False"}, Session.UI(f, Function() {Write.BackColor.Name, Write.Enabled.ToString()}))
        f.Invoke(Sub() Session.Find(Of TextBox)(f, "IDBox").Text = "12a")
        Assert.Equal({"Gray", "False"}, Session.UI(f, Function() {Write.BackColor.Name, Write.Enabled.ToString()}))
        ' Setting these texts shows a modal box on the UI thread. Invoke would not return until
        ' that box closed, so BeginInvoke is used and Box presses its OK.
        f.BeginInvoke(Sub() Session.Find(Of TextBox)(f, "APNBox").Text = New String("a"c, 25))
        Assert.Contains("Length of APN exceeds 24 symbols", Session.Box())
        f.BeginInvoke(Sub() Session.Find(Of TextBox)(f, "PortBox").Text = "50x")
        Assert.Contains("Port must be a number", Session.Box())
    End Sub
End Class
