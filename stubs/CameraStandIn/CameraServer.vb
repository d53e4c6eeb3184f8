' Stand-in for the IP cameras (snapshot servers, M-JPEG and prefixed M-JPEG cameras, QNAP, pan
' and tilt, NC1200 picture settings) that the library talks to. It serves on 127.0.0.1 over raw
' sockets, one thread a connection, and draws its own pictures.
' Usage: CameraStandIn.exe PORT [ACCOUNT PASSWORD]; without an account no credentials are checked.
Imports System.Drawing
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class CameraServer
    Private Const BOUNDARY As String = "standinframe"
    ''' <summary>Length of each /video.cgi part's header block, boundary line to blank line.</summary>
    Private Const PART_HEADER_SIZE As Integer = 83

    Private ReadOnly myListener As TcpListener
    Private ReadOnly myAuthorization As String
    Private ReadOnly myLock As New Object
    Private myFrameCount As Integer
    Private myPan As Integer
    Private myTilt As Integer
    Private ReadOnly mySettings As New Specialized.NameValueCollection

    Public Shared Sub Main(ByVal args As String())
        If args.Length < 1 Then
            Console.WriteLine("Usage: CameraStandIn.exe PORT [ACCOUNT PASSWORD]")
            Environment.Exit(2)
        End If
        Dim server As New CameraServer(Integer.Parse(args(0)), If(args.Length > 1, args(1), Nothing), If(args.Length > 2, args(2), ""))
        Console.WriteLine("Camera stand-in on 127.0.0.1:" & server.Port)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts listening at once; port 0 takes a free port, which Port tells.
    ''' </summary>
    Public Sub New(ByVal port As Integer, ByVal account As String, ByVal password As String)
        If Not String.IsNullOrEmpty(account) Then
            myAuthorization = "Basic " & Convert.ToBase64String(Encoding.ASCII.GetBytes(account & ":" & password))
        End If
        For Each pair As String In "brightness=32,contrast=12,hue=0,sharpness=49,saturation=18,gamma=10,compression=1,framerate=10".Split(","c)
            mySettings(pair.Split("="c)(0)) = pair.Split("="c)(1)
        Next
        myListener = New TcpListener(IPAddress.Loopback, port)
        myListener.Start()
        Dim acceptor As New Thread(AddressOf Accept)
        acceptor.IsBackground = True
        acceptor.Start()
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(myListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public ReadOnly Property Pan() As Integer
        Get
            Return myPan
        End Get
    End Property

    Public ReadOnly Property Tilt() As Integer
        Get
            Return myTilt
        End Get
    End Property

    Public Function GetSetting(ByVal key As String) As String
        SyncLock myLock
            Return mySettings(key)
        End SyncLock
    End Function

    Public Sub [Stop]()
        myListener.Stop()
    End Sub

    Private Sub Accept()
        Try
            Do
                Dim client As Socket = myListener.AcceptSocket()
                Dim worker As New Thread(AddressOf Serve)
                worker.IsBackground = True
                worker.Start(client)
            Loop
        Catch ex As SocketException
            ' The listener was stopped.
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Private Sub Serve(ByVal state As Object)
        Dim client As Socket = CType(state, Socket)
        Try
            Dim request As String = ReadRequest(client)
            If request Is Nothing Then Return
            Dim lines As String() = request.Split(New String() {vbCrLf}, StringSplitOptions.None)
            Dim parts As String() = lines(0).Split(" "c)
            If parts.Length < 2 Then Return
            Dim target As String = parts(1)
            Dim authorized As Boolean = myAuthorization Is Nothing
            For Each line As String In lines
                If line.StartsWith("Authorization:", StringComparison.OrdinalIgnoreCase) Then
                    ' Unlike HTTP, where the scheme name "Basic" is case-insensitive, this stub
                    ' accepts only an exact match with the stored "Basic " string and its encoded
                    ' account and password.
                    authorized = authorized OrElse line.Substring(14).Trim() = myAuthorization
                End If
            Next
            Respond(client, target, authorized)
        Catch ex As SocketException
            ' The client went away.
        Catch ex As IO.IOException
        Finally
            client.Close()
        End Try
    End Sub

    Private Shared Function ReadRequest(ByVal client As Socket) As String
        Dim buffer(8191) As Byte
        Dim text As New StringBuilder
        Do
            Dim size As Integer = client.Receive(buffer)
            If size = 0 Then Return Nothing
            text.Append(Encoding.ASCII.GetString(buffer, 0, size))
        Loop Until text.ToString().Contains(vbCrLf & vbCrLf) OrElse text.Length > 65536
        Return text.ToString()
    End Function

    Private Sub Respond(ByVal client As Socket, ByVal target As String, ByVal authorized As Boolean)
        Dim path As String = target.Split("?"c)(0)
        Dim query As String = If(target.Contains("?"), target.Substring(target.IndexOf("?"c) + 1), "")
        Dim lowerPath As String = path.ToLowerInvariant()

        ' Requests that carry no credentials: the picture settings and the QNAP snapshot.
        If lowerPath = "/cgi-bin/getimagectrl.cgi" Then
            Dim reply As New StringBuilder
            SyncLock myLock
                For Each key As String In "brightness,contrast,hue,sharpness,saturation,gamma,compression,framerate".Split(","c)
                    reply.Append(key & "=" & mySettings(key) & vbLf)
                Next
            End SyncLock
            SendReply(client, "200 OK", "text/plain", Encoding.ASCII.GetBytes(reply.ToString()))
            Return
        ElseIf lowerPath = "/cgi-bin/setimagectrl.cgi" Then
            SyncLock myLock
                For Each pair As String In query.Split("&"c)
                    Dim kv As String() = pair.Split("="c)
                    If kv.Length = 2 Then mySettings(kv(0).ToLowerInvariant()) = kv(1)
                Next
            End SyncLock
            SendReply(client, "200 OK", "text/plain", Encoding.ASCII.GetBytes("OK" & vbLf))
            Return
        ElseIf lowerPath = "/ieidvr" Then
            Dim picture As Byte() = DrawPicture(target)
            Dim body(picture.Length + 7) As Byte
            Array.Copy(picture, 0, body, 8, picture.Length)
            SendReply(client, "200 OK", "image/jpeg", body)
            Return
        End If

        If Not authorized Then
            Send(client, "HTTP/1.0 401 Unauthorized" & vbCrLf & "WWW-Authenticate: Basic realm=""camera""" & vbCrLf & _
                 "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            Return
        End If

        If lowerPath.StartsWith("/cgi-bin/motor-") OrElse lowerPath = "/pantiltctrl.cgi" Then
            Move(lowerPath.Substring(lowerPath.LastIndexOf("/"c) + 1), query.ToLowerInvariant())
            SendReply(client, "200 OK", "text/plain", Encoding.ASCII.GetBytes("OK" & vbLf))
        ElseIf lowerPath = "/video.cgi" OrElse lowerPath.EndsWith(".mjpg") Then
            StreamMultipart(client, target)
        ElseIf lowerPath = "/cgi-bin/getimage.cgi" Then
            StreamPrefixed(client, target, 45, True)
        ElseIf lowerPath = "/getdata.cgi" Then
            StreamPrefixed(client, target, 45, False)
        ElseIf lowerPath = "/cgi-bin/stream" AndAlso query.StartsWith("Video?Acc=") Then
            StreamPrefixed(client, target, 20, False)
        ElseIf lowerPath = "/cgi-bin/stream" AndAlso query.StartsWith("Video") Then
            StreamPrefixed(client, target, 40, False)
        Else
            SendReply(client, "200 OK", "image/jpeg", DrawPicture(target))
        End If
    End Sub

    ''' <summary>
    ''' Motor-right/left/up/down/center and Pantiltctrl.cgi's Pan=1 (right), Pan=2, Tilt=2 (up),
    ''' Tilt=1 and Home=1.
    ''' </summary>
    Private Sub Move(ByVal command As String, ByVal query As String)
        SyncLock myLock
            If command = "motor-right" OrElse query = "pan=1" Then
                myPan += 1
            ElseIf command = "motor-left" OrElse query = "pan=2" Then
                myPan -= 1
            ElseIf command = "motor-up" OrElse query = "tilt=2" Then
                myTilt += 1
            ElseIf command = "motor-down" OrElse query = "tilt=1" Then
                myTilt -= 1
            ElseIf command = "motor-center" OrElse query = "home=1" Then
                myPan = 0
                myTilt = 0
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' An endless multipart stream; each part's header block is PART_HEADER_SIZE bytes and each
    ''' part goes out in one write.
    ''' </summary>
    Private Sub StreamMultipart(ByVal client As Socket, ByVal target As String)
        Send(client, "HTTP/1.0 200 OK" & vbCrLf & "Content-Type: multipart/x-mixed-replace; boundary=" & BOUNDARY & vbCrLf & _
             "Connection: close" & vbCrLf & vbCrLf)
        Do
            Thread.Sleep(100)
            Dim picture As Byte() = DrawPicture(target)
            Dim header As String = "--" & BOUNDARY & vbCrLf & "Content-Type: image/jpeg" & vbCrLf & _
                "Content-Length: " & picture.Length & vbCrLf
            header &= "X-Pad: " & New String("0"c, PART_HEADER_SIZE - header.Length - 11) & vbCrLf & vbCrLf
            Dim part As New IO.MemoryStream
            part.Write(Encoding.ASCII.GetBytes(header), 0, PART_HEADER_SIZE)
            part.Write(picture, 0, picture.Length)
            part.Write(Encoding.ASCII.GetBytes(vbCrLf), 0, 2)
            client.Send(part.ToArray())
        Loop
    End Sub

    ''' <summary>
    ''' The reply header alone, then each frame in one write as prefixSize bytes and the JPEG.
    ''' </summary>
    Private Sub StreamPrefixed(ByVal client As Socket, ByVal target As String, ByVal prefixSize As Integer, ByVal followsFrameRate As Boolean)
        Send(client, "HTTP/1.0 200 OK" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & vbCrLf)
        Do
            Dim pause As Integer = 100
            If followsFrameRate Then pause = CInt(1000 / Math.Max(1, Integer.Parse(GetSetting("framerate"))))
            Thread.Sleep(pause)
            Dim picture As Byte() = DrawPicture(target)
            Dim frame(prefixSize + picture.Length - 1) As Byte
            Array.Copy(picture, 0, frame, prefixSize, picture.Length)
            client.Send(frame)
        Loop
    End Sub

    Private Shared Sub SendReply(ByVal client As Socket, ByVal status As String, ByVal contentType As String, ByVal body As Byte())
        Send(client, "HTTP/1.0 " & status & vbCrLf & "Content-Type: " & contentType & vbCrLf & _
             "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        client.Send(body)
    End Sub

    Private Shared Sub Send(ByVal client As Socket, ByVal text As String)
        client.Send(Encoding.ASCII.GetBytes(text))
    End Sub

    ''' <summary>
    ''' A 320x240 JPEG showing the request, a frame counter and the pan and tilt.
    ''' </summary>
    Private Function DrawPicture(ByVal target As String) As Byte()
        Dim count, pan, tilt As Integer
        SyncLock myLock
            myFrameCount += 1
            count = myFrameCount
            pan = myPan
            tilt = myTilt
        End SyncLock
        Using bmp As New Bitmap(320, 240), g As Graphics = Graphics.FromImage(bmp), font As New Font(FontFamily.GenericSansSerif, 11)
            g.Clear(Color.DarkSlateBlue)
            g.FillRectangle(Brushes.Orange, (count * 8) Mod 320, 200, 16, 16)
            g.DrawString(target, font, Brushes.White, 8, 10)
            g.DrawString("Frame " & count, font, Brushes.White, 8, 40)
            g.DrawString("Pan " & pan & "  Tilt " & tilt, font, Brushes.White, 8, 70)
            Dim jpeg As New IO.MemoryStream
            bmp.Save(jpeg, Imaging.ImageFormat.Jpeg)
            Return jpeg.ToArray()
        End Using
    End Function
End Class
