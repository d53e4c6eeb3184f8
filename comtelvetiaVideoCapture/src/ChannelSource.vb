Imports System.ComponentModel
''' -----------------------------------------------------------------------------
''' Project	 : VideoCapture
''' Class	 : ChannelSource
''' -----------------------------------------------------------------------------
''' <summary>
''' Represents a channel with both video and audio stream. 
''' </summary>
''' <remarks>
''' Designed to provides video and audio stream for further operations like 
''' detection, display and recording. The source could be IP camera, local 
''' device, video file or the like.
''' </remarks>
''' -----------------------------------------------------------------------------
Public MustInherit Class ChannelSource
    Implements IDisposable

    ''' <summary>
    ''' LostSignal and ReviveSignal come in pairs. ReviveSignal is raised only by the first new
    ''' frame after a LostSignal, however many LostSignal calls came before it.
    ''' </summary>
    Event LostSignal(ByVal sender As Object, ByVal e As EventArgs)
    Event ReviveSignal(ByVal sender As Object, ByVal e As EventArgs)
    Event LostFrame(ByVal sender As Object, ByVal e As EventArgs)
    Event NewFrame(ByVal sender As Object, ByVal e As FrameEventArgs)
    Event NewSound(ByVal sender As Object, ByVal e As AudioEventArgs)
    ''' <summary>
    ''' Handlers set Cancel on the CancelEventArgs to decide whether to reconnect. The derived class
    ''' reads Cancel after raising the event.
    ''' </summary>
    Event LostDestination(ByVal sender As Object, ByVal e As CancelEventArgs)
    Event AuthorizationFailed(ByVal sender As Object, ByVal e As AuthorizationFailedEventArgs)

    ''' <summary>
    ''' Status of a source that is not running (Idle) and of one that runs (Ready).
    ''' </summary>
    Public Const IdleStatus As ChannelStatus = ChannelStatus.Disabled
    Public Const ReadyStatus As ChannelStatus = ChannelStatus.Enabled

    Private myHelper As ConfigureHelper
    Public MustOverride ReadOnly Property Status() As ChannelStatus
    Public MustOverride ReadOnly Property VideoSupported() As Boolean
    Public MustOverride ReadOnly Property AudioSupported() As Boolean
    Public MustOverride ReadOnly Property Signal() As Boolean

    Public MustOverride Sub Enable()
    Public MustOverride Sub Disable()

    Public MustOverride Function GetVideoStream() As IO.Stream
    Public MustOverride Function GetAudioStream() As IO.Stream

    Protected MustOverride Sub Dispose(ByVal isForce As Boolean)

    ''' <summary>
    ''' Only derived classes can construct a source, and they narrow the helper type. The helper is
    ''' stored as given, without a Nothing check.
    ''' </summary>
    Protected Sub New(ByVal helper As ConfigureHelper)
        myHelper = helper
    End Sub

    ''' <summary>
    ''' Both stay 0 until the first OnNewFrame. After that they hold the size of the last frame, and
    ''' nothing in this class resets them.
    ''' </summary>
    Private width As Integer
    Private height As Integer

    ''' <summary>
    ''' Gets the latest width of video.
    ''' </summary>
    ''' <value>The latest frame width of video.</value>
    ''' <remarks>This value is only available when the function 
    ''' VideoCapture.ChannelSource.Enable called. And it will return the 
    ''' latest width of video until function VideoCapture.ChannelSource.Disable 
    ''' called.</remarks>
    Public ReadOnly Property CurrentWidth() As Integer
        Get
            Return width
        End Get
    End Property

    ''' <summary>
    ''' Gets the latest height of video.
    ''' </summary>
    ''' <value>The latest frame height of video.</value>
    ''' <remarks>This value is only available when the function 
    ''' VideoCapture.ChannelSource.Enable called. And it will return the 
    ''' latest height of video until function VideoCapture.ChannelSource.Disable 
    ''' called.</remarks>
    Public ReadOnly Property CurrentHeight() As Integer
        Get
            Return height
        End Get
    End Property

    ''' <summary>
    ''' Raises the LostDestination event if need.
    ''' </summary>
    ''' <param name="e">The event arguments.</param>
    ''' <remarks>The derived class should call this method when the connection to
    ''' the video source lost. This event provide the chance for programming to 
    ''' reconnect or not. Derived class then keep on monitoring the video source
    ''' according to the event arguments.</remarks>
    Protected Overridable Sub OnLostDestination(ByVal e As System.ComponentModel.CancelEventArgs)
        RaiseEvent LostDestination(Me, e)
    End Sub

    ''' <summary>
    ''' Raises the AuthorizationFailed event if need.
    ''' </summary>
    ''' <param name="e">The AuthorizationFailedEventArgs provides information 
    ''' for authorization.</param>
    ''' <remarks>The derived class should call this method when authorization 
    ''' failed. This event provided the chance for programming to resend account 
    ''' and password.</remarks>
    Protected Overridable Sub OnAuthorizationFailed(ByVal e As AuthorizationFailedEventArgs)
        RaiseEvent AuthorizationFailed(Me, e)
    End Sub

    ''' <summary>
    ''' Raises the ReviveSignal event.
    ''' </summary>
    ''' <param name="e">The arguments of event.</param>
    ''' <remarks>This event should be raised when the signal revived after lost 
    ''' signal.</remarks>
    Protected Overridable Sub OnReviveSignal(ByVal e As EventArgs)
        RaiseEvent ReviveSignal(Me, e)
    End Sub

    ''' <summary>
    ''' Set by OnLostSignal and cleared by the next OnNewFrame.
    ''' </summary>
    Private isSignalLosted As Boolean = False
    ''' <summary>
    ''' Raises the LostSignal event.
    ''' </summary>
    ''' <param name="e">The arguments of event.</param>
    ''' <remarks>The derived class should call this method once the LostSignal 
    ''' detected.</remarks>
    Protected Overridable Sub OnLostSignal(ByVal e As EventArgs)
        ' The flag is set before the event is raised, so it stays set even if a handler throws.
        isSignalLosted = True
        RaiseEvent LostSignal(Me, e)
    End Sub

    ''' <summary>
    ''' Raises the LostFrame event.
    ''' </summary>
    ''' <param name="e">The arguments of the event.</param>
    ''' <remarks>The derived class should call this function once a frame is lost.
    ''' </remarks>
    Protected Overridable Sub OnLostFrame(ByVal e As EventArgs)
        RaiseEvent LostFrame(Me, e)
    End Sub

    ''' <summary>
    ''' Raises the NewFrame event.
    ''' </summary>
    ''' <param name="e">The arguments of the event.</param>
    ''' <remarks>The derived class should call this function once a frame has 
    ''' been captured from the video source.</remarks>
    Protected Overridable Sub OnNewFrame(ByVal e As FrameEventArgs)
        ' e.Frame must not be Nothing, or this throws before NewFrame is raised. The size is
        ' stored first so handlers reading CurrentWidth and CurrentHeight see this frame's size.
        width = e.Frame.Width
        height = e.Frame.Height

        RaiseEvent NewFrame(Me, e)

        ' Revival is raised after NewFrame, so handlers get the frame first. The same
        ' FrameEventArgs is passed as the ReviveSignal arguments.
        If isSignalLosted Then
            isSignalLosted = False
            OnReviveSignal(e)
        End If
    End Sub

    ''' <summary>
    ''' Raises the NewSound event.
    ''' </summary>
    ''' <param name="e">The NewSoundEventArgs contains new sound.</param>
    ''' <remarks>The derived class should call this function once a new sound has 
    ''' been captured from the video source.</remarks>
    Protected Overridable Sub OnNewSound(ByVal e As AudioEventArgs)
        RaiseEvent NewSound(Me, e)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' All cleanup belongs to the derived class, which is called with isForce True.
        Dispose(True)
    End Sub
End Class
