Imports System.Drawing

Namespace Functions
	''' <summary>
	''' Most settable features are paired with a *Supported flag. Check the flag before setting.
	''' </summary>
	Public Interface IImageFormatConfiguratable
		#Region "Common"

		''' <summary>
		''' 获取或设置视频亮度
		''' </summary>
		''' <value>视频亮度百分比值。0%到100%之间的整数</value>
		''' <remarks>%</remarks>
		Property Brightness() As Double

		''' <summary>
		''' 获取或设置视频色调
		''' </summary>
		''' <value>视频色度百分比值。0到100%之间的整数</value>
		''' <remarks>%</remarks>
		Property Hue() As Double

		''' <summary>
		''' 获取或设置视频对比度
		''' </summary>
		''' <value>要设置的对比度百分比值。0到100%之间的整数</value>
		''' <remarks>%</remarks>
		Property Contrast() As Double

		''' <summary>
		''' 获取或设置视频清晰度
		''' </summary>
		''' <value>视频清晰度百分比值。0到100%之间的整数</value>
		''' <remarks>%</remarks>
		Property Sharpness() As Double

		''' <summary>
		''' The documented settings above take percentages from 0 to 100.
		''' </summary>
		Property Saturation() As Double
		ReadOnly Property SaturationSupported() As Boolean
		Property WhiteBalance() As Double
		ReadOnly Property WhiteBalanceSupported() As Boolean

		Property Gamma() As Double
		ReadOnly Property GammaSupported() As Boolean

		Property Rotate() As Double
		ReadOnly Property RotateSupported() As Boolean

		Property Quality() As Double
		ReadOnly Property QualitySupported() As Boolean

		''' <summary>
		''' 图像的原始帧时间
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Property FrameRate() As Double
		ReadOnly Property FrameRateSupported() As Boolean

		Property AutoExposure() As Boolean
		ReadOnly Property AutoExposureSupported() As Boolean
		Property AutoWhiteBalance() As Boolean
		ReadOnly Property AutoWhiteBalanceSupported() As Boolean

		''' <summary>
		''' 获取或设置视频流的宽
		''' </summary>
		''' <value>像素值</value>
		''' <remarks>只读属性</remarks>
		Property Width() As Double

		''' <summary>
		''' 获取或设置视频流的高
		''' </summary>
		''' <value>像素值</value>
		''' <remarks>只读属性</remarks>
		Property Height() As Double

		''' <summary>
		''' 获取或设置视频流大小
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Property Size() As Size

		''' <summary>
		''' 视频格式
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Property Format() As System.Drawing.Imaging.PixelFormat

		''' <summary>
		''' These are the Supported flags for the four common settings documented above.
		''' </summary>
		ReadOnly Property BrightnessSupported() As Boolean
		ReadOnly Property HueSupported() As Boolean
		ReadOnly Property ContrastSupported() As Boolean
		ReadOnly Property SharpnessSupported() As Boolean

		''' <summary>
		''' 指示视频格式可否被改变
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		ReadOnly Property FormatChangeSupported() As Boolean

		''' <summary>
		''' Tells whether Width, Height and Size can be changed.
		''' </summary>
		ReadOnly Property Resizable() As Boolean

		''' <summary>
		''' 恢复到默认设置
		''' </summary>
		''' <remarks></remarks>
		Sub RestoreDefault()
		#End Region
	End Interface
End Namespace
