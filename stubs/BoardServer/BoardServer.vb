' Stand-in for the message board's web server, which can't be reached from here. It listens on
' 127.0.0.1 as the HTTP proxy that YBDL is pointed at (http_proxy=http://127.0.0.1:PORT), so the
' board's own URLs reach it unchanged, and serves EUC-JP pages computed from a board data file:
' first line "board id<TAB>title", then one message a line "No.<TAB>subject<TAB>author<TAB>body".
' Usage: BoardServer.exe DATAFILE PORT
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

Public Module BoardServer

    Sub Main(ByVal args() As String)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(1)))
        listener.Start()
        Console.WriteLine("Board stand-in on 127.0.0.1:" & args(1) & " serving " & args(0))
        Serve(listener, args(0))
    End Sub

    ''' <summary>Answers one request a connection until the listener is stopped.</summary>
    Public Sub Serve(ByVal listener As TcpListener, ByVal dataFile As String)
        Dim enc As Encoding = Encoding.GetEncoding("euc-jp")
        Do
            Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                Dim reader As New IO.StreamReader(stream, Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                While reader.ReadLine() <> ""
                End While
                Dim target As String = requestLine.Split(" "c)(1)
                If target.StartsWith("http") Then target = New Uri(target).PathAndQuery
                Dim status As String = "200 OK"
                Dim page As String = BoardPage(target, IO.File.ReadAllLines(dataFile, Encoding.UTF8))
                If page Is Nothing Then
                    status = "404 Not Found"
                    page = "<html><body>Not Found</body></html>"
                End If
                Dim body() As Byte = enc.GetBytes(page)
                Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Type: text/html; charset=EUC-JP" & vbCrLf &
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub

    ''' <summary>
    ''' The board page for any "/bbs" address without "action=", the message list for "action=l"
    ''' (newest first) and a message page for "mid=N"; a number the file lacks has no MAIN TOPIC.
    ''' </summary>
    Private Function BoardPage(ByVal target As String, ByVal lines() As String) As String
        If Not Regex.IsMatch(target, "^/bbs(\?|$)") Then Return Nothing
        Dim head() As String = lines(0).Split(ControlChars.Tab)
        Dim link As String = "/bbs?.mm=" & head(0) & "&action="
        Dim messages As New SortedDictionary(Of Integer, String())
        For Each line As String In lines.Skip(1)
            Dim fields() As String = line.Split(ControlChars.Tab)
            If fields.Length = 4 Then messages(CInt(fields(0))) = fields
        Next

        Dim html As New StringBuilder("<html><head><title>" & head(1) & "</title></head><body>" & vbLf)
        Dim midMatch As Match = Regex.Match(target, "[?&]mid=([0-9]+)")
        If midMatch.Success Then
            Dim msgNo As Integer = CInt(midMatch.Groups(1).Value)
            html.Append("<a href=""" & link & "l"">" & head(1) & "</a>" & vbLf)
            If messages.ContainsKey(msgNo) Then
                Dim m() As String = messages(msgNo)
                html.Append("<!--// MAIN TOPIC -->" & vbLf & "<table border=1 width=""100%"">" & vbLf &
                    "<tr><td><b>" & m(1) & "</b> No." & msgNo & " 投稿者: " & m(2) & "</td></tr>" & vbLf &
                    "<tr><td>" & m(3) & "</td></tr>" & vbLf &
                    "<tr><td><a href=""" & link & "m&mid=" & msgNo & """>No." & msgNo & "</a></td></tr>" & vbLf &
                    "</table>" & vbLf & "<!--// /MAIN TOPIC -->" & vbLf)
            End If
        ElseIf target.Contains("action=l") Then
            html.Append("<table>" & vbLf)
            For Each m() As String In messages.Values.Reverse()
                html.Append("<tr><td align=center><font size=-1>" & m(0) & "</font></td><td><a href=""" & link & "m&mid=" & m(0) & """>" &
                    m(1) & "</a></td><td>" & m(2) & "</td></tr>" & vbLf)
            Next
            html.Append("</table>" & vbLf)
        Else
            html.Append("<h1>" & head(1) & "</h1>" & vbLf & "<a href=""" & link & "l""><b>" & head(1) & "</b></a>" & vbLf)
        End If
        Return html.Append("</body></html>" & vbLf).ToString()
    End Function

End Module
