' Builds a video feed from single HTTP pictures: a thread runs downloadImage, which requests a
' picture, decodes it, raises NewFrame and sleeps for _interval milliseconds. Enable starts that
' thread, Disable aborts and joins it, and Running drops a finished thread so Enable can start
' again. Interval and setRate both change the pause. CSSnapshot_QNAP replaces downloadImage with a
' timed read that skips the first bytes of each body, and it reports the helper URI as its HTTP
' service address.
Imports System.Threading
Imports System.Net
Imports com.telvetia.VideoCapture.Functions

Namespace Sources
	''' <summary>
	''' 快照拉取方式实现
	''' </summary>
	''' <remarks></remarks>
	Friend Class CSSnapshot
		Inherits NetworkChannelSource
		Implements IRatable

		#Region "Variables"

		''' <summary>
		''' 下载图像线程
		''' </summary>
		''' <remarks></remarks>
		Protected _trd As Thread

		''' <summary>
		''' 图片地址
		''' </summary>
		''' <remarks></remarks>
		Protected _url As String

		''' <summary>
		''' 账户
		''' </summary>
		''' <remarks></remarks>
		Protected _account As String

		''' <summary>
		''' 密码
		''' </summary>
		''' <remarks></remarks>
		Protected _pwd As String

		''' <summary>
		''' 请求方式
		''' </summary>
		''' <remarks></remarks>
		Protected _method As String

		''' <summary>
		''' 是否已销毁
		''' </summary>
		''' <remarks></remarks>
		Protected _isDisposed As Boolean = False

		''' <summary>
		''' 当前状态
		''' </summary>
		''' <remarks></remarks>
		Protected _crtStus As ChannelStatus

		''' <summary>
		''' 图像流
		''' </summary>
		''' <remarks></remarks>
		Protected _vdoStream As System.IO.Stream

		''' <summary>
		''' 拉取间隔
		''' </summary>
		''' <remarks></remarks>
		Protected _interval As Integer = 33

		''' <summary>
		''' 是否存在信号
		''' </summary>
		''' <remarks></remarks>
		Protected _signal As Boolean = False

		#End Region

		Protected Overridable Sub downloadImage()
			Dim ic As New NetworkCredential(Me._account, Me._pwd)
			Dim img As Drawing.Image = Nothing
			' Loops until a forced Dispose sets _isDisposed. After a failed request the next try
			' follows at once, with no interval pause.
			Do While Not Me._isDisposed
				Try
					Dim req As System.Net.HttpWebRequest = WebRequest.Create(Me._url)
					req.Method = "GET"
					req.Credentials = ic

					' The picture is copied out of the response, which is then closed so its
					' connection is freed; the copy is the video stream that GetVideoStream returns.
					Using res As WebResponse = req.GetResponse
						Me._vdoStream = New IO.MemoryStream
						res.GetResponseStream.CopyTo(Me._vdoStream)
					End Using
					Me._vdoStream.Position = 0

					img = New System.Drawing.Bitmap(_vdoStream)
					OnNewFrame(New FrameEventArgs(img))
					_signal = True

					' The bitmap is disposed as soon as the NewFrame handlers return, so a handler
					' that keeps the picture must copy it.
					img.Dispose()
					img = Nothing
					Thread.Sleep(Me._interval)
				Catch ex As Exception
					OnLostFrame(EventArgs.Empty)
					_signal = False
				End Try

			Loop
		End Sub

		#Region "Constructors"

		Public Sub New(ByVal helper As NetworkDeviceConfigureHelper)
			MyBase.New(helper)
			Me._url = helper.URI.ToString
			Me._crtStus = ChannelStatus.Disabled
			Me._account = helper.Account
			Me._pwd = helper.Password
			Me._method = "GET"
			Me._interval = 33
		End Sub

		Public Sub New(ByVal helper As NetworkFileConfigureHelper)
			MyBase.New(helper)
			Me._url = helper.URI.ToString
			Me._crtStus = ChannelStatus.Disabled
			Me._account = helper.Account
			Me._pwd = helper.Password
			Me._method = "GET"
			Me._interval = 33
		End Sub

		#End Region

		#Region "Properties"

		Public Property Interval() As Integer
			Get
				Return Me._interval
			End Get
			Set(ByVal value As Integer)
				Me._interval = value
			End Set
		End Property

		#End Region


		Protected Overrides Sub Dispose(ByVal isForce As Boolean)
			Disable()

			If isForce Then
				GC.SuppressFinalize(Me)
				' Only a forced dispose sets the flag, after Disable; a later Enable then starts a
				' thread whose loop ends at once.
				Me._isDisposed = True
			End If
		End Sub

		Private ReadOnly Property Running() As Boolean
			Get
				If _trd Is Nothing Then
					Return False
				End If

				' Join(0) returns True once the thread has ended; the reference is then dropped so
				' Enable can start a new thread.
				If Not _trd.Join(0) = True Then
					Return True
				Else
					_trd = Nothing
					Return False
				End If
			End Get
		End Property

		Private Sub WaitForStop()
			If _trd Is Nothing Then
				Return
			End If
			' Waits without a time limit for the aborted thread to end.
			_trd.Join()
			_trd = Nothing
		End Sub

		Public Overrides Sub Disable()
			If Not Running Then Return
			Me._trd.Abort()
			WaitForStop()
		End Sub

		Public Overrides Sub Enable()
			' Prevents a second thread. This thread is not marked background, so it keeps the
			' process running until Disable stops it.
			If _trd IsNot Nothing Then Return
			_trd = New Thread(AddressOf downloadImage)
			_trd.Name = _url
			_trd.Start()
		End Sub


		Public Overrides Function GetAudioStream() As System.IO.Stream
			Throw New NotSupportedException("Audio not supported in this channel")
		End Function

		Public Overrides Function GetVideoStream() As System.IO.Stream
			Return Me._vdoStream
		End Function

		Public Overrides ReadOnly Property Signal() As Boolean
			Get
				Return Me._signal
			End Get
		End Property

		Public Overrides ReadOnly Property Status() As ChannelStatus
			Get
				If Running Then Return ChannelStatus.Enabled
				Return ChannelStatus.Disabled
			End Get
		End Property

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

		Public Sub setRate(ByVal rate As Double) Implements Functions.IRatable.setRate
			' The quotient is rounded to whole milliseconds: a rate of 30 gives 33.33, stored as
			' 33, so getRate then reports about 30.3. A rate of 0 gives infinity, which the
			' Integer conversion rejects with an OverflowException.
			Me._interval = 1000 / rate
		End Sub

		Public Function getRate() As Double Implements Functions.IRatable.getRate
			' Floating-point division, so an interval of 0 yields infinity rather than an
			' exception.
			Return 1000 / Me._interval
		End Function

		Public Overrides ReadOnly Property HasHTTPService() As Boolean
			Get
				Return False
			End Get
		End Property

		Public Overrides ReadOnly Property HTTPServiceURL() As System.Uri
			Get
				' HasHTTPService is False here, so there is no address to return.
				Throw New NotSupportedException
			End Get
		End Property

	End Class

	''' <summary>
	''' QNAP 快照实现
	''' </summary>
	''' <remarks></remarks>
	Friend Class CSSnapshot_QNAP
		Inherits CSSnapshot

		''' <summary>
		''' Full helper URI, path included, returned as the HTTP service address.
		''' </summary>
		Private myLoc As System.Uri

		Public Sub New(ByVal helper As NetworkDeviceConfigureHelper)
			MyBase.New(helper)
			Me.myLoc = helper.URI
		End Sub

		Public Sub New(ByVal helper As NetworkFileConfigureHelper)
			MyBase.New(helper)
			Me.myLoc = helper.URI
		End Sub

		Protected Overrides Sub downloadImage()
			Dim bufferSize As Integer = 8192
			' New Byte(8192) holds 8193 elements; each Read asks for at most 8192.
			Dim buffer As Byte() = New Byte(bufferSize) {}

			Do While Not Me._isDisposed
				Try
					Dim req As System.Net.HttpWebRequest = WebRequest.Create(_url)
					req.Method = _method
					' A request that gets no response within 2000 ms throws, which counts as a
					' lost frame.
					req.Timeout = 2000
					Dim size As Integer
					Dim im As New IO.MemoryStream()
					' Closing the stream, also when a read fails, frees the response's connection.
					Using stream As IO.Stream = req.GetResponse().GetResponseStream()
						' Discards up to the first 8 bytes of the body before the picture data;
						' Read may return fewer.
						stream.Read(New Byte(8) {}, 0, 8)
						Do
							size = stream.Read(buffer, 0, bufferSize)
							If size = 0 Then
								Exit Do
							End If
							im.Write(buffer, 0, size)
						Loop
					End Using
					im.Position = 0
					' As in the base class, the bitmap is disposed once NewFrame returns.
					Dim img As New System.Drawing.Bitmap(im)
					OnNewFrame(New FrameEventArgs(img))
					img.Dispose()
					' The memory stream becomes the video stream only after its frame has decoded.
					Me._vdoStream = im
					_signal = True

					Thread.Sleep(Me._interval)

				Catch ex As Exception
					OnLostFrame(EventArgs.Empty)
					_signal = False
				End Try
			Loop
		End Sub

		Public Overrides ReadOnly Property HasHTTPService() As Boolean
			Get
				Return True
			End Get
		End Property

		Public Overrides ReadOnly Property HTTPServiceURL() As System.Uri
			Get
				Return Me.myLoc
			End Get
		End Property

	End Class
End Namespace
