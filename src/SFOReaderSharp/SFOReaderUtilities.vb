Imports System.Text

Namespace SFOReaderSharp
Friend NotInheritable Class SFOReaderUtilities
    ''' <summary>
    ''' The private constructor stops instances from being made, so every member is called through
    ''' the class.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Function byteArrayToString(ByVal byteArray As Byte()) As String
        ' Without a flag the bytes are read as ASCII rather than UTF-8.
        Return byteArrayToString(byteArray, False)
    End Function

    Public Shared Function byteArrayToString(ByVal byteArray As Byte(), ByVal isUTF As Boolean) As String
        If isUTF Then
            Return Encoding.UTF8.GetString(byteArray)
        End If
        Return Encoding.ASCII.GetString(byteArray)
    End Function

    ''' <summary>
    ''' Reversing first decodes little-endian input, so 02 01 00 00 gives 258.
    ''' </summary>
    Public Shared Function byteArrayReverseToInt(ByVal b As Byte()) As Integer
        ' Only the first four bytes of rev are read, so a longer input yields its last four bytes
        ' reversed, and an input shorter than four bytes fails in byteArrayToInt.
        Dim rev As Byte() = New Byte((b.Length - 1)) {}
        Dim j As Integer = b.Length - 1
        Dim i As Integer = 0
        Do While j >= 0
            rev(i) = b(j)
            j -= 1
            i += 1
        Loop
        Return byteArrayToInt(rev)

    End Function

    Public Shared Function byteArrayToInt(ByVal b As Byte()) As Integer
        Return byteArrayToInt(b, 0)
    End Function

    Public Shared Function byteArrayToInt(ByVal b As Byte(), ByVal offset As Integer) As Integer
        Dim value As Integer = 0
        For i As Integer = 0 To 3
            ' Shifts run 24, 16, 8, 0, so a top byte of 80 or more lands in the sign bit, and 80
            ' 00 00 00 gives -2147483648.
            Dim shift As Integer = (3 - i) * 8
            ' Big-endian: b(offset) is the most significant byte, so 00 00 01 02 gives 258. Four
            ' bytes from offset must exist.
            value += (b(i + offset) And &HFF) << shift
        Next i
        Return value
    End Function
End Class
End Namespace
