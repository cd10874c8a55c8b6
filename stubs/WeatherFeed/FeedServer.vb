' Stand-in for the weather feed server (http://www.weatherfeeds.example/weather/<id>.csv) and for
' the page that GotInternet probes. It listens on 127.0.0.1 only; the program reaches it through
' the http_proxy setting, so each request line holds the whole address. /weather/<id>.csv is
' served from <id>.csv in the folder named on the command line, with today's day of the year
' written into each record's first field, as a feed server issues the day's data; an id with no
' file gets 404, and any other page 200.
' Usage: mono WeatherFeed.exe <port> <folder>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class FeedServer
    Private ReadOnly Listener As TcpListener
    Private ReadOnly Folder As String

    Public Sub New(ByVal Port As Integer, ByVal FeedFolder As String)
        Listener = New TcpListener(IPAddress.Loopback, Port)
        Folder = FeedFolder
    End Sub

    Public Shared Sub Main(ByVal Args() As String)
        Dim Server As New FeedServer(CInt(Args(0)), Args(1))
        Server.Start()
        Console.WriteLine("Weather feed stand-in on 127.0.0.1:" & Args(0) & " serving " & Args(1))
        Thread.Sleep(Timeout.Infinite)
    End Sub

    Public Sub Start()
        Listener.Start()
        Dim Worker As New Thread(AddressOf Serve)
        Worker.IsBackground = True
        Worker.Start()
    End Sub

    Public Sub [Stop]()
        Listener.Stop()
    End Sub

    Private Sub Serve()
        Do
            Dim Client As TcpClient
            Try
                Client = Listener.AcceptTcpClient()
            Catch ex As Exception
                Exit Do
            End Try
            Using Client
                Dim Stream As NetworkStream = Client.GetStream()
                Dim Reader As New StreamReader(Stream, Encoding.ASCII)
                Dim RequestLine As String = Reader.ReadLine()
                Do While Reader.ReadLine() <> ""
                Loop
                Dim Target As String = RequestLine.Split(" "c)(1)
                Dim PagePath As String = If(Target.StartsWith("/"), Target, New Uri(Target).AbsolutePath)
                Dim Status As String = "200 OK"
                Dim Body As String = "OK"
                If PagePath.StartsWith("/weather/") Then
                    Dim FeedFile As String = Path.Combine(Folder, Path.GetFileName(PagePath))
                    If File.Exists(FeedFile) Then
                        Body = Issue(File.ReadAllText(FeedFile))
                    Else
                        Status = "404 Not Found"
                        Body = "Not Found"
                    End If
                End If
                Dim Content As Byte() = Encoding.UTF8.GetBytes(Body)
                Dim Head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & Status & vbCrLf & _
                    "Content-Type: text/plain; charset=utf-8" & vbCrLf & _
                    "Content-Length: " & Content.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                Stream.Write(Head, 0, Head.Length)
                Stream.Write(Content, 0, Content.Length)
            End Using
        Loop
    End Sub

    ' Writes today's day of the year into the first field of every record.
    Private Function Issue(ByVal Feed As String) As String
        Dim Records As String() = Feed.Split(New String() {vbCrLf}, StringSplitOptions.None)
        For i As Integer = 0 To Records.Length - 1
            Dim Comma As Integer = Records(i).IndexOf(","c)
            If Comma >= 0 Then Records(i) = DateTime.Now.DayOfYear & Records(i).Substring(Comma)
        Next
        Return String.Join(vbCrLf, Records)
    End Function
End Class
