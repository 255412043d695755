Imports System.IO

Namespace SFOReaderSharp
''' <summary>
''' Reads a PARAM.SFO from its bytes: a key table of NUL-ended names and a data table of UTF-8 text
''' or 32-bit numbers, all little-endian.
''' </summary>
Friend Class SFOReader
    Private Values As New Dictionary(Of String, String)

    ''' <summary>
    ''' SFOKeyTableEntry reads from a FileStream, so the bytes pass through a temporary file.
    ''' Anything that is not a PARAM.SFO leaves every value "".
    ''' </summary>
    Public Sub New(ByVal SFOBytes As Byte())
        Dim TempFile As String = Path.GetTempFileName
        Try
            File.WriteAllBytes(TempFile, SFOBytes)
            Using fIn As New FileStream(TempFile, FileMode.Open, FileAccess.Read)
                If ReadInt(fIn, 4) = &H46535000 Then ReadEntries(fIn)
            End Using
        Finally
            File.Delete(TempFile)
        End Try
    End Sub

    Private Sub ReadEntries(ByVal fIn As FileStream)
        fIn.Position = &H8
        Dim KeyTableStart As Integer = ReadInt(fIn, 4)
        Dim DataTableStart As Integer = ReadInt(fIn, 4)
        Dim EntryCount As Integer = ReadInt(fIn, 4)

        For Entry As Integer = 0 To EntryCount - 1
            ' 16 bytes an entry: key offset, format, used length, max length, data offset.
            fIn.Position = &H14 + Entry * 16
            Dim KeyOffset As Integer = ReadInt(fIn, 2)
            Dim Format As Integer = ReadInt(fIn, 2)
            Dim UsedLength As Integer = ReadInt(fIn, 4)
            ReadInt(fIn, 4)
            Dim DataOffset As Integer = ReadInt(fIn, 4)

            fIn.Position = KeyTableStart + KeyOffset
            Dim Key As String = New SFOKeyTableEntry().readEntry(fIn)
            fIn.Position = DataTableStart + DataOffset
            Dim Data(UsedLength - 1) As Byte
            fIn.Read(Data, 0, UsedLength)
            If Format = &H404 Then
                Values(Key) = SFOReaderUtilities.byteArrayReverseToInt(Data).ToString
            Else
                Values(Key) = SFOReaderUtilities.byteArrayToString(Data, True).TrimEnd(ChrW(0))
            End If
        Next
    End Sub

    ''' <summary>
    ''' A little-endian number of size bytes, at most four.
    ''' </summary>
    Private Shared Function ReadInt(ByVal fIn As FileStream, ByVal Size As Integer) As Integer
        Dim Bytes(3) As Byte
        fIn.Read(Bytes, 0, Size)
        Return SFOReaderUtilities.byteArrayReverseToInt(Bytes)
    End Function

    Private Function GetValue(ByVal Key As String) As String
        If Values.ContainsKey(Key) Then Return Values(Key)
        Return ""
    End Function

    Public Function GetTitle() As String
        Return GetValue("TITLE")
    End Function

    Public Function GetTitle_ID() As String
        Return GetValue("TITLE_ID")
    End Function

    Public Function GetCategory() As String
        Return GetValue("CATEGORY")
    End Function

    Public Function GetParental_Level() As String
        Return GetValue("PARENTAL_LEVEL")
    End Function
End Class
End Namespace
