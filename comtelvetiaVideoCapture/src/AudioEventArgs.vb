''' -----------------------------------------------------------------------------
''' Project	 : VideoCapture
''' Class	 : Events.AudioEventArgs
''' -----------------------------------------------------------------------------
''' <summary>
''' Provides the sound data for event NewSound.
''' </summary>
''' <remarks>Just normal event argument which contains new sound</remarks>
''' -----------------------------------------------------------------------------
Public Class AudioEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' The array is kept by reference, not copied. Every handler of one event shares it, and
    ''' changes made by one handler are seen by the next.
    ''' </summary>
    Private snd As Byte()
    Public Sub New(ByVal sound As Byte())
        snd = sound
    End Sub

    ''' <summary>
    ''' Gets the captured sound from the video source.
    ''' </summary>
    Public ReadOnly Property Sound() As Byte()
        Get
            Return snd
        End Get
    End Property
End Class
