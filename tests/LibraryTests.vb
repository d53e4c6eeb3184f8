Imports System.Collections.Specialized
Imports System.ComponentModel
Imports CameraStandIn
Imports com.telvetia.VideoCapture
Imports com.telvetia.VideoCapture.Functions

''' <summary>
''' xUnit makes a new instance for each test, so every test gets its own camera server and source
''' list, and Dispose runs after the test whether it passed or failed.
''' </summary>
Public Class LibraryTests
    Implements IDisposable

    ''' <summary>
    ''' The server only accepts ACCOUNT with PASSWORD, so tests that pass "wrong" expect to be
    ''' refused.
    ''' </summary>
    Private ReadOnly camera As New CameraServer(0, ACCOUNT, PASSWORD)
    ''' <summary>
    ''' Every source made through Create is recorded here, so Dispose can release it even when an
    ''' assertion fails partway through a test.
    ''' </summary>
    Private ReadOnly sources As New List(Of ChannelSource)

    ''' <summary>
    ''' Sources are released first and the server is stopped last, so the server goes away only
    ''' after every source tied to it is disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each src As ChannelSource In sources
            src.Dispose()
        Next
        camera.Stop()
    End Sub

    ''' <summary>
    ''' A Nothing result is returned as it is but not recorded, so Dispose never meets a null entry.
    ''' </summary>
    Private Function Create(ByVal type As String, ByVal ParamArray args As String()) As ChannelSource
        Dim src As ChannelSource = ChannelSourceProvider.CreateChannelSource(type, args)
        If src IsNot Nothing Then sources.Add(src)
        Return src
    End Function

    ''' <summary>
    ''' The arguments CreateChannelSource takes for each kind of type, pointed at the stand-in.
    ''' </summary>
    Private Function CreateForStandIn(ByVal type As String, ByVal pwd As String) As ChannelSource
        ' The port is read from the running server rather than fixed, so every address below
        ' follows whatever port it listens on.
        Dim host As String = "127.0.0.1:" & camera.Port
        ' Each group of types takes a different argument shape: Image File a full http URL to a
        ' picture, M-JPEG File a host:port path with no scheme, and all other types host:port with
        ' the account and password.
        Select Case type
            Case "Image File"
                Return Create(type, "http://" & host & "/test.jpg", ACCOUNT, pwd)
            Case "M-JPEG File"
                Return Create(type, host & "/stream.mjpg", ACCOUNT, pwd)
            ' These five types take host, port and channel "1" as separate arguments.
            Case "iCATcher", "StreamServer", "EzVision", "Vio-Card 100", "VioGate 100"
                Return Create(type, "127.0.0.1", CStr(camera.Port), "1", ACCOUNT, pwd)
            Case Else
                Return Create(type, host, ACCOUNT, pwd)
        End Select
    End Function

    <Fact>
    Public Sub HelperProviderListsSortsResetsAndMakesSources()
        ' There must be one helper for each supported device, and as many channel helpers as
        ' helpers; the loop checks each neighbouring pair to confirm they are ordered by Label
        ' under the current culture.
        Dim helpers As ConfigureHelper() = ConfigureHelperProvider.GetConfigureHelpers()
        Assert.Equal(ConfigureHelperProvider.GetSupportedDevices().Count, helpers.Length)
        Assert.Equal(helpers.Length, ConfigureHelperProvider.GetChannelConfigureHelpers().Count)
        For i As Integer = 1 To helpers.Length - 1
            Assert.True(String.Compare(helpers(i - 1).Label, helpers(i).Label, StringComparison.CurrentCulture) <= 0)
        Next

        ' Fetching a helper by name resets its fields but keeps its preset "Further".
        Dim nc800 As NetworkDeviceConfigureHelper = CType(ConfigureHelperProvider.GetChannelConfigureHelper("NC800"), NetworkDeviceConfigureHelper)
        ' These values are set only so the second fetch can be seen to wipe them.
        nc800.SetValue("Host", "http://127.0.0.1:1")
        nc800.Account = "someone"
        nc800 = CType(ConfigureHelperProvider.GetChannelConfigureHelper("NC800"), NetworkDeviceConfigureHelper)
        Assert.Equal("", nc800.GetValue("Host"))
        Assert.Equal("", nc800.Account)
        Assert.Equal("20", nc800.FurtherInfomation)
        ' An unknown name gives Nothing, not an exception.
        Assert.Null(ConfigureHelperProvider.GetChannelConfigureHelper("No such camera"))

        ' The helper that was just reset is pointed at the live server; GetChannelSource builds a
        ' source without starting it, which is why Status reads Disabled.
        nc800.SetValue("Host", "http://127.0.0.1:" & camera.Port)
        Dim src As ChannelSource = ConfigureHelperProvider.GetChannelSource(nc800)
        ' This source was not made through Create, so it is recorded here by hand for Dispose.
        sources.Add(src)
        Assert.IsAssignableFrom(Of ISupportPTZ)(src)
        Assert.Equal(ChannelStatus.Disabled, src.Status)

        ' The account and password go into the stream's address escaped.
        nc800.Account = "ad&min"
        nc800.Password = "a#b"
        ' Worked example: & is sent as %26 and # as %23, the fields are joined with ?, and a fixed
        ' webcamPWD value follows the password.
        Assert.Equal("/cgi-bin/Stream?Video?Acc=ad%26min?Pwd=a%23b?webcamPWD=RootCookie00000", nc800.URI.PathAndQuery)
    End Sub

    <Fact>
    Public Sub EverySupportedTypeStreamsThroughItsOwnSourceClass()
        ' Maps each supported type to the class name its source must have; several types share one
        ' class, for example Image File and three servers all use CSSnapshot.
        Dim expected As New Dictionary(Of String, String) From {
            {"Image File", "CSSnapshot"}, {"iCATcher", "CSSnapshot"}, {"EzVision", "CSSnapshot"}, {"StreamServer", "CSSnapshot"},
            {"Vio-Card 100", "CSSnapshot_QNAP"}, {"VioGate 100", "CSSnapshot_QNAP"},
            {"M-JPEG File", "CSMJPG_Classic"}, {"210A", "CSMJPG_Classic"}, {"211A", "CSMJPG_Classic"}, {"212", "CSMJPG_Classic"}, {"232+", "CSMJPG_Classic"},
            {"ISSC", "CSMJPG_ISSC"}, {"M6830", "CSMJPG_M6830"}, {"NC800", "CSMJPG_NC8XX"}, {"M6810", "CSMJPG_M68XX"}, {"M6820", "CSMJPG_M68XX"},
            {"NC1200", "CSMJPG_NC1200"}, {"CIC-901W", "CSMJPG_NC1200"}, {"CIC-901L", "CSMJPG_NC1200"}, {"NC1600", "CSMJPEG_StaticPrefix"}}
        Dim types As String() = ChannelSourceProvider.GetSupportedSourceType()
        ' Both lists are compared after sorting, so the order GetSupportedSourceType returns does
        ' not matter, but a missing type or an extra one fails.
        Assert.Equal(expected.Keys.OrderBy(Function(k) k), types.OrderBy(Function(k) k))
        For Each type As String In types
            Dim src As ChannelSource = CreateForStandIn(type, PASSWORD)
            Assert.True(src IsNot Nothing, type & " makes no source")
            Assert.Equal(expected(type), src.GetType().Name)
            ' Waiting for two frames shows that the stream keeps going past the first picture; the
            ' server's pictures are 320 by 240.
            Assert.True(WaitForFrames(src, 2), type & " shows no frames")
            Assert.Equal(320, src.CurrentWidth)
            Assert.Equal(240, src.CurrentHeight)
            ' Each source is released before the next type is tried.
            src.Dispose()
        Next
        Assert.Empty(ChannelSourceProvider.GetLocalDeviceList())
    End Sub

    <Fact>
    Public Sub MJpegStreamEnablesDisablesAndRestarts()
        ' The source has been created but not started, so it has no signal yet; after
        ' WaitForFrames it reads Enabled with a signal.
        Dim src As NetworkChannelSource = CType(CreateForStandIn("210A", PASSWORD), NetworkChannelSource)
        Assert.False(src.Signal)
        Assert.True(WaitForFrames(src, 3))
        Assert.Equal(ChannelStatus.Enabled, src.Status)
        Assert.True(src.Signal)
        Assert.True(src.VideoSupported)
        Assert.False(src.AudioSupported)
        ' The source is video only, so asking it for audio throws InvalidOperationException.
        Assert.Throws(Of InvalidOperationException)(Function() src.GetAudioStream())
        ' HTTPServiceURL is the root of the host:port given at creation, with a trailing slash.
        Assert.Equal(New Uri("http://127.0.0.1:" & camera.Port & "/"), src.HTTPServiceURL)
        ' GetVideoStream returns a picture that decodes, here 320 wide.
        Using picture As New Bitmap(src.GetVideoStream())
            Assert.Equal(320, picture.Width)
        End Using

        ' After Disable, WaitForFrames has to bring the stream back, which shows that a stopped
        ' source can start again.
        src.Disable()
        Assert.Equal(ChannelStatus.Disabled, src.Status)
        Assert.True(WaitForFrames(src, 2), "No frames after Enable follows Disable")
    End Sub

    <Fact>
    Public Sub WrongPasswordAsksAndStreamsWithTheGivenCredentials()
        ' The handler receives the refused account and password, and whatever it writes to
        ' e.Password is used for the retry.
        Dim src As ChannelSource = CreateForStandIn("210A", "wrong")
        Dim asked As New List(Of String)
        AddHandler src.AuthorizationFailed, Sub(s, e)
                                                asked.Add(e.Account & ":" & e.Password)
                                                e.Password = PASSWORD
                                            End Sub
        Assert.True(WaitForFrames(src, 2))
        ' Exactly one request means the retry with PASSWORD succeeded and the handler was not
        ' called again.
        Assert.Equal({ACCOUNT & ":wrong"}, asked)
    End Sub

    <Fact>
    Public Sub CancelledAuthorizationStopsEveryStreamKind()
        ' Going by the map above, 210A streams through CSMJPG_Classic and NC1600 through
        ' CSMJPEG_StaticPrefix, so both stream classes are covered.
        For Each type As String In {"210A", "NC1600"}
            Dim src As ChannelSource = CreateForStandIn(type, "wrong")
            Dim asked As Integer = 0
            AddHandler src.AuthorizationFailed, Sub(s, e)
                                                    asked += 1
                                                    ' Setting Cancel stops the source instead of letting
                                                    ' it retry; the wait checks that it was asked once
                                                    ' and ended Disabled.
                                                    e.Cancel = True
                                                End Sub
            src.Enable()
            Assert.True(WaitFor(Function() asked = 1 AndAlso src.Status = ChannelStatus.Disabled), type)
        Next
    End Sub

    <Fact>
    Public Sub UnreachableCameraRaisesLostDestinationUntilCancelled()
        ' The port is saved before the server stops, so the source points at a port where nothing
        ' answers.
        Dim port As Integer = camera.Port
        camera.Stop()
        Dim src As ChannelSource = Create("210A", "127.0.0.1:" & port, ACCOUNT, PASSWORD)
        Dim lost As Integer = 0
        Dim signalLost As Integer = 0
        AddHandler src.LostSignal, Sub(s, e) signalLost += 1
        ' LostDestination is raised again as long as the handler leaves Cancel false; Cancel
        ' becomes true on the second call, so the source must give up after exactly two, having
        ' raised LostSignal once.
        AddHandler src.LostDestination, Sub(s, e)
                                            lost += 1
                                            e.Cancel = lost >= 2
                                        End Sub
        src.Enable()
        Assert.True(WaitFor(Function() src.Status = ChannelStatus.Disabled))
        Assert.Equal(2, lost)
        Assert.Equal(1, signalLost)
    End Sub

    <Fact>
    Public Sub PanAndTiltSendTheCameraCommands()
        ' NC800 commands reach the server after the call returns, so the position is polled with
        ' WaitFor, while the M6830 position further down is checked straight after each call.
        Dim nc800 As ISupportPTZ = CType(CreateForStandIn("NC800", PASSWORD), ISupportPTZ)
        Assert.Equal(PTZType.Hardware, nc800.Pan(2))
        Assert.Equal(PTZType.Hardware, nc800.Tilt(-1))
        Assert.True(WaitFor(Function() camera.Pan = 2 AndAlso camera.Tilt = -1))
        nc800.ResetPT()
        Assert.True(WaitFor(Function() camera.Pan = 0 AndAlso camera.Tilt = 0))
        ' NC800 does not zoom and reports Failed.
        Assert.Equal(PTZType.Failed, nc800.Zoom(1))

        Dim m6830 As ISupportPTZ = CType(CreateForStandIn("M6830", PASSWORD), ISupportPTZ)
        ' FocusTo moves the M6830 to the given point, here pan -1 and tilt 2.
        Assert.Equal(PTZType.Hardware, m6830.FocusTo(New Point(-1, 2), 0))
        Assert.Equal(-1, camera.Pan)
        Assert.Equal(2, camera.Tilt)
        m6830.Reset()
        Assert.Equal(0, camera.Pan)
        Assert.Equal(0, camera.Tilt)

        ' With the wrong password the camera refuses both moves, so the pan stays at 0 from the
        ' Reset above.
        Dim refused As ISupportPTZ = CType(CreateForStandIn("M6830", "wrong"), ISupportPTZ)
        Assert.Equal(PTZType.Failed, refused.Pan(1))
        Assert.Equal(PTZType.Failed, refused.FocusTo(New Point(1, 0), 0))
        Assert.Equal(0, camera.Pan)
    End Sub

    <Fact>
    Public Sub NC1200PictureSettingsReadAndWriteTheCamera()
        ' The interface and the camera use different scales: Brightness 50 is stored as "47",
        ' Contrast 100 as "20", and after RestoreDefault the camera holds "32" while Brightness
        ' reads 0.
        Dim nc1200 As ChannelSource = CreateForStandIn("NC1200", PASSWORD)
        Dim picture As IImageFormatConfiguratable = CType(nc1200, IImageFormatConfiguratable)
        Dim rate As IRatable = CType(nc1200, IRatable)
        Assert.Equal(70, picture.Quality)
        Assert.Equal(0, picture.Brightness)
        Assert.Equal(10, rate.getRate())

        picture.Brightness = 50
        Assert.Equal("47", camera.GetSetting("brightness"))
        Assert.Equal(50, picture.Brightness)
        picture.Contrast = 100
        Assert.Equal("20", camera.GetSetting("contrast"))
        picture.Hue = 50
        picture.Sharpness = 100
        picture.Saturation = 0
        picture.Gamma = 100
        Assert.Equal({"90", "79", "0", "19"}, {"hue", "sharpness", "saturation", "gamma"}.Select(Function(k) camera.GetSetting(k)))
        ' Quality 75 still reads back as 70, so not every level is accepted; 90 is stored as
        ' compression "2".
        picture.Quality = 75
        Assert.Equal(70, picture.Quality)
        picture.Quality = 90
        Assert.Equal("2", camera.GetSetting("compression"))

        ' The rate is kept within limits: 40 reads back as 30, and 0 is stored as framerate "1".
        rate.setRate(40)
        Assert.Equal(30, rate.getRate())
        rate.setRate(0)
        Assert.Equal("1", camera.GetSetting("framerate"))

        picture.RestoreDefault()
        Assert.Equal("32", camera.GetSetting("brightness"))
        Assert.Equal(0, picture.Brightness)
        ' The frame rate is reached through IRatable; through this interface FrameRate throws.
        Assert.Throws(Of NotSupportedException)(Function() picture.FrameRate)
    End Sub

    <Fact>
    Public Sub SnapshotRateSetsTheInterval()
        ' Declared as Object so that Interval, which IRatable does not have, is reached by late
        ' binding.
        Dim snapshot As Object = CreateForStandIn("Image File", PASSWORD)
        Dim rate As IRatable = CType(snapshot, IRatable)
        ' Interval is in milliseconds per frame and the rate in frames per second: rate 4 gives
        ' 1000 / 4 = 250, and an interval of 500 reads back as rate 2.
        Assert.Equal(33, snapshot.Interval)
        rate.setRate(4)
        Assert.Equal(250, snapshot.Interval)
        Assert.Equal(4, rate.getRate())
        snapshot.Interval = 500
        Assert.Equal(2, rate.getRate())
    End Sub

    <Fact>
    Public Sub RefusedSnapshotLosesFramesUntilDisabled()
        ' Each refused fetch raises LostFrame and the source keeps trying; more than three losses
        ' shows it did not stop by itself, and Disable still ends it.
        Dim src As ChannelSource = CreateForStandIn("Image File", "wrong")
        Dim lostFrames As Integer = 0
        AddHandler src.LostFrame, Sub(s, e) lostFrames += 1
        src.Enable()
        Assert.True(WaitFor(Function() lostFrames > 3))
        Assert.False(src.Signal)
        src.Disable()
        Assert.Equal(ChannelStatus.Disabled, src.Status)
    End Sub

    <Fact>
    Public Sub BlockCollectionRaisesChangesAndRefusesOtherTypes()
        ' Add, Insert, setting an item and Remove each raise BlocksChanged once, giving 4; after
        ' Remove, the rectangle that was set at index 1 has moved to index 0.
        Dim blocks As New BlockCollection
        Dim changes As Integer = 0
        AddHandler blocks.BlocksChanged, Sub(e) changes += 1
        blocks.Add(New Rectangle(0, 0, 10, 10))
        blocks.Insert(0, New Rectangle(5, 5, 5, 5))
        blocks(1) = New Rectangle(1, 1, 1, 1)
        blocks.Remove(New Rectangle(5, 5, 5, 5))
        Assert.Equal(4, changes)
        Assert.Equal(0, blocks.IndexOf(New Rectangle(1, 1, 1, 1)))
        ' Through the non-generic IList, a string or Nothing is refused with ArgumentException,
        ' and the count stays at 1.
        Assert.Throws(Of ArgumentException)(Function() CType(blocks, IList).Add("not a rectangle"))
        Assert.Throws(Of ArgumentException)(Sub() CType(blocks, IList)(0) = Nothing)
        Assert.Equal(1, blocks.Count)
    End Sub
End Class
