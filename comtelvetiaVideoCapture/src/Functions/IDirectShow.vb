' Declares RenderAt, whose only argument is a window handle.
Namespace Functions
	Public Interface IDirectShow

		Sub RenderAt(ByVal handle As IntPtr)

	End Interface
End Namespace
