' Stand-in for the Windows CE device library Microsoft.WindowsCE.Forms, which exists only on the
' device. It holds just the members the program uses: the hardware button, the soft input panel
' and the screen orientation, which it keeps as it is given.

''' <summary>
''' The device's hardware button. Here no button exists; it only keeps the control it serves.
''' </summary>
Public Class HardwareButton
    Inherits System.ComponentModel.Component

    Private myControl As System.Windows.Forms.Control

    Public Property AssociatedControl() As System.Windows.Forms.Control
        Get
            Return myControl
        End Get
        Set(ByVal value As System.Windows.Forms.Control)
            myControl = value
        End Set
    End Property
End Class

''' <summary>
''' The device's soft input panel. A desktop has a keyboard, so nothing is shown.
''' </summary>
Public Class InputPanel
    Inherits System.ComponentModel.Component
End Class

Public Enum ScreenOrientation
    Angle0 = 0
    Angle90 = 90
    Angle180 = 180
    Angle270 = 270
End Enum

''' <summary>
''' The device's settings. The orientation is kept as set; no screen turns.
''' </summary>
Public NotInheritable Class SystemSettings
    Private Shared myOrientation As ScreenOrientation = ScreenOrientation.Angle0

    Private Sub New()
    End Sub

    Public Shared Property ScreenOrientation() As ScreenOrientation
        Get
            Return myOrientation
        End Get
        Set(ByVal value As ScreenOrientation)
            myOrientation = value
        End Set
    End Property
End Class
