Imports System.Collections.Specialized


#Region "Channel Configure Helper"


''' <summary>
''' Configure helper provider used to get all available ConfigureHelper.
''' </summary>
''' <remarks></remarks>
Public Class ConfigureHelperProvider

    ''' <summary>
    ''' Orders helpers by Label using the current culture's string rules, so the order can
    ''' change with the user's locale. An item that is not a ConfigureHelper throws
    ''' InvalidCastException.
    ''' </summary>
    Private Class myComparer
        Implements IComparer

        Private c As New System.Collections.Comparer(System.Globalization.CultureInfo.CurrentCulture)
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare '實作介面
            Return c.Compare(DirectCast(x, ConfigureHelper).Label, DirectCast(y, ConfigureHelper).Label)
        End Function
    End Class

    ''' <summary>
    ''' Built once on the first call and then shared. Every caller gets the same dictionary and
    ''' the same helper instances, not copies.
    ''' </summary>
    Private Shared myList As HybridDictionary

    ''' <summary>
    ''' Get all available channel configure helpers.
    ''' </summary>
    ''' <returns>The list of configure helpers.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetChannelConfigureHelpers() As HybridDictionary
        If myList Is Nothing Then
            myList = New HybridDictionary

            ' ------------- ----------------- -----------------
            '   Label          Manufactory       Source
            ' ------------- ----------------- -----------------

            ' Sample for file source
            Dim ht4 As New NetworkFileConfigureHelper("Image File", "Internet", GetType(com.telvetia.VideoCapture.Sources.CSSnapshot))
            ' Keys are the names GetChannelConfigureHelper looks up and need not equal the
            ' Label. HybridDictionary.Add throws ArgumentException on a duplicate key, so
            ' every key registered here must be unique.
            myList.Add("Image File", ht4)

            ' The last argument is isMultiChannel. False means the helper has no "Channel"
            ' field, so Channel always reads as empty.
            Dim ht2 As New NetworkDeviceConfigureHelper("M-JPEG File", "Internet", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_Classic), False)
            myList.Add("M-JPEG File", ht2)

            ' TELVETIA Servers
            Dim ht7 As New NetworkDeviceConfigureHelper("iCATcher", "TELVETIA", GetType(com.telvetia.VideoCapture.Sources.CSSnapshot), True)
            ' "[Channel]" is replaced with the Channel value when the URI is built. It only
            ' yields a channel number when isMultiChannel is True, as it is here.
            ht7.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/param@ch[Channel].jpg")
            myList.Add("iCATcher", ht7)

            Dim ht12 As New NetworkDeviceConfigureHelper("EzVision", "TELVETIA", GetType(com.telvetia.VideoCapture.Sources.CSSnapshot), True)
            ht12.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/[Channel]")
            myList.Add("EzVision", ht12)

            Dim ht13 As New NetworkDeviceConfigureHelper("StreamServer", "TELVETIA", GetType(com.telvetia.VideoCapture.Sources.CSSnapshot), True)
            ht13.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/param@ch[Channel].jpg")
            myList.Add("StreamServer", ht13)

            ' AVIP Cameras
            Dim ht11 As New NetworkDeviceConfigureHelper("NC800", "AVIP", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_NC8XX), False)
            ' NeedFurtherInfo stays False for this helper, so the FurtherInfomation setter
            ' ignores writes. This preset is therefore written directly through SetValue.
            ht11.SetValue("Further", 20)
            ' "[Account]" and "[Password]" are filled from the helper's own fields each time
            ' the pattern is read, so changing either one changes the URI.
            ht11.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/cgi-bin/Stream?Video?Acc=[Account]?Pwd=[Password]?webcamPWD=RootCookie00000")
            myList.Add("NC800", ht11)

            Dim ht8 As New NetworkDeviceConfigureHelper("NC1200", "AVIP", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_NC1200), False)
            ht8.SetValue("Further", 45)
            ht8.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/cgi-bin/getimage.cgi?motion=1")
            myList.Add("NC1200", ht8)

            Dim ht9 As New NetworkDeviceConfigureHelper("NC1600", "AVIP", GetType(com.telvetia.VideoCapture.Sources.CSMJPEG_StaticPrefix), False)
            ht9.SetValue("Further", 45)
            ht9.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/GetData.cgi?Status=1")
            myList.Add("NC1600", ht9)

            ' Axis Video Servers
            Dim ht0 As New NetworkDeviceConfigureHelper("210A", "Axis", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_Classic), False)
            ht0.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/mjpg/video.mjpg")
            myList.Add("210A", ht0)

            Dim ht1 As New NetworkDeviceConfigureHelper("211A", "Axis", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_Classic), False)
            ht1.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/mjpg/video.mjpg")
            myList.Add("211A", ht1)

            Dim ht5 As New NetworkDeviceConfigureHelper("212", "Axis", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_Classic), False)
            ht5.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/mjpg/video.mjpg")
            myList.Add("212", ht5)

            Dim ht6 As New NetworkDeviceConfigureHelper("232+", "Axis", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_Classic), False)
            ht6.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/mjpg/video.mjpg")
            myList.Add("232+", ht6)

            Dim ht3 As New NetworkDeviceConfigureHelper("CIC-901W", "AVIP", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_NC1200), False)
            ht3.SetValue("Further", 45)
            ht3.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/cgi-bin/getimage.cgi?motion=1")
            myList.Add("CIC-901W", ht3)

            Dim ht10 As New NetworkDeviceConfigureHelper("CIC-901L", "AVIP", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_NC1200), False)
            ht10.SetValue("Further", 45)
            ht10.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/cgi-bin/getimage.cgi?motion=1")
            myList.Add("CIC-901L", ht10)

            ' ISSC Cameras
            Dim ht14 As New NetworkDeviceConfigureHelper("ISSC", "ISSC", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_ISSC), False)
            ht14.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/video.cgi")
            myList.Add("ISSC", ht14)

            ' Pro-Q Cameras
            Dim ht15 As New NetworkDeviceConfigureHelper("M6810", "Pro-Q", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_M68XX), False)
            ht15.SetValue("Further", 40)
            ht15.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/cgi-bin/Stream?Video")
            myList.Add("M6810", ht15)

            Dim ht16 As New NetworkDeviceConfigureHelper("M6820", "Pro-Q", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_M68XX), False)
            ht16.SetValue("Further", 40)
            ht16.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/cgi-bin/Stream?Video")
            myList.Add("M6820", ht16)

            Dim ht17 As New NetworkDeviceConfigureHelper("M6830", "Pro-Q", GetType(com.telvetia.VideoCapture.Sources.CSMJPG_M6830), False)
            ht17.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/video.cgi")
            myList.Add("M6830", ht17)

            ' QNAP Cameras
            Dim ht18 As New NetworkDeviceConfigureHelper("M-JPEG Module", "QNAP", GetType(com.telvetia.VideoCapture.Sources.CSSnapshot_QNAP), True)
            ht18.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/IEIDVR?CH=[Channel]")
            myList.Add("Vio-Card 100", ht18)

            Dim ht19 As New NetworkDeviceConfigureHelper("M-JPEG Module", "QNAP", GetType(com.telvetia.VideoCapture.Sources.CSSnapshot_QNAP), True)
            ht19.AddPathPatten(NetworkDeviceConfigureHelper.PattenType.Video, "/IEIDVR?CH=[Channel]")
            myList.Add("VioGate 100", ht19)
        End If

        ' Return the list
        Return myList
    End Function

    ''' <summary>
    ''' Get all available channel configure helpers as an array.
    ''' </summary>
    ''' <returns>The list of configure helpers.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetConfigureHelpers() As ConfigureHelper()
        Dim list As HybridDictionary = GetChannelConfigureHelpers()

        ' Count - 1 is -1 for an empty dictionary, which gives a zero-length array rather than
        ' an error.
        Dim items(list.Count - 1) As ConfigureHelper
        Dim i As Integer = 0
        Dim s As String
        For Each s In list.Keys
            items(i) = DirectCast(list(s), ConfigureHelper)
            i += 1
        Next

        ' Array.Sort is not stable, so helpers with equal labels, such as the two QNAP
        ' entries, may come out in either order.
        Array.Sort(items, New myComparer)

        Return items
    End Function

    ''' <summary>
    ''' Get all suported device labels.
    ''' </summary>
    ''' <returns>The collection of device labels.</returns>
    Public Shared Function GetSupportedDevices() As ICollection
        Dim list As HybridDictionary = GetChannelConfigureHelpers()
        ' These are the dictionary keys, not the Labels. With this many entries
        ' HybridDictionary keeps them in a hash table, so the order is not the order of
        ' registration.
        Return list.Keys
    End Function

    ''' <summary>
    ''' Get the channel configure helper of specificd device label.
    ''' </summary>
    ''' <param name="deviceName">The specific device name.</param>
    ''' <returns>The channel configure helper.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetChannelConfigureHelper(ByVal deviceName As String) As ConfigureHelper
        Dim list As HybridDictionary = GetChannelConfigureHelpers()

        ' An unknown name returns Nothing, and a Nothing name throws ArgumentNullException.
        ' Key matching is case-sensitive.
        Dim helper As ConfigureHelper = CType(list.Item(deviceName), ConfigureHelper)
        ' Reset runs on the shared cached instance, so it also affects every other holder of
        ' this helper.
        If (helper IsNot Nothing) Then helper.Reset()
        Return helper
    End Function

    ''' <summary>
    ''' Get the channel source of specificd configure helper.
    ''' </summary>
    ''' <param name="helper">The channel configure helper.</param>
    ''' <returns>The channel source.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetChannelSource(ByVal helper As ConfigureHelper) As ChannelSource
        ' The result stays Nothing when no branch matches. Each type test checks exact
        ' identity, so a subclass of a listed source type does not match. A Nothing helper
        ' throws NullReferenceException on the first test.
        GetChannelSource = Nothing

        ' MJPEG DEVICE (Prefix Version)
        If (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSMJPEG_StaticPrefix)) Then
            ' These casts throw InvalidCastException if a helper of another kind, such as a
            ' local device or file helper, carries one of these source types.
            GetChannelSource = New com.telvetia.VideoCapture.Sources.CSMJPEG_StaticPrefix(CType(helper, NetworkDeviceConfigureHelper))

            ' MJPEG DEVICE (Classic)
        ElseIf (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSMJPG_Classic)) Then
            GetChannelSource = New com.telvetia.VideoCapture.Sources.CSMJPG_Classic(CType(helper, NetworkDeviceConfigureHelper))

            ' MJPEG DEVICE (ISSC Version)
        ElseIf (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSMJPG_ISSC)) Then
            GetChannelSource = New com.telvetia.VideoCapture.Sources.CSMJPG_ISSC(CType(helper, NetworkDeviceConfigureHelper))

            ' MJPEG DEVICE (M68XX Version)
        ElseIf (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSMJPG_M68XX)) Then
            GetChannelSource = New com.telvetia.VideoCapture.Sources.CSMJPG_M68XX(CType(helper, NetworkDeviceConfigureHelper))

            ' MJPEG DEVICE (M6830 Version)
        ElseIf (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSMJPG_M6830)) Then
            GetChannelSource = New com.telvetia.VideoCapture.Sources.CSMJPG_M6830(CType(helper, NetworkDeviceConfigureHelper))

            ' MJPEG DEVICE (NC1200 Version)
        ElseIf (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSMJPG_NC1200)) Then
            GetChannelSource = New com.telvetia.VideoCapture.Sources.CSMJPG_NC1200(CType(helper, NetworkDeviceConfigureHelper))

            ' MJPEG DEVICE (NC8XX Version)
        ElseIf (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSMJPG_NC8XX)) Then
            GetChannelSource = New com.telvetia.VideoCapture.Sources.CSMJPG_NC8XX(CType(helper, NetworkDeviceConfigureHelper))

            ' MJPEG DEVICE (SQModule Version)
        ElseIf (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSMJPG_SQModule)) Then
            GetChannelSource = New com.telvetia.VideoCapture.Sources.CSMJPG_SQModule(CType(helper, NetworkDeviceConfigureHelper))

            ' Snapshot DEVICE / FILE
        ElseIf (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSSnapshot)) Then
            ' Snapshot sources accept either a file helper or a device helper. Any other
            ' helper kind leaves the result Nothing.
            If (TypeOf helper Is NetworkFileConfigureHelper) Then
                GetChannelSource = New com.telvetia.VideoCapture.Sources.CSSnapshot(CType(helper, NetworkFileConfigureHelper))
            ElseIf (TypeOf helper Is NetworkDeviceConfigureHelper) Then
                GetChannelSource = New com.telvetia.VideoCapture.Sources.CSSnapshot(CType(helper, NetworkDeviceConfigureHelper))
            End If

            ' Snapshot DEVICE / FILE (QNAP)
        ElseIf (helper.ChannelSourceType Is GetType(com.telvetia.VideoCapture.Sources.CSSnapshot_QNAP)) Then
            If (TypeOf helper Is NetworkFileConfigureHelper) Then
                GetChannelSource = New com.telvetia.VideoCapture.Sources.CSSnapshot_QNAP(CType(helper, NetworkFileConfigureHelper))
            ElseIf (TypeOf helper Is NetworkDeviceConfigureHelper) Then
                GetChannelSource = New com.telvetia.VideoCapture.Sources.CSSnapshot_QNAP(CType(helper, NetworkDeviceConfigureHelper))
            End If
        End If

        Return GetChannelSource
    End Function
End Class

''' <summary>
''' Local device configure helper, which provides configure fileds name, type, etc.
''' </summary>
''' <remarks></remarks>
Public Class LocalDeviceConfigureHelper
    Inherits ConfigureHelper

    Private myIsMultiChannel As Boolean = False

    ''' <summary>
    ''' Only multi-channel devices get a "Channel" field. The number passed to
    ''' NameValueCollection is just its initial capacity.
    ''' </summary>
    Friend Sub New(ByVal deviceName As String, ByVal manufactory As String, ByVal srcType As Type, Optional ByVal isMultiChannel As Boolean = False)
        MyBase.New(deviceName, manufactory, srcType)

        myIsMultiChannel = isMultiChannel

        If (isMultiChannel) Then
            myFields = New NameValueCollection(2)
            myFields.Add("Device Id", "")
            myFields.Add("Channel", "")
        Else
            myFields = New NameValueCollection(1)
            myFields.Add("Device Id", "")
        End If
    End Sub

    ''' <summary>
    ''' Check whether the multi-channel device.
    ''' </summary>
    ''' <returns>True if this device is multi-channel. False otherwise.</returns>
    Public ReadOnly Property HasMultiChannel() As Boolean
        Get
            Return myIsMultiChannel
        End Get
    End Property

    ''' <summary>
    ''' Get or set the device id of the device.
    ''' </summary>
    ''' <value>The id of the device.</value>
    ''' <remarks></remarks>
    Public Property DeviceId() As String
        Get
            Return GetValue("Device Id")
        End Get
        Set(ByVal Value As String)
            SetValue("Device Id", Value)
        End Set
    End Property

    ''' <summary>
    ''' Get or set the channel number of the device.
    ''' </summary>
    ''' <value>The channel number of the device.</value>
    ''' <remarks></remarks>
    Public Property Channel() As String
        Get
            ' Single-channel devices have no "Channel" field. The getter therefore returns
            ' empty, and the setter drops the value instead of adding the key.
            If (Not myIsMultiChannel) Then
                Return String.Empty
            Else
                Return GetValue("Channel")
            End If
        End Get
        Set(ByVal Value As String)
            If (myIsMultiChannel) Then
                SetValue("Channel", Value)
            End If
        End Set
    End Property
End Class

''' <summary>
''' Local file configure helper, which provides configure fileds name, type, etc.
''' </summary>
''' <remarks></remarks>
Public Class LocalFileConfigureHelper
    Inherits ConfigureHelper

    Friend Sub New(ByVal deviceName As String, ByVal manufactory As String, ByVal srcType As Type)
        MyBase.New(deviceName, manufactory, srcType)

        myFields = New NameValueCollection(1)
        myFields.Add("File Path", "")
    End Sub

    ''' <summary>
    ''' Get or set the file path.
    ''' </summary>
    ''' <value>The file path.</value>
    ''' <remarks></remarks>
    Public Property FilePath() As String
        Get
            Return GetValue("File Path")
        End Get
        Set(ByVal Value As String)
            SetValue("File Path", Value)
        End Set
    End Property
End Class

''' <summary>
''' Network device configure helper, which provides configure fileds name, type, etc.
''' </summary>
''' <remarks></remarks>
Public Class NetworkDeviceConfigureHelper
    Inherits ConfigureHelper

    Public Enum PattenType
        Video
        Audio
        LoadSetting
        SaveSetting
        IRControl
        PTZControl
        GPIOControl
    End Enum

    Private myPattens As NameValueCollection
    Private myIsMultiChannel As Boolean = False
    Private myNeedFurtherInfo As Boolean = False

    ''' <summary>
    ''' Field order is Channel (multi-channel only), then Host, Account, Password, Further.
    ''' </summary>
    Friend Sub New(ByVal deviceName As String, ByVal manufactory As String, ByVal srcType As Type, Optional ByVal isMultiChannel As Boolean = False)
        MyBase.New(deviceName, manufactory, srcType)

        myIsMultiChannel = isMultiChannel

        If (isMultiChannel) Then
            myFields = New NameValueCollection(5)
            myFields.Add("Channel", "")
        Else
            myFields = New NameValueCollection(4)
        End If

        myFields.Add("Host", "")
        myFields.Add("Account", "")
        myFields.Add("Password", "")
        myFields.Add("Further", "")

        myPattens = New NameValueCollection
        myNeedFurtherInfo = False
        ' "Further" goes into the inherited ResetFilter here whatever myNeedFurtherInfo is.
        ' Only the NeedFurtherInfo setter later makes membership follow that flag.
        ResetFilter.Add("Further")
    End Sub

    Friend Sub AddPathPatten(ByVal type As PattenType, ByVal patten As String)
        ' The key is CStr of the enum, which is its number as text, so Video is stored under
        ' "0". Adding the same type twice makes NameValueCollection join both patterns with a
        ' comma.
        myPattens.Add(CStr(type), patten)
    End Sub

    Friend Function GetPathPatten(ByVal type As PattenType) As String
        GetPathPatten = String.Empty
        Try
            ' The integer indexer reads by position, not by key. A type's pattern is found
            ' only while patterns are added in enum order starting at Video. A missing
            ' position throws, and the Catch below turns that into an empty path.
            GetPathPatten = myPattens(CInt(type))
            GetPathPatten = GetPathPatten.Replace("[Account]", Uri.EscapeDataString(Account)).Replace("[Password]", Uri.EscapeDataString(Password)).Replace("[Channel]", Channel)
        Catch e As Exception
            GetPathPatten = String.Empty
            Debug.WriteLine(e.Message)
            Debug.WriteLine(e.StackTrace)
        End Try
    End Function

    Friend Property NeedFurtherInfo() As Boolean
        Get
            Return myNeedFurtherInfo
        End Get
        Set(ByVal Value As Boolean)
            myNeedFurtherInfo = Value
            ' Clear drops every entry in ResetFilter, not just "Further".
            ResetFilter.Clear()
            If (Value) Then
                ResetFilter.Add("Further")
            Else
                If (ResetFilter.Contains("Further")) Then ResetFilter.Remove("Further")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get the configured URI.
    ''' </summary>
    ''' <value>The configured URI.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property URI() As Uri
        Get
            Dim path As String = String.Empty
            Try
                path = GetPathPatten(PattenType.Video)
            Catch e As Exception
                path = String.Empty
            End Try

            ' An empty path means no Video pattern was found, so the URI is the Host alone.
            If Not path.Equals(String.Empty) Then
                Return New Uri(New Uri(GetValue("Host")), path)
            Else
                Return New Uri(GetValue("Host"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Get the service path of the URI.
    ''' </summary>
    ''' <value>The service path of the URI.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ServiceRootPath() As String
        Get
            Return URI.Scheme & "://" & URI.Host & ":" & URI.Port
        End Get
    End Property

    ''' <summary>
    ''' Check whether the multi-channel device.
    ''' </summary>
    ''' <returns>True if this device is multi-channel. False otherwise.</returns>
    Public ReadOnly Property HasMultiChannel() As Boolean
        Get
            Return myIsMultiChannel
        End Get
    End Property

    ''' <summary>
    ''' Get value that indicating whether the device needs further information.
    ''' </summary>
    ''' <value>True if this device needs further information. False otherwise.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property NeedFurtherInformation() As Boolean
        Get
            Return myNeedFurtherInfo
        End Get
    End Property

    ''' <summary>
    ''' Get or set the channel number of the device.
    ''' </summary>
    ''' <value>The channel number of the device.</value>
    ''' <remarks></remarks>
    Public Property Channel() As String
        Get
            If (Not myIsMultiChannel) Then
                Return String.Empty
            Else
                Return GetValue("Channel")
            End If
        End Get
        Set(ByVal Value As String)
            If (myIsMultiChannel) Then
                SetValue("Channel", Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get or set the further information of the device.
    ''' </summary>
    ''' <value>The further information.</value>
    ''' <remarks></remarks>
    Public Property FurtherInfomation() As String
        Get
            Return GetValue("Further")
        End Get
        Set(ByVal Value As String)
            ' Writes are ignored unless NeedFurtherInfo is True.
            If myNeedFurtherInfo Then SetValue("Further", Value)
        End Set
    End Property

    ''' <summary>
    ''' Get or set account used to access device.
    ''' </summary>
    ''' <value>The account string.</value>
    ''' <remarks></remarks>
    Public Property Account() As String
        Get
            Return GetValue("Account")
        End Get
        Set(ByVal Value As String)
            SetValue("Account", Value)
        End Set
    End Property

    ''' <summary>
    ''' Get or set passwrod used to access device.
    ''' </summary>
    ''' <value>The password string.</value>
    ''' <remarks></remarks>
    Public Property Password() As String
        Get
            Return GetValue("Password")
        End Get
        Set(ByVal Value As String)
            SetValue("Password", Value)
        End Set
    End Property
End Class

''' <summary>
''' Network file configure helper, which provides configure fileds name, type, etc.
''' </summary>
''' <remarks></remarks>
Public Class NetworkFileConfigureHelper
    Inherits ConfigureHelper

    Friend Sub New(ByVal deviceName As String, ByVal manufactory As String, ByVal srcType As Type)
        MyBase.New(deviceName, manufactory, srcType)

        myFields = New NameValueCollection(3)
        myFields.Add("URL", "")
        myFields.Add("Account", "")
        myFields.Add("Password", "")
    End Sub

    ''' <summary>
    ''' Get the configured URI.
    ''' </summary>
    ''' <value>The configured URI.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property URI() As Uri
        Get
            ' URL must be an absolute URI; an empty or relative value throws
            ' UriFormatException.
            Return New Uri(GetValue("URL"))
        End Get
    End Property

    ''' <summary>
    ''' Get or set account used to access media.
    ''' </summary>
    ''' <value>The account string.</value>
    ''' <remarks></remarks>
    Public Property Account() As String
        Get
            Return GetValue("Account")
        End Get
        Set(ByVal Value As String)
            SetValue("Account", Value)
        End Set
    End Property

    ''' <summary>
    ''' Get or set password used to access media.
    ''' </summary>
    ''' <value>The password string.</value>
    ''' <remarks></remarks>
    Public Property Password() As String
        Get
            Return GetValue("Password")
        End Get
        Set(ByVal Value As String)
            SetValue("Password", Value)
        End Set
    End Property


End Class


#End Region
