''' <summary>
''' Indexes sixteen image-processing options as Short values from 0 (BalanceR) to 15 (DrawRect).
''' </summary>
Public Enum ProIndex As Short
 BalanceR = 0
	BalanceG
	BalanceB
	AdjustH
	AdjustS
	AdjustV
	QualityB
	QualityC
	GrayScale
	FlipH
	FlipV
	Rotate
 Logotype
 TextOverlay
 Zoom
 DrawRect
End Enum
