Namespace Functions
	''' <summary>
	''' Positions and lengths are Integer milliseconds, so they are capped at 2,147,483,647 ms,
	''' about 24.8 days.
	''' </summary>
	Public Interface IMediaControl

		''' <summary>
		''' Unlike MotionDetected, this passes no sender.
		''' </summary>
		Event PlaytoEnd(ByVal e As EventArgs)

		''' <summary>
		''' Playing the movie. 
		''' </summary>
		''' <remarks></remarks>
		Sub MoviePlay()
		''' <summary>
		''' Pause the movie. 
		''' </summary>
		''' <remarks></remarks>
		Sub MoviePause()
		''' <summary>
		''' Stops the movie. 
		''' </summary>
		''' <remarks></remarks>
		Sub MovieStop()


		''' <summary>
		''' Current playing time, in milliseconds. , get only, Integer 4 Byte
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		ReadOnly Property CurrentPosition() As Integer

		''' <summary>
		''' Playing movie length, get only, Integer 4 Byte, in Milliseconds
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		ReadOnly Property MovieLength() As Integer

		''' <summary>
		''' Playing speed. 
		''' </summary>
		''' <value></value>
		''' <remarks></remarks>
		Property PlaySpeed() As Byte
	End Interface
End Namespace
