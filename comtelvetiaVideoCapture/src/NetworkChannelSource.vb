''' -----------------------------------------------------------------------------
''' Project	 : VideoCapture
''' Class	 : NetworkChannelSource
''' -----------------------------------------------------------------------------
''' <summary>
''' Represents a video source through network.
''' </summary>
''' <remarks>
''' The video source can be video receiving from Video network device or media 
''' files via network like Mpeg4 files over HTTP protocol.
''' </remarks>
''' -----------------------------------------------------------------------------
Public MustInherit Class NetworkChannelSource
    Inherits ChannelSource

    ''' <summary>
    ''' When True, HTTPServiceURL gives the address of that service.
    ''' </summary>
    Public MustOverride ReadOnly Property HasHTTPService() As Boolean

    Public MustOverride ReadOnly Property HTTPServiceURL() As Uri

    ''' <summary>
    ''' There are two overloads, one for network devices and one for network files. Both pass the
    ''' helper through unchanged.
    ''' </summary>
    Protected Sub New(ByVal helper As NetworkDeviceConfigureHelper)
        MyBase.New(helper)
    End Sub

    Protected Sub New(ByVal helper As NetworkFileConfigureHelper)
        MyBase.New(helper)
    End Sub

End Class
