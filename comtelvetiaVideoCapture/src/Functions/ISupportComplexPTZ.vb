' Extends ISupportPTZ with an AutoPan switch and a flag that reports whether it is supported.
Namespace Functions
		Public Interface ISupportComplexPTZ
			Inherits ISupportPTZ

			Property AutoPan() As Boolean
			ReadOnly Property AutoPanSupported() As Boolean

		End Interface
End Namespace
