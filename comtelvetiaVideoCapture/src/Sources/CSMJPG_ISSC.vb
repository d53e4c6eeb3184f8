Namespace Sources
	''' <summary>
	''' The ISSC camera's multipart M-JPEG stream at /video.cgi, which the helper names.
	''' </summary>
	Friend Class CSMJPG_ISSC
		Inherits CSMJPG_Classic

		Public Sub New(ByVal helper As NetworkDeviceConfigureHelper)
			MyBase.New(helper)
		End Sub
	End Class
End Namespace
