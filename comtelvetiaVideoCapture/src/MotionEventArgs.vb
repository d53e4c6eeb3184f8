Imports System.Drawing
''' -----------------------------------------------------------------------------
''' Project	 : VideoCapture
''' Class	 : Events.MotionEventArgs
''' -----------------------------------------------------------------------------
''' <summary>
''' Provides the detected area in video stream motion detected after raises the
''' DetectMotion event.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class MotionEventArgs
    Inherits EventArgs

    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private _rect As Rectangle()
    ''' <summary>
    ''' The array is kept by reference and not validated, so it may be Nothing or empty.
    ''' </summary>
    Public Sub New(ByVal detectedareas As Rectangle())
        _rect = detectedareas
    End Sub

    ''' <summary>
    ''' The property returns the same array instance, so changes made by a caller are seen by every
    ''' other holder.
    ''' </summary>
    Public ReadOnly Property DectedArea() As System.Drawing.Rectangle()
        Get
            Return _rect
        End Get
    End Property
End Class
