Imports System.IO
Imports System.Xml


''' <summary>
''' Holds the current message's number, text and signature between calls, so one file must be fully
''' read and sent before the next is opened.
''' </summary>
Public Class ProcessMessages

    Dim strMobileNumber As String = ""
    Dim strMessageText As String = ""
    Dim strFrom As String = ""

    Dim messCount As Integer = 0
    Dim sentCount As Integer = 0

    ''' <summary>
    ''' Makes two passes over the folder: the first only counts, the second sends. A file that
    ''' arrives between the passes can be sent without being counted.
    ''' </summary>
    Sub ActionMessagesFromDisk()

        'Establish how many messages exist in the Pending Folder ...

        Dim diFolder As New IO.DirectoryInfo(wMain.strIncomingMessagePath)
        Dim fiFileFull As IO.FileInfo

        Dim ansOpentheXMLMessageFile As Integer
        Dim ansSendSMS As Integer
        Dim strFromPath As String
        Dim strToPath As String

        '  Detect only .XML files in Incoming_Messages Folder

        For Each fiFileFull In diFolder.GetFiles
            If (fiFileFull.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
                'Upon first execution of Services.msc > Logon as Option Local System must untick Allow Service to Interact with Desktop in order for folders to be visible
                ' Don't detect hidden files, skip them
            Else
                ' Both sides are upper case, so "a.xml" and "A.XML" both match.
                If Right(fiFileFull.FullName.ToUpper, 4) = ".XML" Then
                    messCount += 1
                End If
            End If
        Next fiFileFull

        'issue summary count of messages
        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("<<< Messages Found: " & messCount)

        For Each fiFileFull In diFolder.GetFiles
            If (fiFileFull.Attributes And FileAttributes.Hidden) = FileAttributes.Hidden Then
                'Upon first execution of Services.msc > Logon as Option Local System must untick Allow Service to Interact with Desktop in order for folders to be visible
                ' Don't detect hidden files, skip them
            Else
                If Right(fiFileFull.FullName.ToUpper, 4) = ".XML" Then

                    'process each file in the Incoming_Messages Folder

                    ansOpentheXMLMessageFile = OpentheXMLMessageFile(fiFileFull.FullName)

                    ' Only a successful send moves the file. A file that fails to parse or to send
                    ' stays in the incoming folder and is picked up again on the next run.
                    If ansOpentheXMLMessageFile = 0 Then

                        ' Returns 0 when sent, 1 for a blank number, 2 for blank text and 3 when
                        ' the gateway call threw.
                        ansSendSMS = SendSMS()

                        If ansSendSMS = 0 Then 'Send SMS Successful
                            sentCount += 1

                            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Gateway: " & wMain.str2SMSServerMessage)
                            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Status: SENT")

                            strFromPath = fiFileFull.FullName
                            strToPath = wMain.strSentMessagePath & "\" & fiFileFull.Name

                            MovetheMessageFile(strFromPath, strToPath)

                        ElseIf ansSendSMS = 1 Then 'Send SMS Failed Mobile Number BLANK
                            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! Message Sending Failed !!!!")
                            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! (Mobile Number Blank)")
                        ElseIf ansSendSMS = 2 Then 'Send SMS Failed Message Text BLANK
                            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! Message Sending Failed !!!!")
                            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! (Message Text Blank)")
                        ElseIf ansSendSMS = 3 Then 'Send SMS Unknown Failure

                            If Len(wMain.str2SMSServerMessage) <> 0 Then

                                wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Gateway: " & wMain.str2SMSServerMessage)

                            Else

                                wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Gateway: No Response from 2SMS Gateway ...")

                            End If

                            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! Message Sending Failed !!!!")
                            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! (Unknown Exception)")

                        End If
                    End If


                End If
            End If

        Next fiFileFull

        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add(">>> Messages Sent: " & sentCount)
        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("**** Listening for Messages ****")

    End Sub


    ''' <summary>
    ''' Returns 0 when the whole file was read and 1 on any XML error. A repeated element overwrites
    ''' the earlier value, so the last one wins.
    ''' </summary>
    Function OpentheXMLMessageFile(ByVal fileName As String)

        'Opens the XML file passed to it via fileName
        Dim reader As XmlTextReader = New XmlTextReader(fileName)
        ' Stops the reader from fetching any external DTD or entity the file refers to.
        reader.XmlResolver = Nothing
        ' Each file starts from empty fields, so a missing Number, Message or From is not taken
        ' from an earlier file, and a file without From is signed with the settings' From.
        strMobileNumber = ""
        strMessageText = ""
        wMain.strUserFrom = ""

        Try
            Do While (reader.Read())

                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        Select Case reader.Name

                            Case "Number"
                                strMobileNumber = reader.ReadString
                            Case "Message"
                                strMessageText = reader.ReadString
                            Case "From"
                                wMain.strUserFrom = reader.ReadString
                        End Select
                End Select

            Loop

        Catch excError As Exception
            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("ERROR: Problem Parsing the XML ...")

            'release the file for other invocation
            reader.Close()

            Return 1
        End Try


        'release the file for other invocation
        reader.Close()

        Return 0
    End Function

    
    ''' <summary>
    ''' Moves the sent file under a name stamped with the current time. For example, "Sent\Msg.xml"
    ''' becomes "Sent\Msg_&lt;date&gt;_&lt;time&gt;.Xml", with "-", ":" and "/" removed and the
    ''' space turned into "_".
    ''' </summary>
    Sub MovetheMessageFile(ByVal fullPathFile_Source, ByVal fullPathFile_Dest)

        Dim strDate As String
        ' Converting Date.Now to a string follows the current culture, so the stamp's layout
        ' changes with the regional settings.
        strDate = Date.Now
        strDate = strDate.Replace("-", String.Empty)
        strDate = strDate.Replace(":", String.Empty)
        strDate = strDate.Replace("/", String.Empty)
        strDate = strDate.Replace(" ", "_")
        ' Left drops the last four characters, which are the ".xml" extension, because only such
        ' files reach here.
        Dim strStampedDest As String = Left(fullPathFile_Dest, Len(fullPathFile_Dest) - 4) & "_" & strDate & ".Xml"

        ' MoveFile throws if the target already exists, so two same-named files moved within one
        ' second collide.
        My.Computer.FileSystem.MoveFile(fullPathFile_Source, strStampedDest)

        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Source: " & fullPathFile_Source)
        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Dest: " & strStampedDest)
        'Move the file to the folder
    End Sub

    
    ''' <summary>
    ''' Sends the configured test message to the test number so the gateway link can be checked.
    ''' Returns the same codes as SendSMS.
    ''' </summary>
    Function SendSMS_Test()

        'get from from the Settings File
        If Len(wMain.strUserFrom) < 1 Then
            strFrom = " - From: " & wMain.strMasterFrom
        Else
            strFrom = " - From: " & wMain.strUserFrom
        End If

        'place text message in here to poll for determine whether SMSRelay is working correctly
        strMobileNumber = wMain.strTestNumber
        strMessageText = wMain.strTestMessage & " - " & wMain.strVersion & " - " & wMain.strBuild & " - Sent: " & Date.Now & strFrom

        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("DEBUG: SendSMS Function Invoked ...")


        If strMobileNumber = "" Then

            'place information to screen if missing mobile 
            WriteScreenInfo()

            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! Message Sending Failed !!!!")
            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! (Mobile Number Blank)")

            Return 1
        End If

        If strMessageText = "" Then

            'place information to screen if missing message text
            WriteScreenInfo()

            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! Message Sending Failed !!!!")
            wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! (Message Text Blank)")

            Return 2
        End If


        ' The trial suffix is added after the blank checks, so it cannot hide an empty number or
        ' text.
        If wMain.strVersionType.ToUpper = "TRIAL" Then TrialVersion()

        Dim objSMSMessage As New SMSMessage
        Try
            objSMSMessage.SendMessage(wMain.strUserName, wMain.strPassWord, strMobileNumber, strMessageText)

        Catch excError As Exception

            If Len(wMain.str2SMSServerMessage) <> 0 Then

                WriteScreenInfo()
                wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Gateway: " & wMain.str2SMSServerMessage)
                wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! Message Sending Failed !!!!")
                wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! (Unknown Exception)")


            Else
                ' else show exception in the box
                WriteScreenInfo()
                wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Gateway: No Response from 2SMS Gateway ...")
                wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! Message Sending Failed !!!!")
                wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("!!!! (Unknown Exception)")


            End If

            Return 3
        End Try


        ' Logged after TrialVersion, so the text and length shown include the trial suffix.
        WriteScreenInfo()
        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Gateway: " & wMain.str2SMSServerMessage)
        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Status: SENT")

        Return 0
    End Function


    ''' <summary>
    ''' Sends the message read by OpentheXMLMessageFile. Returns 0 when sent, 1 for a blank number,
    ''' 2 for blank text and 3 when the gateway call threw.
    ''' </summary>
    Function SendSMS()


        'get from from the Settings File
        If Len(wMain.strUserFrom) < 1 Then
            strFrom = " - From: " & wMain.strMasterFrom
        Else
            strFrom = " - From: " & wMain.strUserFrom
        End If

        If strMobileNumber = "" Then

            'place information to screen if missing mobile 
            WriteScreenInfo()

            Return 1
        End If

        If strMessageText = "" Then

            'place information to screen if missing message text
            WriteScreenInfo()

            Return 2
        End If

        ' The signature is appended after the blank checks and before the send, and it counts
        ' toward the length shown. For example, a From of "Office" adds " - From: Office".
        strMessageText = strMessageText & strFrom

        If wMain.strVersionType.ToUpper = "TRIAL" Then TrialVersion()

        Dim objSMSMessage As New SMSMessage

        Try
            objSMSMessage.SendMessage(wMain.strUserName, wMain.strPassWord, strMobileNumber, strMessageText)

        Catch excError As Exception

            WriteScreenInfo()

            Return 3
        End Try

        WriteScreenInfo()
        Return 0
    End Function

    Sub WriteScreenInfo()

        'Begin event logging

        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("-")
        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Number: " & strMobileNumber)
        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Message: " & strMessageText)
        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Length: " & Len(strMessageText) & " Characters ...")
        wMain.lstInformation.SelectedIndex = wMain.lstInformation.Items.Add("Signed: " & strFrom)

    End Sub

    ''' <summary>
    ''' Repeats the TRIAL check, so calling it under a FULL licence leaves the text unchanged.
    ''' </summary>
    Sub TrialVersion()
        If wMain.strVersionType.ToUpper = "TRIAL" Then

            strMessageText = strMessageText & " ** SMSRelay TRIAL_VERSION **"

        End If
    End Sub


End Class
