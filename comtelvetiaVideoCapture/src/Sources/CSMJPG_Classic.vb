Imports System.Net

Namespace Sources
	''' <summary>
	''' Reads a multipart (multipart/x-mixed-replace) M-JPEG stream over HTTP. Each part holds one
	''' JPEG picture, which runs from the JPEG start-of-image marker to the next boundary.
	''' </summary>
	Friend Class CSMJPG_Classic
		Inherits NetworkChannelSource

		#Region "Variables"

		Protected myURL As Uri
		Protected account As String
		Protected pwd As String
		Protected ImageStream As System.IO.Stream
		Protected isEnabled As Boolean
		Protected isSignal As Boolean
		Protected trdMain As Threading.Thread
		Private myRequest As WebRequest

		''' <summary>
		''' A part larger than this is dropped as a lost frame.
		''' </summary>
		Private myBufferSize As Integer = 524288

		Private Shared ReadOnly JPEG_HEADER As Byte() = {&HFF, &HD8, &HFF}

		#End Region

		Public Sub New(ByVal helper As NetworkDeviceConfigureHelper)
			MyBase.New(helper)
			Me.myURL = helper.URI
			Me.account = helper.Account
			Me.pwd = helper.Password
		End Sub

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
				Return isSignal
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

		Public Overrides ReadOnly Property HasHTTPService() As Boolean
			Get
				Return True
			End Get
		End Property

		Public Overrides ReadOnly Property HTTPServiceURL() As Uri
			Get
				Return New Uri(myURL.Scheme & "://" & myURL.Authority)
			End Get
		End Property

		#End Region

		#Region "Methods"

		Public Overrides Sub Enable()
			If isEnabled OrElse trdMain IsNot Nothing Then
				Return
			End If

			trdMain = New Threading.Thread(AddressOf getFrame)
			trdMain.Name = myURL.Host
			trdMain.IsBackground = True
			isEnabled = True
			trdMain.Start()
		End Sub

		''' <summary>
		''' Closing the request ends a blocked read. The thread gets two seconds to finish before it
		''' is aborted; the reference is dropped so Enable can start again.
		''' </summary>
		Public Overrides Sub Disable()
			isEnabled = False
			Dim req As WebRequest = myRequest
			If req IsNot Nothing Then req.Abort()

			Dim trd As Threading.Thread = trdMain
			trdMain = Nothing
			If trd IsNot Nothing AndAlso trd IsNot Threading.Thread.CurrentThread Then
				If Not trd.Join(2000) Then trd.Abort()
			End If
		End Sub

		Protected Overrides Sub Dispose(ByVal isForce As Boolean)
			Try
				Disable()
			Catch ex As Exception
				Debug.WriteLine(ex.Message)
			End Try
			If isForce Then
				GC.SuppressFinalize(Me)
			End If
		End Sub

		Public Overrides Function GetAudioStream() As System.IO.Stream
			Throw New InvalidOperationException("Audio stream is not supported.")
		End Function

		Public Overrides Function GetVideoStream() As System.IO.Stream
			Return Me.ImageStream
		End Function

		''' <summary>
		''' Each pass is one connection. While enabled, a failed or dropped connection is retried
		''' after a one-second pause.
		''' </summary>
		Protected Sub getFrame()
			Do While Me.isEnabled
				Dim res As WebResponse = Nothing
				Try
					Dim req As WebRequest = WebRequest.Create(myURL)
					req.Credentials = New NetworkCredential(Me.account, Me.pwd)
					myRequest = req
					res = req.GetResponse()
					readStream(res.GetResponseStream(), getBoundary(res.ContentType))
				Catch ex As WebException When TypeOf ex.Response Is HttpWebResponse AndAlso _
				  CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.Unauthorized
					ex.Response.Close()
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
				Catch ex As Exception
					Debug.WriteLine(ex.Message)
					If Me.isEnabled Then
						Dim ee As New ComponentModel.CancelEventArgs(False)
						OnLostDestination(ee)
						If ee.Cancel Then Me.isEnabled = False
					End If
				Finally
					myRequest = Nothing
					If res IsNot Nothing Then res.Close()
				End Try
				isSignal = False
				If Me.isEnabled Then
					OnLostSignal(EventArgs.Empty)
					Threading.Thread.Sleep(1000)
				End If
			Loop
		End Sub

		''' <summary>
		''' Returns the boundary line of the Content-Type, with the leading "--" the parts carry.
		''' </summary>
		Private Function getBoundary(ByVal contentType As String) As Byte()
			Dim i As Integer = contentType.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase)
			If i < 0 Then Throw New ApplicationException("No boundary in " & contentType)
			Dim boundary As String = contentType.Substring(i + 9).Split(";"c)(0).Trim().Trim(""""c)
			If Not boundary.StartsWith("--") Then boundary = "--" & boundary
			Return Text.Encoding.ASCII.GetBytes(boundary)
		End Function

		''' <summary>
		''' Cuts each picture out of the stream: from the JPEG marker to the next boundary.
		''' </summary>
		Private Sub readStream(ByVal stream As IO.Stream, ByVal boundary As Byte())
			Dim buffer(myBufferSize - 1) As Byte
			Dim total As Integer = 0
			Dim start As Integer = -1
			Do While Me.isEnabled
				If total = buffer.Length Then
					' The part does not fit: it is dropped and the search starts again.
					OnLostFrame(EventArgs.Empty)
					total = 0
					start = -1
				End If
				Dim size As Integer = stream.Read(buffer, total, buffer.Length - total)
				If size = 0 Then Throw New IO.IOException("Stream closed.")
				total += size

				Do
					If start < 0 Then
						start = ByteArrayUtils.Find(buffer, JPEG_HEADER, 0, total)
						If start < 0 Then
							' Keeps the last bytes, which may hold the beginning of a marker.
							Dim keep As Integer = Math.Min(total, JPEG_HEADER.Length - 1)
							Array.Copy(buffer, total - keep, buffer, 0, keep)
							total = keep
							Exit Do
						End If
					End If
					Dim stop_ As Integer = ByteArrayUtils.Find(buffer, boundary, start, total - start)
					If stop_ < 0 Then Exit Do

					Dim picture As New IO.MemoryStream(stop_ - start)
					picture.Write(buffer, start, stop_ - start)
					picture.Position = 0
					Dim img As Drawing.Bitmap = Nothing
					Try
						img = New Drawing.Bitmap(picture)
					Catch ex As ArgumentException
						OnLostFrame(EventArgs.Empty)
					End Try
					If img IsNot Nothing Then
						Me.ImageStream = picture
						isSignal = True
						OnNewFrame(New FrameEventArgs(img))
					End If

					total -= stop_
					Array.Copy(buffer, stop_, buffer, 0, total)
					start = -1
				Loop
			Loop
		End Sub

		#End Region
	End Class
End Namespace
