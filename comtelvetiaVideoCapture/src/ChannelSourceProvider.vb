''' <summary>
''' Turns a device-type name plus a positional argument array into a configured channel source, and
''' lists the source types and discovered devices it can offer. CreateChannelSource fetches a
''' ConfigureHelper for the type from ConfigureHelperProvider and copies the arguments into named
''' fields according to the normalized type. It then asks the provider to build the source from that
''' filled helper. GetSupportedSourceType reports the provider's device names in sorted order.
''' FindAvailableChannelSources gathers helpers produced by the native network scan in the finder
''' class below, which brackets its work between the library's initial and terminal calls.
''' </summary>
Public MustInherit Class ChannelSourceProvider
    ''' <summary>
    ''' Factory method for creating new ChannelSource
    ''' </summary>
    ''' <param name="chtype">Type of ChannelSource, according to GetSupportedSourceType()</param>
    ''' <param name="args">arguments for ChannelSource, differ from ChannelSource Type</param>
    ''' <returns>a ChannelSource Object when succeed, or Nothing when failed</returns>
    ''' <remarks>all arguments for the channel source</remarks>
    Shared Function CreateChannelSource(ByVal chtype As String, ByVal args As String()) As ChannelSource
        Try
            ' The helper is looked up with chtype exactly as passed; only the branch selection
            ' below uses the normalized form. A type that matches no branch still reaches
            ' GetChannelSource with no fields set.
            Dim configurehelper = ConfigureHelperProvider.GetChannelConfigureHelper(chtype)
            ' Lowercasing comes before the removal, so the prefix is stripped whatever its casing.
            ' For example, "Network Device M6830" becomes "network device m6830", then " m6830",
            ' then "m6830" after Trim.
            Select Case chtype.ToLower.Replace("network device", "").Trim
                Case "local device", "capture device"
                    configurehelper.SetValue("Device Id", args(0))
                Case "local file", "media file"
                    configurehelper.SetValue("File Path", args(0))
                Case "snapshot", "image file"
                    ' ReDim Preserve allocates a longer array and rebinds only this local ByVal
                    ' parameter, so missing trailing entries read as Nothing and the caller's
                    ' array keeps its length. When no resize happens, defaults written in the
                    ' branches below go into the caller's own array.
                    If args.Length < 5 Then ReDim Preserve args(4)
                    configurehelper.SetValue("URL", args(0))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                Case "m-jpeg sd module"
                    If args.Length < 3 Then ReDim Preserve args(2)
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                Case "m-jpeg static prefix"
                    If args.Length < 4 Then ReDim Preserve args(3)
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                Case "mms"
                    configurehelper.SetValue("URL", args(0))
                Case "snapshot qnap"
                    If args.Length < 5 Then ReDim Preserve args(4)
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                Case "vio-card 100", "viogate 100"
                    If args.Length < 6 Then ReDim Preserve args(5)
                    If args(1) Is Nothing Then args(1) = "80"
                    If args(2) Is Nothing Then args(2) = "00"
                    configurehelper.SetValue("Host", "http://" + args(0) + ":" + args(1))
                    configurehelper.SetValue("Channel", args(2).PadLeft(2, "0"c))
                    configurehelper.SetValue("Account", args(3))
                    configurehelper.SetValue("Password", args(4))
                Case "mpeg-4 qnap", "vio-card 300", "viogate 340"
                    If args.Length < 6 Then ReDim Preserve args(5)
                    configurehelper.SetValue("Host", "http://" + args(0) + ":" + args(1))
                    configurehelper.SetValue("Channel", args(2))
                    configurehelper.SetValue("Account", args(3))
                    configurehelper.SetValue("Password", args(4))
                Case "viogate 320"
                    If args.Length < 6 Then ReDim Preserve args(5)
                    configurehelper.SetValue("Host", "http://" + args(0) + ":" + args(1))
                    configurehelper.SetValue("Channel", args(2))
                    configurehelper.SetValue("Account", args(3))
                    configurehelper.SetValue("Password", args(4))
                Case "m-jpeg sq module"
                    If args.Length < 4 Then ReDim Preserve args(3)
                    ' An absent account, password or Further value (args(3)) is filled with a
                    ' fixed default before being stored.
                    If args(1) Is Nothing Then args(1) = "admin"
                    If args(2) Is Nothing Then args(2) = "password"
                    If args(3) Is Nothing Then args(3) = "40"
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                    configurehelper.SetValue("Further", args(3))
                Case "m6810", "m6820"
                    If args.Length < 3 Then ReDim Preserve args(2)
                    If args(1) Is Nothing Then args(1) = "admin"
                    If args(2) Is Nothing Then args(2) = "password"
                    ' Adding the prefix here and stripping it on the next line gives the same
                    ' single-prefix Host as the other branches. args(0) must not be Nothing, or
                    ' StartsWith throws and the method returns Nothing through the Catch.
                    If Not args(0).StartsWith("http://") Then args(0) = "http://" + args(0)
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                Case "m6830"
                    If args.Length < 4 Then ReDim Preserve args(3)
                    If args(1) Is Nothing Then args(1) = "root"
                    If args(2) Is Nothing Then args(2) = "admin"
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                Case "issc"
                    If args.Length < 4 Then ReDim Preserve args(3)
                    If args(1) Is Nothing Then args(1) = "root"
                    If args(2) Is Nothing Then args(2) = "admin"
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                Case "mpeg-4 imagia", "mpeg-4 module"
                    ' Only the host is read here, so args may hold a single element. An empty args
                    ' throws an index error, which the Catch turns into a Nothing result.
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                Case "avip nc800", "nc800"
                    If args.Length < 4 Then ReDim Preserve args(3)
                    If args(1) Is Nothing Then args(1) = "admin"
                    If args(2) Is Nothing Then args(2) = "password"
                    If args(3) Is Nothing Then args(3) = "20"
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                    configurehelper.SetValue("Further", args(3))
                Case "avip nc1200", "nc1200"
                    If args.Length < 4 Then ReDim Preserve args(3)
                    If args(1) Is Nothing Then args(1) = "admin"
                    If args(2) Is Nothing Then args(2) = "admin"
                    If args(3) Is Nothing Then args(3) = "45"
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                    configurehelper.SetValue("Further", args(3))
                Case "avip nc1600", "nc1600"
                    If args.Length < 4 Then ReDim Preserve args(3)
                    If args(1) Is Nothing Then args(1) = "admin"
                    If args(2) Is Nothing Then args(2) = "admin"
                    If args(3) Is Nothing Then args(3) = "45"
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                    configurehelper.SetValue("Further", args(3))
                Case "avip nc4000", "nc4000"
                    If args.Length < 3 Then ReDim Preserve args(2)
                    If args(1) Is Nothing Then args(1) = "admin"
                    If args(2) Is Nothing Then args(2) = "admin"
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                Case "cnet cic-901w", "cic-901w", "cnet cic-901l", "cic-901l"
                    If args.Length < 4 Then ReDim Preserve args(3)
                    If args(1) Is Nothing Then args(1) = "admin"
                    If args(2) Is Nothing Then args(2) = "admin"
                    If args(3) Is Nothing Then args(3) = "45"
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                    configurehelper.SetValue("Further", args(3))
                Case "210a", "211a", "212", "232+", "m-jpeg file"
                    ' These types need only host, account and password. After resizing to three
                    ' elements, missing credentials are stored as Nothing.
                    If args.Length < 3 Then ReDim Preserve args(2)
                    configurehelper.SetValue("Host", "http://" + args(0).Replace("http://", ""))
                    configurehelper.SetValue("Account", args(1))
                    configurehelper.SetValue("Password", args(2))
                ' The port defaults to 80 and the channel to 1, which PadLeft turns into "01".
                ' Account and password come from positions 3 and 4, not 1 and 2 as in the
                ' host-only branches.
                Case "telvetia icatcher", "icatcher", "telvetia streamserver 1.x", "streamserver 1.x", "streamserver"
                    If args.Length < 6 Then ReDim Preserve args(5)
                    If args(1) Is Nothing Then args(1) = "80"
                    If args(2) Is Nothing Then args(2) = "1"
                    If args(5) Is Nothing Then args(5) = "100"
                    configurehelper.SetValue("Host", "http://" + args(0) + ":" + args(1))
                    configurehelper.SetValue("Account", args(3))
                    configurehelper.SetValue("Password", args(4))
                    configurehelper.SetValue("Channel", args(2).PadLeft(2, "0"c))
                Case "telvetia ezvision", "ezvision"
                    If args.Length < 6 Then ReDim Preserve args(5)
                    If args(1) Is Nothing Then args(1) = "80"
                    If args(2) Is Nothing Then args(2) = "1"
                    If args(5) Is Nothing Then args(5) = "100"
                    configurehelper.SetValue("Host", "http://" + args(0) + ":" + args(1))
                    configurehelper.SetValue("Account", args(3))
                    configurehelper.SetValue("Password", args(4))
                    configurehelper.SetValue("Channel", args(2).PadLeft(2, "0"c))
            End Select
            ' The provider builds the source from the filled helper. Any exception in the lookup,
            ' the argument handling or this call is written to the debug output and turned into a
            ' Nothing result.
            Return ConfigureHelperProvider.GetChannelSource(configurehelper)
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
            Debug.WriteLine(ex.StackTrace)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Copies the provider's device-name collection into a string array and sorts it with the
    ''' default string comparison. An empty collection gives a zero-length array, since strs(-1)
    ''' declares no elements.
    ''' </summary>
    Shared Function GetSupportedSourceType() As String()
        Dim list As ICollection = ConfigureHelperProvider.GetSupportedDevices
        Dim strs(list.Count - 1) As String
        list.CopyTo(strs, 0)
        Array.Sort(strs)
        Return strs
    End Function
    ''' <summary>
    ''' Always returns an empty array without querying any device.
    ''' </summary>
    Shared Function GetLocalDeviceList() As String()
        Return New String() {}
    End Function
    ''' <summary>
    ''' Only the native network scan contributes entries, so this call blocks for the whole scan.
    ''' The typed ToArray requires each element to be a ConfigureHelper.
    ''' </summary>
    Shared Function FindAvailableChannelSources() As ConfigureHelper()
        Dim list As New ArrayList

        list.AddRange(ISSCFinder.FindAll())

        Return list.ToArray(GetType(ConfigureHelper))
    End Function
End Class

''' <summary>
''' Thin wrapper over a native discovery library. Network adapters and cameras are addressed by
''' zero-based index, and text comes back through ByRef String parameters, which Declare marshals as
''' ANSI strings by default.
''' </summary>
Class ISSCFinder
    Private Declare Function initial Lib "MyFinder2003DLL.dll" () As Boolean
    Private Declare Function terminal Lib "MyFinder2003DLL.dll" () As Boolean
    Private Declare Function getCountOfNIC Lib "MyFinder2003DLL.dll" () As Integer
    Private Declare Function getInfoOfNIC Lib "MyFinder2003DLL.dll" (ByVal CardIndex As Integer, ByRef s As String) As Boolean
    Private Declare Function useIndexOfNIC Lib "MyFinder2003DLL.dll" (ByVal CardIndex As Integer) As Boolean
    Private Declare Function getCountOfIPCam Lib "MyFinder2003DLL.dll" () As Integer
    Private Declare Function getInfoOfIPCam_MAC Lib "MyFinder2003DLL.dll" (ByVal CamIndex As Integer, ByRef s As String) As Boolean
    Private Declare Function getInfoOfIPCam_IP Lib "MyFinder2003DLL.dll" (ByVal CamIndex As Integer, ByRef s As String) As Boolean
    Private Declare Function getInfoOfIPCam_netmask Lib "MyFinder2003DLL.dll" (ByVal CamIndex As Integer, ByRef s As String) As Boolean
    Private Declare Function getInfoOfIPCam_gateway Lib "MyFinder2003DLL.dll" (ByVal CamIndex As Integer, ByRef s As String) As Boolean
    Private Declare Function settingIPCam Lib "MyFinder2003DLL.dll" (ByVal CamIndex As Integer, ByVal IP0 As Integer, ByVal IP1 As Integer _
        , ByVal IP2 As Integer, ByVal IP3 As Integer, ByVal NetMask1 As Integer, ByVal NetMask2 As Integer, ByVal NetMask3 As Integer _
        , ByVal NetMask4 As Integer, ByVal GateWay1 As Integer, ByVal GateWay2 As Integer, ByVal GateWay3 As Integer, ByVal GateWay4 As Integer) As Boolean
    ''' <summary>
    ''' Initializes the native library on construction. FindAll is Shared and makes its own initial
    ''' call, so it needs no instance.
    ''' </summary>
    Sub New()
        initial()
    End Sub
    ''' <summary>
    ''' Scans each adapter in turn and builds one helper per camera whose address can be read. It
    ''' then releases the library with terminal and returns the helpers as a typed array.
    ''' </summary>
    Public Shared Function FindAll() As NetworkDeviceConfigureHelper()
        initial()

        Dim alist As New ArrayList
        Dim s As String, cardIndex As Integer, camIndex As Integer
        For cardIndex = 0 To getCountOfNIC() - 1
            useIndexOfNIC(cardIndex)
            ' The scan waits 4000 ms after selecting each adapter before reading its camera count,
            ' so two adapters take at least 8 seconds.
            Threading.Thread.Sleep(4000)
            For camIndex = 0 To getCountOfIPCam() - 1
                ' Preallocates the string that is passed ByRef to the native getter. It is reset
                ' for each camera, and a camera whose address can't be read is skipped.
                s = "12345678901234567890123456789012345678901234567890"
                If Not getInfoOfIPCam_IP(camIndex, s) Then Continue For
                ' Each camera gets a fresh helper whose source type is CSMJPEG_StaticPrefix, so
                ' sources built from it use that class.
                Dim httpDeviceSetting As New NetworkDeviceConfigureHelper("M-JPEG Module", "ISSC", GetType(Sources.CSMJPEG_StaticPrefix), False)
                ' Further receives 80 + 3, that is 83. The "/video.cgi" video path is registered
                ' before Host is set from the address string the native call filled.
                httpDeviceSetting.SetValue("Further", 80 + 3)
                httpDeviceSetting.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/video.cgi")
                httpDeviceSetting.SetValue("Host", "http://" + s)
                alist.Add(httpDeviceSetting)
            Next
        Next
        terminal()
        Return alist.ToArray(GetType(NetworkDeviceConfigureHelper))
    End Function
End Class
