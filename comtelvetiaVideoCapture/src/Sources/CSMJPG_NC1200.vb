' Adds device-side image settings and frame rate to an MJPEG source, all read from and written to
' the device's imagectrl CGI pages. UpdateImageSettings downloads getimagectrl.cgi, parses its
' key=value lines into mySettings and marks the cache as filled. Getters, and each new frame,
' trigger that download until one succeeds. A revive signal and every setter download it again.
' Setters send one setimagectrl.cgi request and then reload, so the cache shows what the device
' reports rather than what was sent. Properties the device lacks either throw
' NotSupportedException or ignore the value, and their Supported flags return False.
Imports System.Drawing.Imaging
Imports com.telvetia.VideoCapture.Functions
Imports System.Collections.Specialized
Namespace Sources
''' <summary>
''' 带视频设置项的设备
''' </summary>
''' <remarks></remarks>
Partial Friend Class CSMJPG_NC1200
    Inherits CSMJPEG_StaticPrefix
    Implements IImageFormatConfiguratable, IRatable
    '1.是否有配置接口
    Protected myLoc As Uri
    ''' <summary>
    ''' Cache of the last getimagectrl.cgi reply, with keys and values lowercased. Every getter
    ''' fills it first if no download has succeeded yet.
    ''' </summary>
    Protected mySettings As NameValueCollection
    ''' <summary>
    ''' Becomes True only after a download whose parse completes; if the download throws, it stays
    ''' False and the next frame or getter tries again.
    ''' </summary>
    Private IsSettingUpdated As Boolean = False
    Sub New(ByVal helper As NetworkDeviceConfigureHelper)
        MyBase.New(helper)
        myLoc = helper.URI
    End Sub

    ''' <summary>
    ''' The base handling runs first, then the cache is filled. Until a download succeeds, every
    ''' frame triggers another attempt.
    ''' </summary>
    Protected Overrides Sub OnNewFrame(ByVal e As FrameEventArgs)
        MyBase.OnNewFrame(e)
        EnsureFirstSettingDownload()
    End Sub

    ''' <summary>
    ''' Unlike new frames, a revive always downloads again, even when the cache is already filled.
    ''' </summary>
    Protected Overrides Sub OnReviveSignal(ByVal e As EventArgs)
        MyBase.OnReviveSignal(e)
        UpdateImageSettings()
    End Sub
    Private Sub EnsureFirstSettingDownload()
        If Not IsSettingUpdated Then UpdateImageSettings()
    End Sub
    ''' <summary>
    ''' Overridable so a subclass can change how settings pages are fetched; every read in this
    ''' class goes through here.
    ''' </summary>
    Protected Overridable Function downloadProperty(ByVal PathAndQuery As String) As String
        Return Utilities.downloadProperty(Me.myLoc, PathAndQuery)
    End Function
    Protected Overridable Function uploadProperty(ByVal PathAndQuery As String, Optional ByVal value As String = "") As String
        Return Utilities.uploadProperty(myLoc, PathAndQuery, value)
    End Function
    ''' <summary>
    ''' Only the field name is lowercased; the value is inserted into the query as given. The
    ''' upload's reply is ignored, and the reload afterwards is what updates the cache.
    ''' </summary>
    Protected Overridable Sub setProperty(ByVal field As String, ByVal value As String)
        field = field.ToLower
        Me.uploadProperty("/cgi-bin/setimagectrl.cgi?" + field + "=" + value)
        Me.UpdateImageSettings()
    End Sub
    Protected Sub UpdateImageSettings()
        Try
            Dim rtn As String = _
                Me.downloadProperty("/cgi-bin/getimagectrl.cgi")
            Dim Pair As String() = Nothing
            If mySettings Is Nothing Then mySettings = New NameValueCollection
            ' Clearing before parsing means a key missing from the new reply no longer appears in
            ' the cache.
            mySettings.Clear()
            ' Lines are split on line feeds only; Trim then removes any trailing carriage return.
            ' A line without '=' is skipped, and for "a=b=c" only "b" is kept. A key that appears
            ' twice is stored twice, and the indexer returns both values joined with a comma.
            For Each line As String In rtn.Split(Chr(10))
                Try
                    Pair = line.Split("="c)
                    ' Keys and values are lowercased so that lookups such as "brightness" or
                    ' "compression" match whatever case the device uses.
                    If Pair.Length >= 2 Then mySettings.Add(Pair(0).Trim.ToLower, Pair(1).Trim.ToLower)
                Catch ex As Exception
                    System.Diagnostics.Debug.WriteLine(ex.Message)
                    System.Diagnostics.Debug.WriteLine(ex.StackTrace)
                End Try
            Next
            IsSettingUpdated = True
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.Message)
            System.Diagnostics.Debug.WriteLine(ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' 增益
    ''' </summary>
    ''' <remarks></remarks>
    '2(1).亮度    ctrl,brightness=32
    Public Property Brightness() As Double Implements Functions.IImageFormatConfiguratable.Brightness
        Get
            EnsureFirstSettingDownload()
            ' The getter and setter pass the same two constants to the paired Utilities
            ' conversions. Every range property below follows this pattern with its own pair.
            Return Utilities.RealToPercent(62, 32, CDbl(Me.mySettings("brightness")))
        End Get
        Set(ByVal value As Double)
            ' CInt rounds half to even before the value is sent, so 32.5 becomes 32 and 33.5
            ' becomes 34.
            Me.setProperty("brightness", CInt(Utilities.PercentToReal(62, 32, value)).ToString)
        End Set
    End Property
    '2(2).对比度  ctrl,contrast=12
    Public Property Contrast() As Double Implements Functions.IImageFormatConfiguratable.Contrast
        Get
            EnsureFirstSettingDownload()
            Return Utilities.RealToPercent(20, 10, CDbl(Me.mySettings("contrast")))
        End Get
        Set(ByVal value As Double)
            Me.setProperty("contrast", CInt(Utilities.PercentToReal(20, 10, value)).ToString)
        End Set
    End Property
    '2(3).图片格式 固定，jpg，所以略过
    Public Property Format() As PixelFormat Implements Functions.IImageFormatConfiguratable.Format
        Get
            EnsureFirstSettingDownload()
            ' The format is fixed and the setter ignores its value, but reading still triggers the
            ' first settings download.
            Return PixelFormat.Format24bppRgb
        End Get
        Set(ByVal value As PixelFormat)
        End Set
    End Property
    '2(4).颜色  ctrl,hue=0
    Public Property Hue() As Double Implements Functions.IImageFormatConfiguratable.Hue
        Get
            EnsureFirstSettingDownload()
            Return Utilities.RealToPercent(180, 0, CDbl(Me.mySettings("hue")))
        End Get
        Set(ByVal value As Double)
            Me.setProperty("hue", CInt(Utilities.PercentToReal(180, 0, value)).ToString)
        End Set
    End Property
    'XX(1).锐度  ctrl,sharpness=49
    Public Property Sharpness() As Double Implements Functions.IImageFormatConfiguratable.Sharpness
        Get
            EnsureFirstSettingDownload()
            Return Utilities.RealToPercent(79, 0, CDbl(Me.mySettings("sharpness")))
        End Get
        Set(ByVal value As Double)
            Me.setProperty("sharpness", CInt(Utilities.PercentToReal(79, 0, value)).ToString)
        End Set
    End Property
    'XX(2).饱和度 ctrl,saturation=0
    Public Property Saturation() As Double Implements Functions.IImageFormatConfiguratable.Saturation
        Get
            EnsureFirstSettingDownload()
            Return Utilities.RealToPercent(29, 0, CDbl(Me.mySettings("saturation")))
        End Get
        Set(ByVal value As Double)
            Me.setProperty("saturation", CInt(Utilities.PercentToReal(29, 0, value)).ToString)
        End Set
    End Property
    'XX(3).伽玛  ctrl,gamma=10
    Public Property Gamma() As Double Implements Functions.IImageFormatConfiguratable.Gamma
        Get
            EnsureFirstSettingDownload()
            Return Utilities.RealToPercent(19, 1, CDbl(Me.mySettings("gamma")))
        End Get
        Set(ByVal value As Double)
            Me.setProperty("gamma", CInt(Utilities.PercentToReal(19, 1, value)).ToString)
        End Set
    End Property
    '3.帧速控制 setimagectrl. cgi?framerate=n (1≤n≤30) 
    Public Function getRate() As Double Implements Functions.IRatable.getRate
        EnsureFirstSettingDownload()
        ' Reads the cached "framerate" entry, which is only refreshed by a reload, not by the
        ' frame rate actually seen.
        Return CDbl(mySettings("framerate"))
    End Function
    Public Sub setRate(ByVal rate As Double) Implements Functions.IRatable.setRate
        ' The rate is rounded with CInt first (29.5 becomes 30, 28.5 becomes 28) and then passed
        ' to Utilities.RangeFix with 30 and 1 before sending.
        setProperty("framerate", CStr(Utilities.RangeFix(CInt(rate), 30, 1)))
    End Sub

    '尺寸
    Private Property Size() As System.Drawing.Size Implements IImageFormatConfiguratable.Size
        Get
            ' Size, Width and Height report the inherited current frame dimensions; their setters
            ' do nothing, matching Resizable returning False.
            Return New System.Drawing.Size(CurrentWidth, CurrentHeight)
        End Get
        Set(ByVal value As System.Drawing.Size)
        End Set
    End Property
    '宽度
    Private Property Width() As Double Implements IImageFormatConfiguratable.Width
        Get
            Return CurrentWidth
        End Get
        Set(ByVal value As Double)
        End Set
    End Property
    '高度 
    Private Property Height() As Double Implements IImageFormatConfiguratable.Height
        Get
            Return CurrentHeight
        End Get
        Set(ByVal value As Double)
        End Set
    End Property

    Public ReadOnly Property FormatChangeSupported() As Boolean Implements Functions.IImageFormatConfiguratable.FormatChangeSupported
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property Resizable() As Boolean Implements Functions.IImageFormatConfiguratable.Resizable
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property BrightnessSupported() As Boolean Implements Functions.IImageFormatConfiguratable.BrightnessSupported
        Get
            Return True

        End Get
    End Property

    Public ReadOnly Property ContrastSupported() As Boolean Implements Functions.IImageFormatConfiguratable.ContrastSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SharpnessSupported() As Boolean Implements Functions.IImageFormatConfiguratable.SharpnessSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property HueSupported() As Boolean Implements Functions.IImageFormatConfiguratable.HueSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SaturationSupported() As Boolean Implements Functions.IImageFormatConfiguratable.SaturationSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property GammaSupported() As Boolean Implements Functions.IImageFormatConfiguratable.GammaSupported
        Get
            Return True
        End Get
    End Property

    Public Sub RestoreDefault() Implements IImageFormatConfiguratable.RestoreDefault
        ' Sends all six image values in one request with cmd=1, then reloads so the cache shows
        ' what the device kept.
        Me.uploadProperty("/cgi-bin/setimagectrl.cgi?cmd=1&brightness=32&contrast=12&hue=0&sharpness=49&saturation=18&gamma=10")
        Me.UpdateImageSettings()
    End Sub

    Public Property AutoExposure() As Boolean Implements Functions.IImageFormatConfiguratable.AutoExposure
        Get
            ' The properties that throw here all have a matching Supported flag that returns
            ' False, so callers should check the flag first.
            Throw New NotSupportedException
        End Get
        Set(ByVal value As Boolean)
            Throw New NotSupportedException
        End Set
    End Property

    Public ReadOnly Property AutoExposureSupported() As Boolean Implements Functions.IImageFormatConfiguratable.AutoExposureSupported
        Get
            Return False
        End Get
    End Property

    Public Property AutoWhiteBalance() As Boolean Implements Functions.IImageFormatConfiguratable.AutoWhiteBalance
        Get
            Throw New NotSupportedException
        End Get
        Set(ByVal value As Boolean)
            Throw New NotSupportedException
        End Set
    End Property

    Public ReadOnly Property AutoWhiteBalanceSupported() As Boolean Implements Functions.IImageFormatConfiguratable.AutoWhiteBalanceSupported
        Get
            Return False
        End Get
    End Property

    Public Property FrameRate() As Double Implements Functions.IImageFormatConfiguratable.FrameRate
        Get
            ' The frame rate is handled through getRate and setRate, not through this property.
            Throw New NotSupportedException
        End Get
        Set(ByVal value As Double)
            Throw New NotSupportedException
        End Set
    End Property

    Public ReadOnly Property FrameRateSupported() As Boolean Implements Functions.IImageFormatConfiguratable.FrameRateSupported
        Get
            Return False
        End Get
    End Property

    Public Property Quality() As Double Implements Functions.IImageFormatConfiguratable.Quality
        Get
            EnsureFirstSettingDownload()
            ' Any compression value other than 0, 1 or 2 returns 0.
            Select Case (Me.mySettings.Item("compression"))
                ' Mapping from the cached compression level: 0 gives 50, 1 gives 70, 2 gives 100.
                Case "0" : Return 50
                Case "1" : Return 70
                Case "2" : Return 100
            End Select
        End Get
        Set(ByVal value As Double)
            ' Thresholds: below 60 sends 0, 60 up to but not including 85 sends 1, and 85 or more
            ' sends 2. For example, setting 90 sends 2 and reads back as 100. NaN matches no
            ' branch, so nothing is sent.
            If value < 60 Then
                setProperty("compression", "0")
            ElseIf value >= 60 And value < 85 Then
                setProperty("compression", "1")
            ElseIf value >= 85 Then
                setProperty("compression", "2")
            End If
        End Set
    End Property

    Public ReadOnly Property QualitySupported() As Boolean Implements Functions.IImageFormatConfiguratable.QualitySupported
        Get
            Return False
        End Get
    End Property

    Public Property Rotate() As Double Implements Functions.IImageFormatConfiguratable.Rotate
        Get
            Throw New NotSupportedException
        End Get
        Set(ByVal value As Double)
            Throw New NotSupportedException
        End Set
    End Property

    Public ReadOnly Property RotateSupported() As Boolean Implements Functions.IImageFormatConfiguratable.RotateSupported
        Get
            Return False
        End Get
    End Property

    Public Property WhiteBalance() As Double Implements Functions.IImageFormatConfiguratable.WhiteBalance
        Get
            Throw New NotSupportedException
        End Get
        Set(ByVal value As Double)
            Throw New NotSupportedException
        End Set
    End Property

    Public ReadOnly Property WhiteBalanceSupported() As Boolean Implements Functions.IImageFormatConfiguratable.WhiteBalanceSupported
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property HasHTTPService() As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property HTTPServiceURL() As System.Uri
        Get
            Return New Uri(Me.myLoc.Scheme + "://" + Me.myLoc.Authority)
        End Get
    End Property
End Class
End Namespace
