''' <summary>
''' Runs the main window of the relay. On load it restores the saved window bounds from an XML file
''' and reads the general settings. It then picks a shaped or a standard look, and either starts a
''' polling timer that processes messages from disk or, in test mode, shows two test buttons
''' instead. A second timer moves a progress bar back and forth for as long as the program runs. The
''' window bounds stay bound to a DataSet for the life of the form, and CloseProgram writes them
''' back to the same file; the close button and each failed startup check call it.
''' </summary>
Public Class wMain

    Private myFormDragging As Boolean = False
    ''' <summary>
    ''' Client coordinates of the mouse press, kept so that MouseMove can keep that point under the
    ''' cursor while dragging.
    ''' </summary>
    Private myPointClicked As Point
    ''' <summary>
    ''' Holds the screen settings read from XML; its table "Settings" is bound to the form's Height,
    ''' Width, Top and Left.
    ''' </summary>
    Private dsSettings As New DataSet
    ''' <summary>
    ''' Either "Up" or "Down"; KittTimer_Tick flips it at the ends of the bar's range.
    ''' </summary>
    Private strKittDirection As String = "Up"
    Public strUserName As String = ""
    Public strPassWord As String = ""
    Public strMasterFrom As String = ""
    Public strUserFrom As String = ""
    ''' <summary>
    ''' Poll interval in milliseconds, handed to PollTimer; Timer.Interval must be greater than
    ''' zero.
    ''' </summary>
    Public intTimerInterval As Integer = 0
    Public strScreenStyle As String = ""
    Public strIncomingMessagePath As String = ""
    Public strSentMessagePath As String = ""
    Public strTestStatus As String = ""
    Public strTestNumber As String = ""
    Public strTestMessage As String = ""
    Public strPostURL As String = "https://www.2sms.com/xml/xml.jsp"
    ''' <summary>
    ''' Built from the current working directory when the form is created, so the file is looked for
    ''' wherever the process was started from.
    ''' </summary>
    Private strScreenSettingsFilename As String = System.IO.Directory.GetCurrentDirectory & "\SMSRelayScreenSettings.XML"
    Private strGeneralSettingsFilename As String = System.IO.Directory.GetCurrentDirectory & "\SMSRelayGeneralSettings.XML"
    Public str2SMSServerMessage As String = ""
    Public strLicenseName As String = ""
    Public strLicenseSerial As String = ""
    Public strVersion As String = "2.0.0"
    Public strBuild As String = "Build: 23022011_16:00"
    Public strVersionType As String = "TRIAL"

    Public Sub New()
        InitializeComponent()
        ' Only presses on the form's own surface start a drag; presses on child controls raise the
        ' child's event, not the form's.
        AddHandler Me.MouseDown, AddressOf frmMain_MouseDown
    End Sub

    'Screen Shape Code
    Private Sub ScreenShape()
        'Make a graphics path that matches the shape of the form
        'that I want, using a set of points all the way around.
        Dim path As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
        ' Index 0 is filled last with the same point as index 1. Traced in order, the outline runs
        ' along the top at y 0, down the right side to y 605, back along the bottom to x 300, up
        ' to y 575 and left to x 4. This makes the right-hand block 30 pixels taller than the
        ' left, with corners trimmed in 1 to 4 pixel steps.
        Dim points(24) As Point
        points(1).X = 4 : points(1).Y = 0
        points(2).X = 436 : points(2).Y = 0
        points(3).X = 438 : points(3).Y = 1
        points(4).X = 439 : points(4).Y = 2
        points(5).X = 441 : points(5).Y = 4
        points(6).X = 440 : points(6).Y = 601
        points(7).X = 439 : points(7).Y = 603
        points(8).X = 438 : points(8).Y = 604
        points(9).X = 438 : points(9).Y = 605
        points(10).X = 304 : points(10).Y = 605
        points(11).X = 302 : points(11).Y = 604
        points(12).X = 301 : points(12).Y = 603
        points(13).X = 300 : points(13).Y = 601
        points(14).X = 300 : points(14).Y = 579
        points(15).X = 299 : points(15).Y = 577
        points(16).X = 298 : points(16).Y = 576
        points(17).X = 296 : points(17).Y = 575
        points(18).X = 4 : points(18).Y = 575
        points(19).X = 2 : points(19).Y = 574
        points(20).X = 1 : points(20).Y = 573
        points(21).X = 0 : points(21).Y = 571
        points(22).X = 0 : points(22).Y = 4
        points(23).X = 1 : points(23).Y = 2
        points(24).X = 2 : points(24).Y = 1
        points(0).X = 4 : points(0).Y = 0
        ' The outline never crosses itself, so the Alternate fill mode still fills the whole
        ' inside.
        path.AddPolygon(points)

        'Make a Region object out of it.
        Me.Region = New Region(path)

        'Change the color of the form to show it off.
        Me.BackColor = Color.SteelBlue
        Me.Opacity = 80.0
    End Sub
    Private Sub wMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put Version info in relevant fields
        lblVersion.Text = strVersion
        lblBuild.Text = strBuild
        License.GetLicense()
        ' Three checks are nested: the screen file, then the general settings file, then
        ' CheckSettings. A failure at any level goes to CloseProgram, which ends the application.
        If GetSizeAndPosition() = True Then
            Dim mySettings As Settings = New Settings
            If mySettings.CheckGeneralSettingsFileExists(strGeneralSettingsFilename) = True Then
                mySettings.LoadOptions(strGeneralSettingsFilename)
                ' ToUpper makes the comparison case-insensitive. Any style other than FUNKY,
                ' including an empty one, falls through to the standard look.
                If strVersionType.ToUpper() = "TRIAL" Then
                    lblTrialVersion.Visible = True
                End If
                If strScreenStyle.ToUpper = "FUNKY" Then
                    ScreenShape()
                Else
                    'Revert to Standard Screen
                    Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                    ' These fixed sizes replace the Height and Width just bound from the screen
                    ' file.
                    Me.Height = 642
                    Me.Width = 448
                    Me.grpMain.Text = ""
                    Me.grpMain.ForeColor = Color.DarkBlue
                    Me.grpCredits.Text = ""
                    Me.grpCredits.ForeColor = Color.DarkBlue
                    Me.lblGENeSYS.LinkColor = Color.DarkBlue
                    Me.lstInformation.BackColor = Color.White
                    Me.lstInformation.ForeColor = Color.Black
                    Me.KittBar.Style = ProgressBarStyle.Marquee
                    ' FixedSingle gives a title bar with its own close box, so the custom close
                    ' button is hidden and About is resized and moved.
                    Me.btnClose.Visible = False
                    Me.btnAbout.Width = 78
                    Me.btnAbout.Left = 358
                    Me.btnAbout.Top = 573
                End If
                If mySettings.CheckSettings() = True Then
                    ' Test mode needs the text "TRUE" in any case. In that mode PollTimer stays
                    ' off, so messages are processed only from the test buttons.
                    If strTestStatus.ToUpper = "TRUE" Then
                        Me.btnTestA.Enabled = True
                        Me.btnTestA.Visible = True
                        Me.btnTestB.Enabled = True
                        Me.btnTestB.Visible = True
                        InitialSetupOfInformationControl_TestMode()
                    Else
                        ' The interval is set before the timer is enabled, so the first tick
                        ' already uses it.
                        Me.PollTimer.Interval = intTimerInterval
                        Me.PollTimer.Enabled = True

                        InitialSetupOfInformationControl()
                    End If
                    ' Runs in both normal and test mode.
                    Me.KittTimer.Enabled = True 'Initiate Kitt Bar
                Else
                    CloseProgram()
                End If
            Else
                CloseProgram()
            End If
        Else
            CloseProgram()
        End If
    End Sub
    Private Sub frmMain_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Mouse button pressed, start dragging from the clicked point.
        myFormDragging = True
        myPointClicked = New Point(e.X, e.Y)
    End Sub
    Private Sub frmMain_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' Mouse button released, stop dragging.
        myFormDragging = False
    End Sub
    Private Sub frmMain_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If myFormDragging Then
            Dim p As Point = Me.PointToScreen(New Point(e.X, e.Y))
            ' The offset removes the clicked point and the title bar height. For example, with a
            ' click at (10,5), the cursor at screen (300,200), a caption of 23 and a border of 1,
            ' the form moves to (290,171).
            p.Offset(myPointClicked.X * -1, (myPointClicked.Y + SystemInformation.CaptionHeight + SystemInformation.BorderSize.Height) * -1)
            Me.Location = p
        End If
    End Sub
    ''' <summary>
    ''' The names "Settings.Height" and so on need the XML to give a table named Settings with those
    ''' columns. Adding each binding pushes that row's value into the form property at once.
    ''' </summary>
    Private Function GetSizeAndPosition()
        If System.IO.File.Exists(strScreenSettingsFilename) = True Then
            dsSettings.ReadXml(strScreenSettingsFilename)
            Me.DataBindings.Add(New Binding("Height", dsSettings, "Settings.Height"))
            Me.DataBindings.Add(New Binding("Width", dsSettings, "Settings.Width"))
            Me.DataBindings.Add(New Binding("Top", dsSettings, "Settings.Top"))
            Me.DataBindings.Add(New Binding("Left", dsSettings, "Settings.Left"))
            Return True
        Else
            ' Returning False makes wMain_Load call CloseProgram, which skips saving because the
            ' file is missing.
            MessageBox.Show("The SMSRelayScreenSettings.Xml file does NOT EXIST ...", "ERROR:")
            Return False
        End If
    End Function
    Private Sub SetSizeAndPosition()
        If System.IO.File.Exists(strScreenSettingsFilename) = True Then
            ' A window dragged partly off the left or top edge is pulled back to 20, so it reopens
            ' on screen.
            If Me.Left < 0 Then
                Me.Left = 20
            End If
            If Me.Top < 0 Then
                Me.Top = 20
            End If
            ' Complete data entry to dataset and write xml file
            Me.DataBindings.Item("Height").BindingManagerBase.EndCurrentEdit()
            ' This overwrites the file that GetSizeAndPosition read, so the next start restores
            ' these bounds.
            dsSettings.WriteXml(strScreenSettingsFilename)
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        CloseProgram()
    End Sub
    Private Sub lblGENeSYS_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblGENeSYS.LinkClicked
        'Browse to the website
        Try
            System.Diagnostics.Process.Start("http://www.relayvendor.example")
        Catch ex As Exception
            MessageBox.Show("Unable to Open Link ...")
        End Try
    End Sub
    Private Sub btnTestA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestA.Click
        ' Items.Add returns the new item's index. Selecting it keeps the newest line visible, and
        ' every log line in this form uses the same pattern.
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("DEBUG: TEST A Button Event Handled ...")
        Dim myProcessMessages As ProcessMessages = New ProcessMessages()
        ' This is set before SendSMS_Test is called, so the test sends as "TestUser".
        strUserFrom = "TestUser"
        Dim iReturnCode As Integer = myProcessMessages.SendSMS_Test()
        ' Any nonzero return code is reported as an exception; only zero counts as success.
        If iReturnCode <> 0 Then
            Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("DEBUG: An Exception Occured ...")
        Else
            Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("DEBUG: Returned Zero, No Logged Errors ...")
        End If

    End Sub
    Private Sub btnTestB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestB.Click
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("DEBUG: TEST B Button Event Handled ...")
        Dim myProcessMessages As ProcessMessages = New ProcessMessages()
        ' Does the same work as one PollTimer tick, on demand.
        myProcessMessages.ActionMessagesFromDisk()
    End Sub
    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim myAbout As New wAbout
        myAbout.Show()
    End Sub
    Private Sub KittTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KittTimer.Tick
        ' Starting at 0, the value steps by 5: 5, 10 … 100, then the direction flips and it steps
        ' 95 … 0, and flips again. The bar stays within 0 to 100 only while it starts on a
        ' multiple of 5.
        If strKittDirection = "Up" Then
            KittBar.Value += 5
        End If
        If strKittDirection = "Down" Then
            KittBar.Value -= 5
        End If
        If KittBar.Value >= 100 Then
            strKittDirection = "Down"
        End If
        If KittBar.Value <= 0 Then
            strKittDirection = "Up"
        End If
    End Sub
    Private Sub PollTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PollTimer.Tick
        Dim myProcessMessages As ProcessMessages = New ProcessMessages()
        ' A new ProcessMessages is created on each tick, so this form keeps no processing state
        ' between ticks.
        myProcessMessages.ActionMessagesFromDisk()
    End Sub
    Public Sub InitialSetupOfInformationControl()
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Initialising ...")
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Reading Preferences ...")
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Username: " & Me.strUserName)
        ' A fixed mask is shown, so neither the password nor its length appears.
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Password: **********")
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Incoming Message Path: " & Me.strIncomingMessagePath)
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Sent Message Path: " & Me.strSentMessagePath)
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("**** Listening for Messages ****")
    End Sub
    ''' <summary>
    ''' Logs the same startup lines as the normal version, plus the test values. It ends with the
    ''' same listening line even though polling is off in test mode.
    ''' </summary>
    Public Sub InitialSetupOfInformationControl_TestMode()
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Initialising ...")
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Reading Preferences ...")
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Username: " & Me.strUserName)
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Password: **********")
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Incoming Message Path: " & Me.strIncomingMessagePath)
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("Sent Message Path: " & Me.strSentMessagePath)
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("TEST MODE Enabled ...")
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("TEST Status: " & Me.strTestStatus)
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("TEST Number: " & Me.strTestNumber)
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("TEST Message: " & Me.strTestMessage)
        Me.lstInformation.SelectedIndex = Me.lstInformation.Items.Add("**** Listening for Messages ****")
    End Sub
    Public Sub CloseProgram()
        ' The bounds are saved before Application.Exit so they are written while the form and its
        ' bindings still exist.
        SetSizeAndPosition()
        Application.Exit()
    End Sub
End Class
