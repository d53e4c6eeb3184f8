' Pulls a Motion JPEG stream from a network camera over a raw TCP socket and raises one NewFrame
' event for each decoded picture. Enable starts a background thread that runs getFrame. getFrame
' sends an HTTP GET with Basic authorization and checks the reply status through
' HandleResponseHeader and CheckStatusCodeForContinue. It then splits the incoming bytes into
' frames wherever a received chunk holds the JPEG start marker at the configured prefix offset.
' While isEnabled stays true, any failed pass ends with a one-second pause and a fresh connection;
' Disable aborts the thread and clears it so Enable may run again.
Imports com.telvetia.VideoCapture.Functions
Imports System.Net.Sockets
Imports System.Net
Imports System.Text

Namespace Sources
	Friend Class CSMJPEG_StaticPrefix
		Inherits NetworkChannelSource

		#Region "Variables"

		''' <summary>
		''' Collects the bytes of the frame being received; it is replaced by a new MemoryStream at
		''' each frame start and handed out by GetVideoStream.
		''' </summary>
		Protected ImageStream As System.IO.Stream
		Protected AudioStream As System.IO.Stream
		Protected socket As Socket
		Protected server As String
		Protected account As String
		Protected pwd As String
		Protected query As String
		Protected port As Integer
		''' <summary>
		''' When set, Send connects straight to this endpoint instead of resolving server through
		''' DNS.
		''' </summary>
		Protected myEndPoint As System.Net.IPEndPoint

		Private myURL As Uri

		''' <summary>
		''' Receive buffer size, 524288 bytes (512 × 1024). getFrame reads it when it allocates the
		''' buffer at the start of each pass, so a new BufferSize takes effect on the next
		''' reconnect.
		''' </summary>
		Private myBufferSize As Integer = 524288

		''' <summary>
		''' Number of bytes that come before the JPEG start marker in a frame's first chunk; these
		''' bytes are skipped when the frame is stored.
		''' </summary>
		Private myPrefixSize As Integer = 0

		''' <summary>
		''' Controls both loops in getFrame; event handlers can clear it by cancelling, which stops
		''' the thread after the current pass.
		''' </summary>
		Protected isEnabled As Boolean

		Protected trdMain As Threading.Thread
		Protected trdSnd As Threading.Thread

		#End Region

		#Region "Destructor"

		''' <summary>
		''' 当源已断开，没有账户可登陆时通过销毁资源避免系统消耗
		''' </summary>
		''' <remarks></remarks>
		Protected Overrides Sub Dispose(ByVal isForce As Boolean)
			Try
				' Disable leaves trdMain as Nothing unless it throws, so normally only trdSnd is
				' aborted below.
				Disable()

				If trdMain IsNot Nothing Then
					trdMain.Abort()
				End If
				If trdSnd IsNot Nothing Then
					trdSnd.Abort()
				End If
			Catch ex As Exception
				Debug.WriteLine(ex.Message)
				Debug.WriteLine(ex.StackTrace)
			End Try

			' The finalizer is suppressed only when isForce is True.
			If (isForce) Then
				GC.SuppressFinalize(Me)
			End If
		End Sub

		#End Region

		#Region "Construc."

		'For integration
		Public Sub New(ByVal helper As NetworkDeviceConfigureHelper)
			MyBase.New(helper)
			Dim URL = helper.URI

			Me.server = URL.Host
			Me.port = URL.Port
			Me.account = helper.Account
			Me.pwd = helper.Password
			Me.query = helper.GetPathPatten(NetworkDeviceConfigureHelper.PattenType.Video)

			' Keeps just the scheme and authority of the helper URI, dropping path and query;
			' HTTPServiceURL returns this value.
			Me.myURL = New Uri(URL.Scheme & "://" & URL.Authority)

			' An absent or empty Further value leaves the prefix at 0. Any other text goes through
			' CInt, which throws for non-numeric text and so fails the constructor.
			If Not helper.GetValue("Further") Is Nothing AndAlso Not helper.GetValue("Further").Equals(String.Empty) Then
				myPrefixSize = CInt(helper.GetValue("Further"))
			Else
				myPrefixSize = 0
			End If
		End Sub

		#End Region

		#Region "Property"

		Public Overrides ReadOnly Property AudioSupported() As Boolean
			Get
				Return False
			End Get
		End Property

		Public Overrides ReadOnly Property VideoSupported() As Boolean
			Get
				Return True
			End Get
		End Property

		Public Overrides ReadOnly Property Signal() As Boolean
			Get
				Return isEnabled
			End Get
		End Property

		Public Overrides ReadOnly Property Status() As ChannelStatus
			Get
				If isEnabled Then
					Return ChannelStatus.Enabled
				Else
					Return ChannelStatus.Disabled
				End If
			End Get
		End Property

		Public Property BufferSize() As Integer
			Get
				Return myBufferSize
			End Get
			Set(value As Integer)
				Me.myBufferSize = value
			End Set
		End Property

		#End Region

		#Region "Methods"

		Public Overrides Sub Enable()
			' Refuses a second start while a capture thread exists or the flag is already set.
			If isEnabled OrElse trdMain IsNot Nothing Then
				Return
			End If

			trdMain = New Threading.Thread(AddressOf getFrame)
			trdMain.Name = Me.server
			trdMain.Priority = Threading.ThreadPriority.BelowNormal
			trdMain.IsBackground = True
			' Set before Start so that the first test in getFrame's loop succeeds.
			isEnabled = True
			trdMain.Start()
		End Sub

		Public Overrides Sub Disable()
			If trdMain IsNot Nothing Then
				' The abort raises ThreadAbortException inside getFrame; the catch blocks cannot
				' keep it from ending the thread, and the Finally block still closes the socket.
				trdMain.Abort()
			End If

			isEnabled = False

			If trdMain IsNot Nothing Then
				' Waits at most one second for the thread to end, then drops the reference so
				' Enable can create a new thread.
				trdMain.Join(1000)
				trdMain = Nothing
			End If

		End Sub

		Public Overrides Function GetAudioStream() As System.IO.Stream
			Throw New InvalidOperationException("Audio stream is not supported.")
		End Function

		Public Overrides Function GetVideoStream() As System.IO.Stream
			' Returns the stream currently being filled, which the receive loop replaces at each
			' frame start, so a caller may get a partial frame.
			Return Me.ImageStream
		End Function


		''' <summary>
		''' 捕获视频帧
		''' </summary>
		''' <remarks></remarks>
		Protected Sub getFrame()
			Do While Me.isEnabled
				Dim asc As Text.Encoding = System.Text.Encoding.ASCII
				' The request is rebuilt on every pass, so credentials changed by an
				' AuthorizationFailed handler apply on the next attempt.
				Dim msg As String = "GET " & Me.query & " HTTP/1.1" & ControlChars.CrLf & "Host: " & Me.server & ControlChars.CrLf & "Connection: Close" & ControlChars.CrLf & "Authorization: Basic " & Convert.ToBase64String(asc.GetBytes(Me.account & ":" & Me.pwd)) & ControlChars.CrLf & ControlChars.CrLf

				Dim buffer() As Byte = asc.GetBytes(msg)
				Dim cache As Byte()
				' New Byte(n - 1) yields exactly n elements.
				cache = New Byte(myBufferSize - 1) {}
				Dim size As Integer = 1
				Dim soc As Sockets.Socket = Nothing
				Try

					soc = connectSocket(Me.server, Me.port)

					' When no socket connects, LostDestination lets its handler cancel further
					' retries; the exception then ends this pass through the generic catch.
					If soc Is Nothing OrElse Not soc.Connected Then
						Dim ee As New ComponentModel.CancelEventArgs(False)
						OnLostDestination(ee)
						If ee.Cancel Then
							isEnabled = False
						End If
						ee = Nothing
						Debug.WriteLine("Destination Not Found.")
						Throw New ApplicationException("Destination Not Found.")
					End If


					soc.Send(buffer, buffer.Length, Net.Sockets.SocketFlags.None)
					size = soc.Receive(cache, SocketFlags.None)

					' Only a first chunk longer than four bytes that starts with "http" in any
					' case is checked. A status other than 200 raises AuthorizationFailed, where a
					' handler either cancels or supplies a new account and password; a reply
					' without that prefix is accepted as it is.
					If size > 4 AndAlso (asc.GetString(cache, 0, 4).ToLower.StartsWith("http") AndAlso Not CheckStatusCodeForContinue(HandleResponseHeader(asc.GetString(cache, 0, size)))) Then
						Dim ea As New AuthorizationFailedEventArgs(False)
						ea.Account = Me.account
						ea.Password = Me.pwd
						OnAuthorizationFailed(ea)
						If ea.Cancel Then
							Me.isEnabled = False
						Else
							Me.account = ea.Account
							Me.pwd = ea.Password
						End If
						ea = Nothing
						Throw New ApplicationException("Not Authorized.")
					End If

					' Bytes from the first Receive, reply header included, are not stored, so
					' frame data starts with the next chunk.
					Me.ImageStream = New IO.MemoryStream
					Do While soc.Connected AndAlso Me.isEnabled

						size = soc.Receive(cache, SocketFlags.None)

						' A frame begins when a chunk holds the JPEG start-of-image bytes FF D8 at
						' offset myPrefixSize. For example, with a prefix of 16, a 1000-byte chunk
						' whose bytes 16 and 17 are FF and D8 closes the previous frame and starts
						' a new one from its other 984 bytes.
						If size > myPrefixSize + 2 AndAlso cache(myPrefixSize) = &HFF And cache(myPrefixSize + 1) = &HD8 Then
							Try
								' On the first marker of a connection the stream is still empty,
								' so decoding fails and LostFrame is raised instead of NewFrame.
								ImageStream.Position = 0
								Dim img As New Drawing.Bitmap(ImageStream)
								Dim efa As New FrameEventArgs(img)
								OnNewFrame(efa)
								efa = Nothing
							Catch ex As Exception
								OnLostFrame(EventArgs.Empty)
							End Try

							ImageStream = New IO.MemoryStream
							ImageStream.Write(cache, myPrefixSize, size - myPrefixSize)
						ElseIf size = 0 Then
							soc.Send(buffer, buffer.Length, SocketFlags.None)
						Else
							ImageStream.Write(cache, 0, size)
						End If

					Loop
				Catch ex As SocketException
					Debug.WriteLine(ex.Message)
					Debug.WriteLine(ex.StackTrace)
					Dim ea As New ComponentModel.CancelEventArgs(False)
					OnLostDestination(ea)
					' Retries go on unless the LostDestination handler cancels.
					Me.isEnabled = Not ea.Cancel
					ea = Nothing
				Catch ex As Exception
					Debug.WriteLine(ex.Message)
					Debug.WriteLine(ex.StackTrace)
				Finally
					If soc IsNot Nothing Then
						soc.Close()
					End If
				End Try
				Debug.WriteLine("Retrying....")
				' LostSignal is raised only while capture is still wanted; the thread then waits
				' one second before reconnecting.
				If Me.isEnabled Then OnLostSignal(EventArgs.Empty)
				Threading.Thread.Sleep(1000)
			Loop
		End Sub

		''' <summary>
		''' 处理帧头
		''' </summary>
		''' <param name="header">帧头字符串</param>
		''' <returns>返回状态码</returns>
		''' <remarks></remarks>
		Private Function HandleResponseHeader(ByVal header As String) As System.Net.HttpStatusCode
			Debug.WriteLine(header)
			'HTTP/1.1 200 DOE Full Control.
			Dim reader As New System.IO.StringReader(header)
			Dim ln1 As String = reader.ReadLine

			Dim ln1info = ln1.Split(" "c)
			Dim protocol As String = ln1info(0)
			' The second token of the status line is converted implicitly, so "HTTP/1.1 200 OK"
			' gives HttpStatusCode.OK. A line with fewer than three space-separated tokens throws
			' IndexOutOfRangeException, which the generic catch in getFrame turns into a retry.
			Dim statusCode As System.Net.HttpStatusCode = ln1info(1)
			Dim statusDescription As String = ln1info(2)

			Dim coll As New Specialized.NameValueCollection
			Dim tmpstr As String = String.Empty
			Dim tmp As String() = Nothing
			' Reads lines until ReadLine returns Nothing at the end of the text; a line with a
			' colon is stored as the trimmed text before and after its first colon, ending at any
			' second colon.
			Do
				tmpstr = reader.ReadLine
				If tmpstr Is Nothing Then
					Exit Do
				End If
				'Is end of header
				Debug.WriteLine(tmpstr)
				tmp = tmpstr.Split(":"c)
				If tmp.Length >= 2 Then
					coll.Add(tmp(0).Trim, tmp(1).Trim)
				End If
			Loop While Not tmpstr Is Nothing AndAlso Not tmpstr.Equals(ControlChars.CrLf)

			Return statusCode
		End Function

		''' <summary>
		''' 检测状态码
		''' </summary>
		''' <param name="code">状态码</param>
		''' <returns>是否为正确代码</returns>
		''' <remarks></remarks>
		Private Function CheckStatusCodeForContinue(ByVal code As HttpStatusCode) As Boolean
			Debug.WriteLine(code)
			' Select Case does not fall through, so only 200 OK reaches Return True; every other
			' listed code, and any unlisted one, ends at Return False.
			Select Case code
				Case HttpStatusCode.Continue
				Case HttpStatusCode.SwitchingProtocols
				Case HttpStatusCode.OK
					Return True
				Case HttpStatusCode.Created
				Case HttpStatusCode.Accepted
				Case HttpStatusCode.NonAuthoritativeInformation
				Case HttpStatusCode.NoContent
				Case HttpStatusCode.ResetContent
				Case HttpStatusCode.PartialContent
				Case HttpStatusCode.MultipleChoices
				Case HttpStatusCode.MovedPermanently
				Case HttpStatusCode.Found
				Case HttpStatusCode.SeeOther
				Case HttpStatusCode.NotModified
				Case HttpStatusCode.UseProxy
				Case HttpStatusCode.TemporaryRedirect
				Case HttpStatusCode.BadRequest
				Case HttpStatusCode.Unauthorized
				Case HttpStatusCode.PaymentRequired
				Case HttpStatusCode.Forbidden
				Case HttpStatusCode.NotFound
				Case HttpStatusCode.MethodNotAllowed
				Case HttpStatusCode.NotAcceptable
				Case HttpStatusCode.ProxyAuthenticationRequired
				Case HttpStatusCode.RequestTimeout
				Case HttpStatusCode.Conflict
				Case HttpStatusCode.Gone
				Case HttpStatusCode.LengthRequired
				Case HttpStatusCode.PreconditionFailed
				Case HttpStatusCode.RequestEntityTooLarge
				Case HttpStatusCode.RequestUriTooLong
				Case HttpStatusCode.UnsupportedMediaType
				Case HttpStatusCode.RequestedRangeNotSatisfiable
				Case HttpStatusCode.ExpectationFailed
				Case HttpStatusCode.InternalServerError
				Case HttpStatusCode.NotImplemented
				Case HttpStatusCode.BadGateway
				Case HttpStatusCode.ServiceUnavailable
				Case HttpStatusCode.GatewayTimeout
				Case HttpStatusCode.HttpVersionNotSupported
			End Select
			Return False
		End Function

		Private Function ToHex(ByVal data As Byte(), ByVal start As Integer, ByVal length As Integer) As String
			Dim str As String = String.Empty
			' Appends each byte as space-prefixed uppercase hex without padding and stops at the
			' array end. For example, bytes FF, D8 and 5 give " FF D8 5".
			For i As Integer = start To start + length - 1
				If i = data.Length Then Exit For
				str = str & " " & Hex(data(i))
			Next
			Return str
		End Function

		Private Function FindJFIF(ByVal data As Byte()) As Integer
			' Returns the first index whose byte is an ASCII hyphen, or -1; the last byte is not
			' examined.
			For i As Integer = 0 To data.Length - 2

				If data(i) = CByte(Asc("-"c)) And data(i) = CByte(Asc("-"c)) Then
					Return i
				End If
			Next
			Return -1
		End Function

		Private Function connectSocket(ByVal server As String, ByVal port As Integer) As Socket
			Dim soc As Socket = Nothing
			Dim ipInfo As IPHostEntry = Nothing
			Try
				ipInfo = Dns.GetHostEntry(server)
				' Tries the resolved addresses in order and stops at the first that connects. A
				' Connect that throws ends the loop, and the last socket made is returned
				' unconnected, so callers must check Connected.
				For Each addr As IPAddress In ipInfo.AddressList
					soc = New Socket(addr.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
					soc.Connect(New IPEndPoint(addr, port))
					If soc.Connected Then
						Exit For
					End If
				Next
			Catch ex As SocketException
				Debug.WriteLine("Source : " & ex.StackTrace)
				Debug.WriteLine("Message : " & ex.Message)
			Catch ex As Exception
				Debug.WriteLine("Source : " & ex.StackTrace)
				Debug.WriteLine("Message : " & ex.Message)
			End Try

			Return soc
		End Function

		Private Function resolveIPEndPoint(ByVal ip As String, ByVal port As Integer) As System.Net.IPEndPoint
			' Parses a literal IP address without a DNS lookup; text that is not an address throws
			' FormatException.
			Return New IPEndPoint(System.Net.IPAddress.Parse(ip), port)
		End Function

		Protected Function Send(ByVal msg As String) As Boolean

			' Builds the same kind of request as getFrame, except that the credentials are encoded
			' with the system default encoding instead of ASCII.
			Dim hd As String = "GET " & msg & " HTTP/1.1" & ControlChars.CrLf & "Host: " & Me.server & ControlChars.CrLf & "Connection: Close" & ControlChars.CrLf & "Authorization: Basic " & Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(String.Format("{0}:{1}", account, pwd))) & ControlChars.CrLf & ControlChars.CrLf

			Dim buffer() As Byte = System.Text.Encoding.ASCII.GetBytes(hd)

			Try

				Dim soc As Sockets.Socket
				If myEndPoint Is Nothing Then
					soc = Me.connectSocket(Me.server, Me.port)
				Else
					soc = New System.Net.Sockets.Socket(Me.myEndPoint.AddressFamily, Net.Sockets.SocketType.Stream, Net.Sockets.ProtocolType.Tcp)
					soc.Connect(myEndPoint)
				End If
				If soc Is Nothing Then Return False

				' Sends and closes without reading any reply, so True only means the request bytes
				' were handed to the socket.
				soc.Send(buffer, buffer.Length, SocketFlags.None)
				soc.Close()
				Return True
			Catch ex As Exception
				Return False
			End Try

		End Function

		Public Overrides ReadOnly Property HasHTTPService() As Boolean
			Get
				Return True
			End Get
		End Property

		Public Overrides ReadOnly Property HTTPServiceURL() As Uri
			Get
				Return Me.myURL
			End Get
		End Property
		#End Region
	End Class
End Namespace
