' Reads one zero-terminated key name from an SFO key table byte by byte, keeping a running count
' of bytes consumed across calls, delimiter included.
Imports System.IO
Imports System.Text

Namespace SFOReaderSharp
Friend Class SFOKeyTableEntry
    Public Shared DELIMITER_BYTE As Byte = 0
    Private keyTableLength As Integer = 0

    Public Function readEntry(ByVal fIn As FileStream) As String
        Dim lastByte As Byte() = New Byte(0) {}
        Dim cs As New StringBuilder
        ' End of stream before any byte gives an empty key and leaves the count unchanged.
        If fIn.Read(lastByte, 0, 1) = 0 Then Return cs.ToString
        keyTableLength += 1
        Do While (lastByte(0) <> DELIMITER_BYTE)
            cs.Append(ChrW(lastByte(0)))
            If fIn.Read(lastByte, 0, 1) = 0 Then Exit Do
            keyTableLength += 1
        Loop
        Return cs.ToString
    End Function

    Public Function getKeyTableLength() As Integer
        Return keyTableLength
    End Function
End Class
End Namespace
