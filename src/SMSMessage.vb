' Builds an XML send-message request for an SMS gateway, posts it over HTTP and reads the reply.
' SendMessage cuts the text into pieces of at most 160 characters with SplitString, FormXml wraps
' each piece as its own message to the same destination, and sendXml posts the document and parses
' the answer. The outcome is also left in wMain.str2SMSServerMessage for the caller to show. The
' two-argument SendMessage uses credentials stored by Message(userName, passWord), so that call
' must come first on the same instance.
Imports System.Xml
Imports System.IO
Imports System.Net
Imports System.Security



Public Class SMSMessage
    ''' <summary>
    ''' Read once when the instance is created, so a later change to wMain.strPostURL does not reach
    ''' an existing instance.
    ''' </summary>
    Private postURL As String = wMain.strPostURL
    Private strUserName As String = ""
    Private strPassWord As String = ""
    Public Function SendMessage(ByVal destination As String, ByVal messageText As String) As String
        Dim xmlDoc As String = FormXml(strUserName, strPassWord, destination, SplitString(messageText))
        Return sendXml(xmlDoc)
    End Function

    ''' <summary>
    ''' These parameters shadow the stored fields, so credentials kept by Message are ignored here.
    ''' </summary>
    Public Function SendMessage(ByVal strUserName As String, ByVal strPassWord As String, ByVal destination As String, ByVal messageText As String) As String
        Dim xmlDoc As String = FormXml(strUserName, strPassWord, destination, SplitString(messageText))
        Return sendXml(xmlDoc)
    End Function

    Public Sub Message()

    End Sub

    ''' <summary>
    ''' An ordinary Sub, not a constructor: it only stores credentials for the two-argument
    ''' SendMessage.
    ''' </summary>
    Public Sub Message(ByVal userName As String, ByVal passWord As String)
        strUserName = userName
        strPassWord = passWord
    End Sub


    ''' <summary>
    ''' Every value goes through SecurityElement.Escape, so characters such as &amp; and &lt; become
    ''' entities. Each array element becomes one SingleMessage repeating the destination, e.g. two
    ''' pieces give two SingleMessage elements.
    ''' </summary>
    Public Function FormXml(ByVal userName As String, ByVal passWord As String, _
                        ByVal destination As String, ByVal messageText() As String) As String
        Dim i As Integer = 0
        Dim xmlText As String
        xmlText = "<?xml version=""1.0"" encoding=""UTF-8"" ?><Request xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""" + _
                " xsi:noNamespaceSchemaLocation=""http://schema.2sms.com/1.0/0410_RequestSendMessage.xsd"" Version=""1.0"">" + _
                "<Identification><UserID>" + SecurityElement.Escape(userName) + "</UserID><Password>" + SecurityElement.Escape(passWord) + "</Password></Identification>" + _
                "<Service><ServiceName>SendMessage</ServiceName><ServiceDetail>"
        For i = 0 To messageText.Length - 1
            xmlText = xmlText + "<SingleMessage><Destination>" + SecurityElement.Escape(destination) + "</Destination><Text>" + _
                                    SecurityElement.Escape(messageText(i)) + "</Text></SingleMessage>"
        Next
        xmlText = xmlText + "</ServiceDetail></Service></Request>"
        Return xmlText
    End Function

    Public Function sendXml(ByVal xmlDoc As String) As String
        Dim str2SMSServerResponse As String = ""
        ' Cleared first so a message from an earlier send is not left showing if this one fails.
        wMain.str2SMSServerMessage = str2SMSServerResponse
        Dim request As HttpWebRequest = WebRequest.Create(postURL)
        request.Method = "POST"
        ' The default StreamWriter encoding is UTF-8, matching the XML header. Close also closes
        ' the request stream, which must happen before GetResponse.
        Dim strWriter As New IO.StreamWriter(request.GetRequestStream())
        strWriter.Write(xmlDoc)
        strWriter.Flush()
        strWriter.Close()
        Dim xmlReader As XmlTextReader = Nothing
        Try
            xmlReader = New XmlTextReader(request.GetResponse().GetResponseStream)
            ' Stops the reader from fetching external resources named in the reply.
            xmlReader.XmlResolver = Nothing
            Do While xmlReader.Read
                If xmlReader.NodeType = XmlNodeType.Element Then
                    If (xmlReader.Name = "Error") Then
                        Dim errCode As String = ""
                        Dim errReason As String = ""
                        ' Reads child nodes until the closing Error tag, keeping the text of
                        ' ErrorCode and ErrorReason.
                        While Not (xmlReader.Name = "Error" And xmlReader.NodeType = XmlNodeType.EndElement)
                            xmlReader.Read()
                            If xmlReader.NodeType = XmlNodeType.Element Then
                                If (xmlReader.Name = "ErrorCode") Then
                                    xmlReader.Read()
                                    errCode = xmlReader.Value
                                ElseIf (xmlReader.Name = "ErrorReason") Then
                                    xmlReader.Read()
                                    errReason = xmlReader.Value
                                End If
                            End If
                        End While
                        ' Code "00" means success and reading carries on. Any other code,
                        ' including none at all, throws with the reason as its message.
                        If (errCode <> "00") Then
                            Throw New Exception(errReason)
                        End If
                    ElseIf (xmlReader.Name = "Result") Then
                        xmlReader.Read()
                        ' If the reply holds several Result elements, the last one wins.
                        str2SMSServerResponse = xmlReader.Value
                    End If
                End If
            Loop
        Catch ex As Exception
            ' An Error reply, or any failure while reading the reply, is handed to the caller as
            ' its message in wMain.str2SMSServerMessage and thrown on, so the send counts as failed.
            str2SMSServerResponse = ex.Message
            wMain.str2SMSServerMessage = str2SMSServerResponse
            Throw
        Finally
            ' Closing the reply frees its connection for the next send.
            If xmlReader IsNot Nothing Then xmlReader.Close()
        End Try
        wMain.str2SMSServerMessage = str2SMSServerResponse
        Return str2SMSServerResponse
    End Function

    ''' <summary>
    ''' Cuts at the last space among positions 1 to 160, so the space starts the next piece. For 200
    ''' characters with a space at index 150, the pieces are 150 and 50 characters long. With no
    ''' space, it cuts hard at 160. An empty string gives one empty piece.
    ''' </summary>
    Public Function SplitString(ByVal Str As String) As String()
        Dim strLength As Integer = 160
        Dim ch As Char
        If Str.Length > strLength Then
            ' The character at index 160 is the first that does not fit; if it is a space, the cut
            ' falls exactly at 160.
            ch = Str(strLength)
        End If
        Dim returnStr(0) As String
        Dim i As Integer = 0
        While (Str.Length > strLength)
            Do Until ch = " " Or strLength = 1
                strLength = strLength - 1
                ch = Str(strLength)
            Loop
            If ch <> " " Then
                strLength = 160
            End If
            returnStr(i) = Str.Substring(0, strLength)
            Str = Str.Substring(strLength)
            i = i + 1
            ' Adds one slot per piece; the last slot gets the remainder, which is at most 160
            ' characters.
            ReDim Preserve returnStr(i)
            strLength = 160
            If Str.Length > strLength Then
                ch = Str(strLength)
            End If
        End While
        returnStr(i) = Str
        Return returnStr
    End Function

End Class
