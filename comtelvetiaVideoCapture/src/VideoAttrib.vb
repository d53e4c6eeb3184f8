''' <summary>
''' Numbers ten adjustable video attributes, from 0 (vaBrightness) to 9 (vaGain).
''' </summary>
Public Enum VideoAttrib As Short
	vaBrightness
	vaContrast
	vaHue
	vaSaturation
	vaSharpness
	vaGamma
	vaColorEnable
	vaWhiteBalance
	vaBacklightCompensation
	vaGain
End Enum
