Namespace Functions
		Public Interface ISupportGPIO

			''' <summary>
			''' Set GPIO high/Low bit
			''' </summary>
			''' <param name="DeviceIndex">Device index</param>
			''' <param name="value">Set value</param>
			''' <returns>Return value for setDigitalOutput action</returns>
			''' <remarks></remarks>
			Function setGPIO(ByVal DeviceIndex As Short, ByVal value As Integer) As Boolean

			''' <summary>
			''' Takes the same DeviceIndex as setGPIO, but returns an Integer state rather than a
			''' success flag.
			''' </summary>
			Function getGPIO(ByVal DeviceIndex As Short, ByVal value As Integer) As Integer

		End Interface
End Namespace
