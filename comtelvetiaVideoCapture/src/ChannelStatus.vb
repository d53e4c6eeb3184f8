''' <summary>
''' CSMJPEG_StaticPrefix and CSSnapshot report only Enabled or Disabled.
''' </summary>
Public Enum ChannelStatus As Integer
	''' <summary>
	''' 禁用
	''' </summary>
	''' <remarks></remarks>
	Disabled = 0
	''' <summary>
	''' 启用
	''' </summary>
	''' <remarks></remarks>
	Enabled = 2
	''' <summary>
	''' 无信号
	''' </summary>
	''' <remarks></remarks>
	NoSignal = 4
	''' <summary>
	''' 用于直接拉取视频流时的缓冲
	''' </summary>
	''' <remarks></remarks>
	Buffering = 8
End Enum
