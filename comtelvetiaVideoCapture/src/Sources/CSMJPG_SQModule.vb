' Adds pan, tilt and home control to the MJPEG source by requesting one motor CGI path per step
' through the inherited Send. FocusTo runs Pan, Tilt and Zoom in that order and merges their
' results. Zoom always fails and ResetZoom is empty, so only motor movement reaches the device.
Imports com.telvetia.VideoCapture.Functions
Namespace Sources
Partial Class CSMJPG_SQModule
    Inherits CSMJPEG_StaticPrefix
    Implements ISupportPTZ
    Sub New(ByVal helper As NetworkDeviceConfigureHelper)
        MyBase.New(helper)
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
        ' Zoom here always returns Failed, so any nonzero zoom makes FocusTo Failed even after pan
        ' and tilt succeeded; a zoom of 0 keeps their result.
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
        ' Zero steps take the Else branch, which sends no request and returns Hardware.
        If (steps > 0) Then
            msg = "/cgi-bin/Motor-right"
        Else
            msg = "/cgi-bin/Motor-left"
            steps *= -1
        End If
        ' The Double bound is rounded to an Integer, so 1.6 steps sends two requests. And does not
        ' short-circuit, so all steps are sent even after a failure, and one failure makes the
        ' result Failed.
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
        ' Positive steps move up, and negative steps are made positive and move down.
        If (steps > 0) Then
            msg = "/cgi-bin/Motor-up"
        Else
            msg = "/cgi-bin/Motor-down"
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
    ''' <summary>
    ''' Zoom is not wired to the device, so every call reports Failed without sending anything.
    ''' </summary>
    Public Function Zoom(ByVal steps As Double) As Functions.PTZType Implements Functions.ISupportPTZ.Zoom
        Return PTZType.Failed
    End Function
    Public ReadOnly Property ZoomBoundary() As Double Implements Functions.ISupportPTZ.ZoomBoundary
        Get
            Return 0
        End Get
    End Property
    Public Sub Reset() Implements Functions.ISupportPTZ.Reset
        ' ResetZoom is empty, so Reset only sends the centre request.
        Me.ResetPT()
        Me.ResetZoom()
    End Sub
    Public Sub ResetPT() Implements Functions.ISupportPTZ.ResetPT
        ' The Boolean from Send is not passed back to the caller.
        Me.Send("/cgi-bin/Motor-center")
    End Sub
    Public Sub ResetZoom() Implements Functions.ISupportPTZ.ResetZoom

    End Sub
    '/cgi-bin/Motor-right
    '/cgi-bin/Motor-left
    '/cgi-bin/Motor-up
    '/cgi-bin/Motor-down
    '/cgi-bin/Motor-center

End Class
End Namespace
