' Stand-in for the outside SMS gateway that SMSMessage posts to, for this machine only: it sends
' no SMS. It reads the Request that SMSMessage.FormXml writes, checks the UserID and Password it
' was started with and that each Destination is digits, prints each accepted message, and answers
' as SMSMessage.sendXml reads: a Result element, or an Error element with ErrorCode and ErrorReason.
' Usage: mono SMSGateway.exe PORT USERNAME PASSWORD   (listens on http://127.0.0.1:PORT/)
Imports System.IO
Imports System.Net
Imports System.Security
Imports System.Text
Imports System.Xml

Public Module Gateway

    Sub Main(ByVal args() As String)
        If args.Length <> 3 Then
            Console.WriteLine("Usage: mono SMSGateway.exe PORT USERNAME PASSWORD")
            Return
        End If
        Dim listener As HttpListener = Start(CInt(args(0)))
        Console.WriteLine("SMS gateway stand-in listening on http://127.0.0.1:" & args(0) & "/")
        Serve(listener, args(1), args(2), Console.Out)
    End Sub

    Public Function Start(ByVal port As Integer) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Return listener
    End Function

    ''' <summary>
    ''' Answers each POST in turn until the process ends.
    ''' </summary>
    Public Sub Serve(ByVal listener As HttpListener, ByVal userName As String, ByVal passWord As String, ByVal output As TextWriter)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim requestText As String
            Using reader As New StreamReader(context.Request.InputStream, Encoding.UTF8)
                requestText = reader.ReadToEnd()
            End Using
            Dim reply As Byte() = Encoding.UTF8.GetBytes(Answer(requestText, userName, passWord, output))
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.ContentLength64 = reply.Length
            context.Response.OutputStream.Write(reply, 0, reply.Length)
            context.Response.Close()
        Loop
    End Sub

    Function Answer(ByVal requestText As String, ByVal userName As String, ByVal passWord As String, ByVal output As TextWriter) As String
        Dim request As New XmlDocument
        request.XmlResolver = Nothing
        Try
            request.LoadXml(requestText)
        Catch ex As XmlException
            Return ErrorReply("10", "Malformed Request: " & ex.Message)
        End Try

        If Text(request, "/Request/Identification/UserID") <> userName Or Text(request, "/Request/Identification/Password") <> passWord Then
            Return ErrorReply("20", "Invalid UserID or Password")
        End If

        Dim messages As XmlNodeList = request.SelectNodes("/Request/Service/ServiceDetail/SingleMessage")
        If messages.Count = 0 Then
            Return ErrorReply("30", "No SingleMessage in the Request")
        End If
        For Each message As XmlNode In messages
            Dim destination As String = Text(message, "Destination")
            If destination = "" Or Not destination.All(AddressOf Char.IsDigit) Then
                Return ErrorReply("40", "Invalid Destination: " & destination)
            End If
        Next

        SyncLock output
            For Each message As XmlNode In messages
                output.WriteLine("SMS to " & Text(message, "Destination") & ": " & Text(message, "Text"))
            Next
            output.Flush()
        End SyncLock
        Return "<?xml version=""1.0"" encoding=""UTF-8"" ?><Response><Result>" & _
            SecurityElement.Escape("Accepted " & messages.Count & " message part(s) for " & Text(messages(0), "Destination")) & _
            "</Result></Response>"
    End Function

    Private Function Text(ByVal node As XmlNode, ByVal path As String) As String
        Dim found As XmlNode = node.SelectSingleNode(path)
        If found Is Nothing Then Return ""
        Return found.InnerText
    End Function

    Private Function ErrorReply(ByVal code As String, ByVal reason As String) As String
        Return "<?xml version=""1.0"" encoding=""UTF-8"" ?><Response><Error><ErrorCode>" & code & _
            "</ErrorCode><ErrorReason>" & SecurityElement.Escape(reason) & "</ErrorReason></Error></Response>"
    End Function

End Module
