''' <summary>
''' Maps values linearly between numeric ranges, clamps values to bounds, and fetches or posts text
''' over HTTP. PercentToReal and RealToPercent are both ConvertRange with one side fixed to 0 to
''' 100. Every range argument is given maximum first.
''' </summary>
Module Utilities

	Public Function ConvertRange(ByVal maxFrom As Double, ByVal minFrom As Double, ByVal maxTo As Double, ByVal minTo As Double, ByVal value As Double) As Double
		' Example: maxFrom 100, minFrom 0, maxTo 255, minTo 0, value 50 gives 127.5. Equal maxFrom
		' and minFrom divide by zero.
		Return (value - minFrom) * (maxTo - minTo) / (maxFrom - minFrom) + minTo
	End Function

	Public Function PercentToReal(ByVal max As Double, ByVal min As Double, ByVal value As Double) As Double
		Return ConvertRange(100, 0, max, min, value)
	End Function

	Public Function RealToPercent(ByVal max As Double, ByVal min As Double, ByVal value As Double) As Double
		Return ConvertRange(max, min, 100, 0, value)
	End Function

	Public Function downloadProperty(ByVal url As Uri, ByVal PathAndQuery As String) As String
		Dim result As String = String.Empty
			' PathAndQuery is resolved relative to url, and the reply is read as ASCII.
			Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(New Uri(url, PathAndQuery))

			Using rdr As New IO.StreamReader(req.GetResponse.GetResponseStream(), System.Text.Encoding.ASCII)
				result = rdr.ReadToEnd
			End Using
			req = Nothing
		Return result
	End Function

	Public Function uploadProperty(ByVal url As Uri, ByVal PathAndQuery As String, Optional ByVal value As String = "") As String
		Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(New Uri(url, PathAndQuery))
		Dim result As String = String.Empty
			' An empty value sends a GET; any other value is posted as the request body.
			If value.Equals(String.Empty) Then
				req.Method = "GET"

				Using rdr As New IO.StreamReader(req.GetResponse.GetResponseStream(), System.Text.Encoding.ASCII)
					result = rdr.ReadToEnd
				End Using

			Else
				req.Method = "POST"

				Using wrt As New IO.StreamWriter(req.GetRequestStream)
					wrt.Write(value)
				End Using
				Using rdr As New IO.StreamReader(req.GetResponse.GetResponseStream(), System.Text.Encoding.ASCII)
					result = rdr.ReadToEnd
				End Using
			End If
		req = Nothing

		Return result
	End Function

	Public Function RangeFix(ByVal value As Double, ByVal max As Double, ByVal min As Double) As Double
		' If min exceeds max, the result is max: value 5, max 3, min 4 gives 3.
		If value < min Then value = min
		If value > max Then value = max
		Return value
	End Function

	Public Function RangeFix(ByVal value As Integer, ByVal max As Integer, ByVal min As Integer) As Integer
		If value < min Then value = min
		If value > max Then value = max
		Return value
	End Function
End Module
