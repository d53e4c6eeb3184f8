Namespace Functions
	''' <summary>
	''' Specified this camera can adjust frame rate
	''' </summary>
	''' <remarks></remarks>
	Public Interface IRatable

		''' <summary>
		''' 设置流刷新率
		''' </summary>
		''' <param name="rate">刷新率，单位hz</param>
		''' <remarks></remarks>
		Sub setRate(ByVal rate As Double)

		''' <summary>
		''' 获取流刷新率
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Function getRate() As Double
	End Interface
End Namespace
