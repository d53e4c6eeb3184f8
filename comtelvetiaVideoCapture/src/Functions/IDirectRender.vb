Namespace Functions
	''' <summary>
	''' 标明已实现将流直接渲染到指定窗口
	''' </summary>
	''' <remarks></remarks>
	Public Interface IDirectRender

		''' <summary>
		''' 将已创建的渲染流运行到指定窗口
		''' </summary>
		''' <param name="handle">窗口句柄</param>
		''' <remarks></remarks>
		Sub Render(ByVal handle As IntPtr)
	End Interface
End Namespace
