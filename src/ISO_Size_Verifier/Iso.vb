' Compares an .iso image's real length with a size stored in its header. The constructor reads
' three bytes at fixed offsets, treats them as a big-endian 24-bit count of 2048-byte blocks, and
' stores the product beside the actual file length. ToString reports both values and their
' absolute difference. Files without an .iso extension skip reading, so the calculated size, file
' size and name stay 0, 0 and Nothing.
Imports System.IO

Namespace ISO_Size_Verifier
Friend Class Iso

    ''' <summary>
    ''' Read in this order, most significant byte first.
    ''' </summary>
    Private offsets As Integer() = {32853, 32854, 32855}
    Public Shared SupportedExtensions As List(Of String) = New List(Of String)(New String() {"iso"})
    Private bytesRead As Integer() = {0, 0, 0}
    Private m_filesize As Long
    Private m_calculatedFilesize As Long
    Private m_filename As String

    Public Sub New(filename As String)
        Dim isoFile As FileInfo = New FileInfo(filename)
        If Not isoFile.Exists Then Throw New FileNotFoundException("File does not exist")

        ' The extension comparison ignores case.
        If isoFile.Extension.ToLower() = ".iso" Then
            PrepareFile(isoFile)
        End If

        m_calculatedFilesize = CalculateFilesize()
    End Sub
    Private Sub PrepareFile(isoFile As FileInfo)
        m_filesize = isoFile.Length
        m_filename = isoFile.Name

        ' The stream opened here is closed at the end of ReadFile.
        ReadFile(New FileStream(isoFile.FullName, FileMode.Open, FileAccess.Read))
    End Sub
    Private Sub ReadFile(stream As Stream)

        For count As Integer = 0 To offsets.Length - 1

            stream.Seek(offsets(count), SeekOrigin.Begin)
            ' Past the end ReadByte gives -1, kept as FF, so a file too short for its header
            ' counts as an under dump.
            bytesRead(count) = stream.ReadByte And &HFF

        Next

        stream.Close()
    End Sub
    Private Function CalculateFilesize() As Long

        Dim valueString As String = ""

        For count As Integer = 0 To bytesRead.Length - 1
            valueString += bytesRead(count).ToString("X").PadLeft(2, "0"c)
        Next

        ' Example: bytes 00 10 00 give "001000", which is 4096 blocks, times 2048 = 8388608 bytes.
        Return Convert.ToInt64(valueString, 16) * 2048
    End Function
    Public Overrides Function ToString() As String
        ' The difference is absolute, so oversized and undersized files report the same way.
        Return "Filename: " & m_filename & Environment.NewLine & "Calculated filesize: " & m_calculatedFilesize.ToString & Environment.NewLine & "Filesize: " & m_filesize.ToString & Environment.NewLine & "Difference: " & Math.Abs(m_calculatedFilesize - m_filesize).ToString & Environment.NewLine
    End Function
    Public ReadOnly Property Filesize As Long
        Get
            Return m_filesize
        End Get
    End Property
    Public ReadOnly Property Filename As String
        Get
            Return m_filename
        End Get
    End Property
    Public ReadOnly Property CalculatedFilesize As Long
        Get
            Return m_calculatedFilesize
        End Get
    End Property
End Class
End Namespace
