' Adds pan, tilt and home control over HTTP to the MJPEG source it inherits. The constructor keeps
' the device URI and a credential, and Send uses both for every request. Pan and Tilt turn a
' signed step count into that many repeated requests to Pantiltctrl.cgi. FocusTo runs Pan, Tilt
' and Zoom in that order and merges their results. Zoom always fails and ResetZoom is empty, so
' only pan and tilt reach the device.
Imports com.telvetia.VideoCapture.Functions
Imports System.Net
Namespace Sources
Class CSMJPG_M6830
    Inherits CSMJPG_ISSC
    Implements ISupportPTZ

    ''' <summary>
    ''' Send resolves each command path against this URI, so a path starting with '/' replaces any
    ''' path the URI already had.
    ''' </summary>
    Private HostURL As Uri
    ''' <summary>
    ''' Built once from the helper's account and password and attached to every request in Send.
    ''' </summary>
    Private NC As System.Net.NetworkCredential
    Sub New(ByVal helper As NetworkDeviceConfigureHelper)
        MyBase.New(helper)
        HostURL = helper.URI
        NC = New System.Net.NetworkCredential(helper.Account, helper.Password)
    End Sub
    Public ReadOnly Property DigitalPanBoundary() As Double Implements ISupportPTZ.DigitalPanBoundary
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property DigitalTiltBoundary() As Double Implements ISupportPTZ.DigitalTiltBoundary
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property DigitalZoomBoundary() As Double Implements ISupportPTZ.DigitalZoomBoundary
        Get
            Return 100
        End Get
    End Property
    Public Function FocusTo(ByVal relativePos As System.Drawing.Point, ByVal zoom As Double) As Functions.PTZType Implements Functions.ISupportPTZ.FocusTo
        ' Failed if the pan or the tilt failed, or a zoom was asked for and failed.
        FocusTo = Pan(relativePos.X)
        If Tilt(relativePos.Y) = PTZType.Failed Then FocusTo = PTZType.Failed
        ' Zoom here always returns Failed, so any nonzero zoom makes the whole call Failed even
        ' when pan and tilt succeeded; a zoom of 0 keeps the pan and tilt result.
        If Me.Zoom(zoom) = PTZType.Failed AndAlso zoom <> 0 Then FocusTo = PTZType.Failed
    End Function
    Public ReadOnly Property HardwarePanBoundary() As Double Implements ISupportPTZ.HardwarePanBoundary
        Get
            Return 360
        End Get
    End Property
    Public ReadOnly Property HardwareTiltBoundary() As Double Implements ISupportPTZ.HardwareTiltBoundary
        Get
            Return 180
        End Get
    End Property
    Public ReadOnly Property HardwareZoomBoundary() As Double Implements ISupportPTZ.HardwareZoomBoundary
        Get
            Return 0
        End Get
    End Property
    Public Function Pan(ByVal steps As Double) As Functions.PTZType Implements Functions.ISupportPTZ.Pan
        Dim IsSuccess As Boolean = True
        Dim msg As String
        ' Zero steps also take the Else branch: steps stays 0, the loop runs no times and Hardware
        ' is returned without any request.
        If (steps > 0) Then
            msg = "/Pantiltctrl.cgi?Pan=1"
        Else
            msg = "/Pantiltctrl.cgi?Pan=2"
            steps *= -1
        End If
        ' The Double bound is rounded to an Integer, so 2.6 steps sends three requests and -2.4
        ' sends two. And does not short-circuit, so every remaining step is still sent after one
        ' fails, and a single failure makes the result Failed.
        For i As Integer = 1 To steps
            IsSuccess = IsSuccess And Me.Send(msg)
        Next
        If Not IsSuccess Then
            Return PTZType.Failed
        Else
            Return PTZType.Hardware
        End If
    End Function
    Public ReadOnly Property PanBoundary() As Double Implements Functions.ISupportPTZ.PanBoundary
        Get
            Return 360
        End Get
    End Property
    Public Function Tilt(ByVal steps As Double) As Functions.PTZType Implements Functions.ISupportPTZ.Tilt
        Dim IsSuccess As Boolean = True
        Dim msg As String
        ' Unlike Pan, the positive direction uses value 2 and the negative one uses value 1.
        If (steps > 0) Then
            msg = "/Pantiltctrl.cgi?Tilt=2"
        Else
            msg = "/Pantiltctrl.cgi?Tilt=1"
            steps *= -1
        End If
        For i As Integer = 1 To steps
            IsSuccess = IsSuccess And Me.Send(msg)
        Next
        If Not IsSuccess Then
            Return PTZType.Failed
        Else
            Return PTZType.Hardware
        End If
    End Function
    Public ReadOnly Property TiltBoundary() As Double Implements Functions.ISupportPTZ.TiltBoundary
        Get
            Return 180
        End Get
    End Property
    Public Function Zoom(ByVal steps As Double) As Functions.PTZType Implements Functions.ISupportPTZ.Zoom
        Return PTZType.Failed
    End Function
    Public ReadOnly Property ZoomBoundary() As Double Implements Functions.ISupportPTZ.ZoomBoundary
        Get
            Return 0
        End Get
    End Property
    Public Sub Reset() Implements Functions.ISupportPTZ.Reset
        ' ResetZoom is empty, so Reset only sends the home request.
        Me.ResetPT()
        Me.ResetZoom()
    End Sub
    Public Sub ResetPT() Implements Functions.ISupportPTZ.ResetPT
        Me.Send("/Pantiltctrl.cgi?Home=1")
    End Sub
    Public Sub ResetZoom() Implements Functions.ISupportPTZ.ResetZoom

    End Sub
    ''' <summary>
    ''' 发送一个控制
    ''' </summary>
    ''' <param name="msg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function Send(ByVal msg As String) As Boolean
        Dim IsSuccess As Boolean
        Dim req As System.Net.WebRequest = Nothing
        Dim res As System.Net.WebResponse = Nothing
        Try
            req = System.Net.WebRequest.Create(New Uri(HostURL, msg))
            req.Credentials = Me.NC
            res = req.GetResponse()
            IsSuccess = True
        Catch ex As Exception
            Debug.WriteLine(ex.Message)
            Debug.WriteLine(ex.StackTrace)
            IsSuccess = False
        Finally
            req = Nothing
            ' Closing frees the connection; res is still Nothing when GetResponse threw, hence the
            ' check.
            If Not res Is Nothing Then res.Close()
            res = Nothing
        End Try
        Return IsSuccess
    End Function
End Class
End Namespace
