''' -----------------------------------------------------------------------------
''' Project	 : VideoCapture
''' Class	 : Events.FrameEventArgs
''' -----------------------------------------------------------------------------
''' <summary>
''' Provides the frame when NewFrame occured.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class FrameEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' The image is kept by reference and never disposed here, so it stays owned by whoever created
    ''' it. OnNewFrame reads its Width and Height.
    ''' </summary>
    Private _img As System.Drawing.Image
    Public Sub New(ByVal img As System.Drawing.Image)
        _img = img
    End Sub

    ''' <summary>
    ''' Gets the captured frame from the video source.
    ''' </summary>
    Public ReadOnly Property Frame() As System.Drawing.Image
        Get
            Return _img
        End Get
    End Property

End Class
