Namespace Functions
	''' <summary>
	''' Moves return a PTZType that tells whether hardware, digital processing or both did the work.
	''' </summary>
	Public Interface ISupportPTZ
		''' <summary>
		''' Zoom the Image In/Out
		''' </summary>
		''' <param name="steps">How many steps Zoom In/Out</param>
		''' <returns>How many steps in hardware and how many steps in digital
		'''         Returns nothing(Null) if the camera is not support
		'''         this action
		''' </returns>
		''' <remarks></remarks>
		Function Zoom(ByVal steps As Double) As PTZType

		''' <summary>
		''' Pan the camera or the image
		''' </summary>
		''' <param name="steps">How many steps Pan the camera</param>
		''' <returns>How many steps in hardware and how many steps in digital
		'''         Returns nothing(Null) if the camera is not support
		'''         this action
		''' </returns>
		''' <remarks></remarks>
		Function Pan(ByVal steps As Double) As PTZType

		''' <summary>
		''' Tilt the camera or the image
		''' </summary>
		''' <param name="steps">How many steps Tilt the camera</param>
		''' <returns>How many steps in hardware and how many steps in digital
		'''         Returns nothing(Null) if the camera is not support
		'''         this action
		''' </returns>
		''' <remarks></remarks>
		Function Tilt(ByVal steps As Double) As PTZType

		''' <summary>
		''' Focus to point
		''' </summary>
		''' <param name="relativePos">Point in the image</param>
		''' <param name="zoom">Zoom Rate</param>
		''' <returns>How many steps in hardware and how many steps in digital
		'''         Returns nothing(Null) if the camera is not support
		'''         this action
		''' </returns>
		''' <remarks></remarks>
		Function FocusTo(ByVal relativePos As System.Drawing.Point, ByVal zoom As Double) As PTZType

		''' <summary>
		''' Reset the camera and pan, zoom, tilt
		''' </summary>
		''' <remarks></remarks>
		Sub Reset()

		''' <summary>
		''' Reset the Pan/Tilt to the central of the image
		''' </summary>
		''' <remarks></remarks>
		Sub ResetPT()

		''' <summary>
		''' Reset the Zoom
		''' </summary>
		''' <remarks></remarks>
		Sub ResetZoom()

		''' <summary>
		''' Digital Zoom Boundary and Hardware Zoom Boundary
		''' </summary>
		''' <value>System Limited</value>
		''' <returns>Zoom Boundary is: DigitalZoomBoundary * HardwareZoomBoundary</returns>
		''' <remarks></remarks>
		ReadOnly Property ZoomBoundary() As Double

		''' <summary>
		''' Multiplied together these give ZoomBoundary, e.g. 4 × 10 gives 40.
		''' </summary>
		ReadOnly Property DigitalZoomBoundary() As Double

		ReadOnly Property HardwareZoomBoundary() As Double

		''' <summary>
		''' Digital Pan Boundary and Hardware Pan Boundary
		''' </summary>
		''' <value>System Limited</value>
		''' <returns>Pan Boundary is: DigitalPanBoundary * HardwarePanBoundary</returns>
		''' <remarks></remarks>
		ReadOnly Property PanBoundary() As Double

		''' <summary>
		''' Multiplied together these give PanBoundary.
		''' </summary>
		ReadOnly Property DigitalPanBoundary() As Double

		ReadOnly Property HardwarePanBoundary() As Double

		''' <summary>
		''' Digital Tilt Boundary and Hardware Tilt Boundary
		''' </summary>
		''' <value>System Limited</value>
		''' <returns>Tilt Boundary is: DigitalTiltBoundary * HardwareTiltBoundary</returns>
		''' <remarks></remarks>
		ReadOnly Property TiltBoundary() As Double

		''' <summary>
		''' Multiplied together these give TiltBoundary.
		''' </summary>
		ReadOnly Property DigitalTiltBoundary() As Double

		ReadOnly Property HardwareTiltBoundary() As Double

	End Interface


	''' <summary>
	''' Mix is its own value, not Digital Or Hardware, which would equal 1.
	''' </summary>
	Public Enum PTZType
		''' <summary>
		''' Digital PTZ
		''' </summary>
		''' <remarks></remarks>
		Digital = 0

		''' <summary>
		''' HardWare PTZ
		''' </summary>
		''' <remarks></remarks>
		Hardware = 1

		''' <summary>
		''' The move was split between hardware and digital.
		''' </summary>
		Mix = 2

		''' <summary>
		''' Reports a move that could not be made.
		''' </summary>
		Failed = 4
	End Enum
End Namespace
