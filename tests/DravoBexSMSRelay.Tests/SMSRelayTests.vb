Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports DravoBex.SMSRelay
Imports Xunit

' The forms and the default wMain are shared state, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds a new instance for each test, so each test gets its own temporary folder with
''' Incoming_Messages and Sent_Messages inside it, made the current directory so the relative paths
''' in the settings resolve there; the shared gateway and its printed output carry over between
''' tests.
''' </summary>
Public Class SMSRelayTests
    Implements IDisposable

    ' One gateway stand-in on loopback, started with the shipped settings' credentials, serves
    ' every test; what it prints is collected here.
    Private Shared ReadOnly GatewayOutput As New StringWriter
    ''' <summary>
    ''' GatewayOutput is declared first, so it is already set when StartGateway hands it to the
    ''' serving thread.
    ''' </summary>
    Private Shared ReadOnly GatewayURL As String = StartGateway()

    ''' <summary>
    ''' Captured before the constructor changes the current directory, so Dispose can move out of
    ''' the folder before deleting it.
    ''' </summary>
    Private ReadOnly startFolder As String = Directory.GetCurrentDirectory()
    ''' <summary>
    ''' A random name under the temp path, so no two test instances share a folder.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly incoming As String = Path.Combine(folder, "Incoming_Messages")
    Private ReadOnly sent As String = Path.Combine(folder, "Sent_Messages")
    Private main As wMain

    ''' <summary>
    ''' CreateDirectory also makes the missing parent folder, so the folder exists before it becomes
    ''' the current directory.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(incoming)
        Directory.CreateDirectory(sent)
        Directory.SetCurrentDirectory(folder)
    End Sub

    ''' <summary>
    ''' The open forms are copied into a list first, because disposing a shown form removes it from
    ''' Application.OpenForms while the loop would still be walking it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
        Directory.SetCurrentDirectory(startFolder)
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' Serve never returns, so it runs on a background thread, which does not keep the test process
    ''' alive once the tests finish. The listener's prefix is the bare root, so the /xml/xml.jsp
    ''' path in the returned URL is served like any other.
    ''' </summary>
    Private Shared Function StartGateway() As String
        Dim port As Integer = FreePort()
        Dim listener As HttpListener = SMSGateway.Gateway.Start(port)
        Dim serving As New Thread(Sub() SMSGateway.Gateway.Serve(listener, "relayuser", "relaypass", GatewayOutput))
        serving.IsBackground = True
        serving.Start()
        Return "http://127.0.0.1:" & port & "/xml/xml.jsp"
    End Function

    ''' <summary>
    ''' Binding to port 0 lets the system pick an unused loopback port; stopping the probe frees it
    ''' for the caller. The relay test also uses it to get a port where nothing listens.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Return port
    End Function

    ''' <summary>
    ''' Copies the shipped settings files into the working folder, changes the named elements
    ''' ("Name=Value") and shows the default wMain, as the start does.
    ''' </summary>
    Private Sub StartMain(ByVal ParamArray changes() As String)
        ' The shipped settings files sit beside the test assembly; the screen file is copied
        ' unchanged and only the general file is edited.
        Dim shipped As String = AppDomain.CurrentDomain.BaseDirectory
        File.Copy(Path.Combine(shipped, "SMSRelayScreenSettings.XML"), "SMSRelayScreenSettings.XML", True)
        Dim general As XDocument = XDocument.Load(Path.Combine(shipped, "SMSRelayGeneralSettings.XML"))
        For Each change As String In changes
            Dim parts() As String = change.Split(New Char() {"="c}, 2)
            general.Root.Element(parts(0)).Value = parts(1)
        Next
        general.Save("SMSRelayGeneralSettings.XML")
        ' The My.Forms default instance stays the same until it is disposed and is then created
        ' anew, which is why the first test disposes main before calling StartMain again.
        main = Global.DravoBex.SMSRelay.My.MyProject.Forms.wMain
        main.Show()
    End Sub

    ''' <summary>
    ''' Every item in the log list is expected to be a string; Cast throws on any other item.
    ''' </summary>
    Private Function Lines() As String()
        Return main.lstInformation.Items.Cast(Of String)().ToArray()
    End Function

    Private Sub WriteMessage(ByVal name As String, ByVal content As String)
        File.WriteAllText(Path.Combine(incoming, name), content)
    End Sub

    <Fact>
    Public Sub Start_LoadsSettingsInNormalAndTestMode()
        StartMain("ScreenStyle=STANDARD", "TestStatus=FALSE", "Interval=60000")
        Assert.Equal({"Initialising ...", "Reading Preferences ...", "Username: relayuser", "Password: **********",
                      "Incoming Message Path: Incoming_Messages", "Sent Message Path: Sent_Messages",
                      "**** Listening for Messages ****"}, Lines())
        Assert.True(main.PollTimer.Enabled)
        Assert.Equal(60000, main.PollTimer.Interval)
        Assert.True(main.lblTrialVersion.Visible)
        Assert.False(main.btnTestA.Visible)
        Assert.False(main.btnClose.Visible)
        main.Dispose()

        ' No Interval is set here; in test mode the poll timer stays off and the two test buttons
        ' appear.
        StartMain("ScreenStyle=FUNKY", "TestStatus=TRUE")
        Assert.Contains("TEST MODE Enabled ...", Lines())
        Assert.Contains("TEST Number: 447700900123", Lines())
        Assert.False(main.PollTimer.Enabled)
        Assert.True(main.btnTestA.Visible And main.btnTestB.Visible)
        Assert.True(main.btnClose.Visible)
        Assert.Equal(Drawing.Color.SteelBlue, main.BackColor)
    End Sub

    <Fact>
    Public Sub About_ShowsTitleVersionAndTrialLicence()
        StartMain("TestStatus=TRUE")
        ' Single requires exactly one open wAbout; Dispose closes it after the test.
        main.btnAbout.PerformClick()
        Dim about As wAbout = Application.OpenForms.OfType(Of wAbout)().Single()
        Assert.Equal("SMSRelay", about.lblProduct.Text)
        Assert.Equal("Version: 2.0.0", about.lblVersion.Text)
        Assert.Equal("DravoBex", about.lblCompanyName.Text)
        Assert.Equal("Trial Version", about.lbl_L_Name.Text)
        Assert.Equal("Unlicensed Trial Version", about.lbl_L_Serial.Text)
    End Sub

    <Fact>
    Public Sub SplitString_CutsBeforeTheLastSpaceWithin160()
        Dim message As New SMSMessage
        Dim a150 As New String("a"c, 150)
        Dim b160 As New String("b"c, 160)
        ' 150 a's, a space and 49 c's make 200 characters; the last space within the first 160 is
        ' at index 150, so the cut falls there and the space starts the second part. With 160 b's
        ' the space sits just past the limit, so the first part is 160 b's; with no space at all
        ' the text is cut hard at 160; under 160 it stays whole.
        Assert.Equal({a150, " " & New String("c"c, 49)}, message.SplitString(a150 & " " & New String("c"c, 49)))
        Assert.Equal({b160, " tail"}, message.SplitString(b160 & " tail"))
        Assert.Equal({b160, "bbb"}, message.SplitString(b160 & "bbb"))
        Assert.Equal({"short text"}, message.SplitString("short text"))
    End Sub

    <Fact>
    Public Sub FormXml_EscapesCredentialsAndEachPart()
        ' The ampersand and the angle bracket in the credentials come out as entities, and parsing
        ' the result gives back each text part exactly.
        Dim xml As String = New SMSMessage().FormXml("user&co", "pa<ss", "447700900001", {"say ""hi""", "part <2>"})
        Assert.Contains("<UserID>user&amp;co</UserID><Password>pa&lt;ss</Password>", xml)
        Dim parts = XDocument.Parse(xml).Descendants("SingleMessage").Select(Function(m) m.Element("Text").Value)
        Assert.Equal({"say ""hi""", "part <2>"}, parts)
    End Sub

    <Fact>
    Public Sub Relay_SendsSignedMessagesAndMovesThemStamped()
        StartMain("TestStatus=TRUE", "PostURL=" & GatewayURL)
        WriteMessage("m1.xml", "<SMS><Number>447700900101</Number><Message>Relay one</Message><From>Office</From></SMS>")
        WriteMessage("m2.xml", "<SMS><Number>447700900102</Number><Message>Relay two</Message></SMS>")
        ' A third send in a row gets through only when each reply's connection was released.
        WriteMessage("m3.xml", "<SMS><Number>447700900103</Number><Message>Relay three</Message></SMS>")
        ' The click runs one pass over the incoming folder before returning, so the assertions
        ' below see its results. A message with no From is signed as SMSRelay, and each sent file
        ' is renamed with a suffix and a .Xml extension.
        main.btnTestB.PerformClick()

        Dim printed As String = GatewayOutput.ToString()
        Assert.Contains("SMS to 447700900101: Relay one - From: Office ** SMSRelay TRIAL_VERSION **", printed)
        Assert.Contains("SMS to 447700900102: Relay two - From: SMSRelay ** SMSRelay TRIAL_VERSION **", printed)
        Assert.Contains("SMS to 447700900103: Relay three - From: SMSRelay ** SMSRelay TRIAL_VERSION **", printed)
        Assert.Empty(Directory.GetFiles(incoming))
        ' An ordinal sort keeps the m1_, m2_ and m3_ names in their written order.
        Dim moved = Directory.GetFiles(sent).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray()
        Assert.Equal(3, moved.Length)
        Assert.Matches("^m1_\S+\.Xml$", moved(0))
        Assert.Matches("^m2_\S+\.Xml$", moved(1))
        Assert.Contains("<<< Messages Found: 3", Lines())
        Assert.Contains("Gateway: Accepted 1 message part(s) for 447700900102", Lines())
        ' The sent count is the second-to-last log line.
        Assert.Equal(">>> Messages Sent: 3", Lines()(Lines().Length - 2))
    End Sub

    <Fact>
    Public Sub TestA_SendsTheTestMessageToTheTestNumber()
        StartMain("TestStatus=TRUE", "PostURL=" & GatewayURL, "TestNumber=447700900201")
        main.btnTestA.PerformClick()
        Assert.Matches("SMS to 447700900201: SMSRelay Test Message - 2\.0\.0 - Build: \S+ - Sent: .+ - From: TestUser \*\* SMSRelay TRIAL_VERSION \*\*", GatewayOutput.ToString())
        Assert.Equal("DEBUG: Returned Zero, No Logged Errors ...", Lines().Last())
    End Sub

    <Fact>
    Public Sub SMSMessage_StoredCredentialsAndLongTextInTwoParts()
        StartMain("TestStatus=TRUE", "PostURL=" & GatewayURL)
        ' Message stores the credentials that SendMessage posts. SendMessage returns the gateway's
        ' Result text and also copies it to main.str2SMSServerMessage, so main has to be shown
        ' first.
        Dim message As New SMSMessage
        message.Message("relayuser", "relaypass")
        ' 120 x's, a space and 60 y's make 181 characters, so the text is split at index 120 into
        ' two parts sent in one request; the second part keeps the leading space, which gives two
        ' spaces after the colon.
        Dim reply As String = message.SendMessage("447700900301", New String("x"c, 120) & " " & New String("y"c, 60))
        Assert.Equal("Accepted 2 message part(s) for 447700900301", reply)
        Assert.Equal(reply, main.str2SMSServerMessage)
        Assert.Contains("SMS to 447700900301: " & New String("x"c, 120) & Environment.NewLine &
                        "SMS to 447700900301:  " & New String("y"c, 60), GatewayOutput.ToString())
    End Sub

    <Fact>
    Public Sub GatewayError_ReasonReachesTheLog()
        ' The wrong password makes the gateway answer with an Error, whose ErrorReason is logged
        ' after "Gateway: ".
        StartMain("TestStatus=TRUE", "PostURL=" & GatewayURL, "PassWord=wrongpass")
        For Each name As String In {"m1.xml", "m2.xml", "m3.xml"}
            WriteMessage(name, "<SMS><Number>447700900401</Number><Message>Refused</Message></SMS>")
        Next
        main.btnTestB.PerformClick()
        ' Each refusal is logged as a failed send, releases its connection and leaves its file.
        Assert.Equal(3, Lines().Count(Function(l) l = "Gateway: Invalid UserID or Password"))
        Assert.Equal(3, Lines().Count(Function(l) l = "!!!! Message Sending Failed !!!!"))
        Assert.DoesNotContain("Status: SENT", Lines())
        Assert.Contains(">>> Messages Sent: 0", Lines())
        Assert.Equal(3, Directory.GetFiles(incoming).Length)
        Assert.Empty(Directory.GetFiles(sent))
        Assert.DoesNotContain("447700900401", GatewayOutput.ToString())
    End Sub

    <Fact>
    Public Sub Relay_LeavesFilesItCannotSendInPlace()
        ' FreePort returns a port with no listener, so every post fails to connect.
        StartMain("TestStatus=TRUE", "PostURL=http://127.0.0.1:" & FreePort() & "/xml/xml.jsp")
        WriteMessage("broken.xml", "<SMS><Number>447700900501</Number><Message>cut off</SMS>")
        WriteMessage("blank.xml", "<SMS><Number></Number><Message>No number</Message></SMS>")
        WriteMessage("unsent.xml", "<SMS><Number>447700900502</Number><Message>No gateway</Message></SMS>")
        WriteMessage(".hidden.xml", "<SMS><Number>447700900503</Number><Message>Hidden</Message></SMS>")
        WriteMessage("note.txt", "<SMS><Number>447700900504</Number><Message>Not XML</Message></SMS>")
        ' Of the five files only the three visible .xml files are counted; all five stay in the
        ' incoming folder.
        main.btnTestB.PerformClick()

        Dim log As String() = Lines()
        Assert.Contains("<<< Messages Found: 3", log)
        Assert.Contains("ERROR: Problem Parsing the XML ...", log)
        Assert.Contains("!!!! (Mobile Number Blank)", log)
        Assert.Contains("Gateway: No Response from 2SMS Gateway ...", log)
        Assert.Contains("!!!! (Unknown Exception)", log)
        Assert.Contains(">>> Messages Sent: 0", log)
        Assert.Equal(5, Directory.GetFiles(incoming).Length)
        Assert.Empty(Directory.GetFiles(sent))

        ' Each file is read afresh, so a missing Number or Message is not taken from the file
        ' before, and the signature alone does not pass for a text.
        Dim process As New ProcessMessages
        File.WriteAllText(Path.Combine(folder, "earlier.xml"), "<SMS><Number>447700900505</Number><Message>Earlier</Message></SMS>")
        File.WriteAllText(Path.Combine(folder, "nonumber.xml"), "<SMS><Message>No number</Message></SMS>")
        File.WriteAllText(Path.Combine(folder, "notext.xml"), "<SMS><Number>447700900506</Number></SMS>")
        process.OpentheXMLMessageFile(Path.Combine(folder, "earlier.xml"))
        process.OpentheXMLMessageFile(Path.Combine(folder, "nonumber.xml"))
        Assert.Equal(1, CInt(process.SendSMS()))
        process.OpentheXMLMessageFile(Path.Combine(folder, "notext.xml"))
        Assert.Equal(2, CInt(process.SendSMS()))
    End Sub

End Class
