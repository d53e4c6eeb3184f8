' Byte-array helpers for finding a byte sequence in a buffer: Compare tests one position, and Find
' scans a range for the first full match.
Namespace Sources
    ''' <summary>
    ''' Utilities used for processing byte array.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class ByteArrayUtils

        ''' <summary>
        ''' Returns True when every needle byte matches pArray from startIndex on; startIndex plus
        ''' the needle length must stay within pArray.
        ''' </summary>
        Public Shared Function Compare(ByVal pArray() As Byte, ByVal needle() As Byte, ByVal startIndex As Integer) As Boolean
            Dim match As Boolean = True
            Dim nLen As Integer = needle.Length
            Dim i As Integer
            For i = 0 To nLen - 1
                Dim iSource As Integer = startIndex + i
                If pArray(iSource) <> needle(i) Then match = False : Exit For
            Next
            Return match
        End Function

        Public Shared Function Find(ByVal pArray() As Byte, ByVal needle() As Byte, _
                             ByVal startIndex As Integer, ByVal count As Integer) As Integer
            Dim nLen As Integer = needle.Length
            Dim iFind As Integer

            Dim jFind As Integer, iSource As Integer
            While count >= nLen
                ' The window is count - nLen + 1 wide, so a first-byte hit leaves room for the
                ' whole needle; needle must not be empty.
                iFind = Array.IndexOf(pArray, needle(0), startIndex, count - nLen + 1)
                If iFind = -1 Then Return -1
                For jFind = 0 To nLen - 1
                    iSource = iFind + jFind
                    If pArray(iSource) <> needle(jFind) Then Exit For
                Next
                If jFind = nLen Then Return iFind
                ' Skip past a failed candidate: with count 10 and a hit two bytes in, count falls
                ' by 3 to 7.
                count -= (iFind - startIndex + 1)
                startIndex = iFind + 1
            End While
            Return -1
        End Function
    End Class
End Namespace
