Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Decrypts the start of a PKG held in memory and finds PARAM.SFO and the images in its file
''' table. Only the files that lie wholly within the bytes given can be found.
''' </summary>
Public Class PKGDecryptorClassMemoryStream

    Public Enum Images
        ICON0
        PIC0
        PIC1
        PIC2
    End Enum

    Private Shared ReadOnly PS3Key As Byte() = {&H2E, &H7B, &H71, &HD7, &HC9, &HC9, &HA1, &H4E, &HA3, &H22, &H1F, &H18, &H88, &H28, &HB8, &HF8}
    Private Shared ReadOnly PSPKey As Byte() = {&H7, &HF2, &HC6, &H82, &H90, &HB5, &HD, &H2C, &H33, &H81, &H8D, &H70, &H9B, &H60, &HE6, &H2B}
    ''' <summary>
    ''' The files found, by their upper-cased names.
    ''' </summary>
    Private Files As New Dictionary(Of String, Byte())

    ''' <summary>
    ''' Reads at most length bytes of PKGBytes, fewer when the array is shorter. Anything that is not
    ''' a PKG leaves no files.
    ''' </summary>
    Public Sub DoProcess_Bytes(ByVal PKGBytes() As Byte, ByVal length As Integer)
        Files.Clear()
        Dim Available As Integer = Math.Min(length, PKGBytes.Length)
        If Available < &H80 OrElse ReadBE(PKGBytes, 0, 4) <> &H7F504B47 Then Return

        Dim Retail As Boolean = ReadBE(PKGBytes, &H4, 2) = &H8000
        Dim Type As Long = ReadBE(PKGBytes, &H6, 2)
        Dim ItemCount As Long = ReadBE(PKGBytes, &H14, 4)
        Dim DataOffset As Long = ReadBE(PKGBytes, &H20, 8)
        Dim DataSize As Long = ReadBE(PKGBytes, &H28, 8)
        If DataOffset >= Available Then Return

        ' Offsets in the table count from the data start.
        Dim Data(CInt(Math.Min(DataSize, Available - DataOffset)) - 1) As Byte
        Array.Copy(PKGBytes, DataOffset, Data, 0, Data.Length)
        Dim KeyStream() As Byte
        If Retail Then
            KeyStream = RetailKeyStream(If(Type = 1, PS3Key, PSPKey), PKGBytes, Data.Length)
        Else
            KeyStream = DebugKeyStream(PKGBytes, Data.Length)
        End If
        For i As Integer = 0 To Data.Length - 1
            Data(i) = Data(i) Xor KeyStream(i)
        Next

        ' 32 bytes an entry: name offset, name size, file offset, file size, flags, padding.
        For Entry As Long = 0 To ItemCount - 1
            Dim Pos As Integer = CInt(Entry * 32)
            If Pos + 32 > Data.Length Then Exit For
            Dim NameOffset As Long = ReadBE(Data, Pos, 4)
            Dim NameSize As Long = ReadBE(Data, Pos + 4, 4)
            Dim FileOffset As Long = ReadBE(Data, Pos + 8, 8)
            Dim FileSize As Long = ReadBE(Data, Pos + 16, 8)
            If NameOffset + NameSize > Data.Length OrElse FileOffset + FileSize > Data.Length Then Continue For
            Dim Name As String = Encoding.ASCII.GetString(Data, CInt(NameOffset), CInt(NameSize)).TrimEnd(ChrW(0)).ToUpper
            Dim FileData(CInt(FileSize) - 1) As Byte
            Array.Copy(Data, FileOffset, FileData, 0, FileSize)
            Files(Name) = FileData
        Next
    End Sub

    ''' <summary>
    ''' PARAM.SFO's bytes, or an empty array (length 0) when the package does not hold it.
    ''' </summary>
    Public Function GetSFO() As Byte()
        If Files.ContainsKey("PARAM.SFO") Then Return Files("PARAM.SFO")
        Return New Byte() {}
    End Function

    ''' <summary>
    ''' The image's PNG, or Nothing when the package does not hold it.
    ''' </summary>
    Public Function GetImage(ByVal img As Images) As Image
        Dim Name As String = img.ToString & ".PNG"
        If Files.ContainsKey(Name) Then Return byteArrayToImage(Files(Name))
        Return Nothing
    End Function

    ''' <summary>
    ''' AES-128 in CTR mode: the counter starts at the 16 bytes at &amp;H70, one big-endian number,
    ''' and goes up by one each 16-byte block.
    ''' </summary>
    Private Shared Function RetailKeyStream(ByVal Key() As Byte, ByVal Header() As Byte, ByVal Length As Integer) As Byte()
        Dim Blocks As Integer = (Length + 15) \ 16
        Dim Counters(Blocks * 16 - 1) As Byte
        Dim Counter(15) As Byte
        Array.Copy(Header, &H70, Counter, 0, 16)
        For Block As Integer = 0 To Blocks - 1
            Array.Copy(Counter, 0, Counters, Block * 16, 16)
            For i As Integer = 15 To 0 Step -1
                Counter(i) = CByte((Counter(i) + 1) And &HFF)
                If Counter(i) <> 0 Then Exit For
            Next
        Next
        Using AES As Aes = Aes.Create()
            AES.Mode = CipherMode.ECB
            AES.Padding = PaddingMode.None
            AES.Key = Key
            Return AES.CreateEncryptor.TransformFinalBlock(Counters, 0, Counters.Length)
        End Using
    End Function

    ''' <summary>
    ''' Block n's key bytes are the first 16 of SHA-1 over the digest's two halves, each twice, 24
    ''' zero bytes and n as a big-endian 64-bit number.
    ''' </summary>
    Private Shared Function DebugKeyStream(ByVal Header() As Byte, ByVal Length As Integer) As Byte()
        Dim Blocks As Integer = (Length + 15) \ 16
        Dim Stream(Blocks * 16 - 1) As Byte
        Dim Input(63) As Byte
        Array.Copy(Header, &H60, Input, 0, 8)
        Array.Copy(Header, &H60, Input, 8, 8)
        Array.Copy(Header, &H68, Input, 16, 8)
        Array.Copy(Header, &H68, Input, 24, 8)
        Using SHA As SHA1 = SHA1.Create()
            For Block As Long = 0 To Blocks - 1
                For i As Integer = 0 To 7
                    Input(63 - i) = CByte((Block >> (8 * i)) And &HFF)
                Next
                Array.Copy(SHA.ComputeHash(Input), 0, Stream, Block * 16, 16)
            Next
        End Using
        Return Stream
    End Function

    Private Shared Function ReadBE(ByVal Bytes() As Byte, ByVal Offset As Integer, ByVal Size As Integer) As Long
        Dim Value As Long = 0
        For i As Integer = 0 To Size - 1
            Value = (Value << 8) Or Bytes(Offset + i)
        Next
        Return Value
    End Function

End Class
