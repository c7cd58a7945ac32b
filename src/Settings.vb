' Loads the general settings XML into shared wMain fields and then validates the required ones.
' Each problem is reported in a message box. The existence check and CheckSettings both return
' True or False. CheckSettings only inspects values that LoadOptions has already stored, so it
' gives a meaningful answer only after LoadOptions runs on the same file.
Imports System.IO
Imports System.Xml

Public Class Settings


    ''' <summary>
    ''' The error text always names SMSRelayGeneralSettings.Xml, whatever path is passed in
    ''' fileName.
    ''' </summary>
    Function CheckGeneralSettingsFileExists(ByVal fileName As String)

        If Not File.Exists(fileName) Then

            MessageBox.Show("The SMSRelayGeneralSettings.Xml file does NOT EXIST ...", "ERROR:")
            Return False

        End If

        Return True

    End Function


    Sub LoadOptions(ByVal fileName As String)

        Dim reader As XmlTextReader = New XmlTextReader(fileName)
        reader.XmlResolver = Nothing

        Try
            Do While (reader.Read())

                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        ' Elements are matched by name wherever they sit in the document, so
                        ' nesting is ignored. A repeated element overwrites the earlier value, and
                        ' an element absent from the file leaves its wMain field as it was.
                        Select Case reader.Name

                            Case "UserName"
                                wMain.strUserName = reader.ReadString
                            Case "PassWord"
                                wMain.strPassWord = reader.ReadString
                            Case "IncomingMessagePath"
                                wMain.strIncomingMessagePath = reader.ReadString
                            Case "SentMessagePath"
                                wMain.strSentMessagePath = reader.ReadString
                            Case "From"
                                wMain.strMasterFrom = reader.ReadString
                            Case "Interval"
                                wMain.intTimerInterval = reader.ReadString
                            Case "ScreenStyle"
                                wMain.strScreenStyle = reader.ReadString
                            Case "TestStatus"
                                wMain.strTestStatus = reader.ReadString
                            Case "TestNumber"
                                wMain.strTestNumber = reader.ReadString
                            Case "TestMessage"
                                wMain.strTestMessage = reader.ReadString
                            Case "PostURL"
                                wMain.strPostURL = reader.ReadString

                        End Select
                End Select

            Loop

        Finally
            ' Released even when the file is malformed and reading throws.
            reader.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Checks UserName, PassWord, IncomingMessagePath and SentMessagePath in that order and stops
    ''' at the first one shorter than 2 characters, showing a single box and returning False. An
    ''' empty or unset value has length 0 and fails. From, Interval, ScreenStyle, the Test values
    ''' and PostURL are not checked here.
    ''' </summary>
    Function CheckSettings()

        If Len(wMain.strUserName) < 2 Then

            MessageBox.Show("One of More of the Settings (UserName) in the SMSRelayGeneralSettings.Xml file is Invalid ...", "ERROR:")

            Return False

        End If

        If Len(wMain.strPassWord) < 2 Then

            MessageBox.Show("One of More of the Settings (PassWord) in the SMSRelayGeneralSettings.Xml file is Invalid ...", "ERROR:")

            Return False

        End If

        If Len(wMain.strIncomingMessagePath) < 2 Then

            MessageBox.Show("One of More of the Settings (IncomingMessagePath) in the SMSRelayGeneralSettings.Xml file is Invalid ...", "ERROR:")

            Return False

        End If

        If Len(wMain.strSentMessagePath) < 2 Then

            MessageBox.Show("One of More of the Settings (SentMessagePath) in the SMSRelayGeneralSettings.Xml file is Invalid ...", "ERROR:")

            Return False

        End If

        Return True

    End Function


End Class
