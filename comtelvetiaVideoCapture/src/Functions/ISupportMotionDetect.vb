Namespace Functions
		''' <summary>
		''' 摄像头支持动态侦测
		''' </summary>
		''' <remarks></remarks>
		Public Interface ISupportMotionDetect

			''' <summary>
			''' 打开动态侦测功能
			''' </summary>
			''' <remarks></remarks>
			Sub enableMotionDetect()

			''' <summary>
			''' 关闭动态侦测功能
			''' </summary>
			''' <remarks></remarks>
			Sub disableMotionDetect()

			''' <summary>
			''' 动态侦测区域
			''' </summary>
			''' <value></value>
			''' <returns></returns>
			''' <remarks></remarks>
			ReadOnly Property DetectionBlocks() As BlockCollection

			''' <summary>
			''' Uses the sender/e signature, unlike IMediaControl.PlaytoEnd.
			''' </summary>
			Event MotionDetected(ByVal sender As Object, ByVal e As MotionEventArgs)

		End Interface
End Namespace
