''' -----------------------------------------------------------------------------
''' Project	 : VideoCapture
''' Class	 : LocalChannelSource
''' -----------------------------------------------------------------------------
''' <summary>
''' Represents a video source of the local device like considered a web camera.
''' </summary>
''' <remarks>
''' This class is used to capture frames from the local device.  Like web 
''' camera, acquisition card, et al.
''' </remarks>
''' -----------------------------------------------------------------------------
Public MustInherit Class LocalChannelSource
    Inherits ChannelSource

    ''' <summary>
    ''' Taking only LocalDeviceConfigureHelper keeps network helpers out of local sources.
    ''' </summary>
    Protected Sub New(ByVal helper As LocalDeviceConfigureHelper)
        MyBase.New(helper)
    End Sub

End Class
