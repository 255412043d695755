Imports System.Net
Imports System.Numerics
Imports System.Security.Cryptography

''' <summary>
''' Builds small PKGs holding a PARAM.SFO and an ICON0.PNG, and serves files on 127.0.0.1.
''' </summary>
Public Class PKGServer
    Implements IDisposable

    Private ReadOnly Listener As New HttpListener
    ''' <summary>
    ''' Keys are paths without the leading slash, and values are a content type with its bytes. Add
    ''' replaces an earlier file of the same name.
    ''' </summary>
    Private ReadOnly Files As New Dictionary(Of String, KeyValuePair(Of String, Byte()))
    Public ReadOnly URL As String
    ''' <summary>
    ''' When set, files go out in pieces of this many bytes, one a millisecond, as from a slow link.
    ''' </summary>
    Public Piece As Integer = 0

    Public Sub New()
        ' Port 0 lets the system pick a free port. It is read, released and then handed to the
        ' HttpListener prefix.
        Dim Port As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Port.Start()
        URL = "http://127.0.0.1:" & CType(Port.LocalEndpoint, IPEndPoint).Port & "/"
        Port.Stop()
        Listener.Prefixes.Add(URL)
        Listener.Start()
        Threading.Tasks.Task.Run(AddressOf Serve)
    End Sub

    Public Function Add(ByVal Name As String, ByVal ContentType As String, ByVal Data As Byte()) As String
        Files(Name) = New KeyValuePair(Of String, Byte())(ContentType, Data)
        Return URL & Name
    End Function

    Private Sub Serve()
        While Listener.IsListening
            Dim Context As HttpListenerContext
            Try
                ' GetContext throws once Dispose closes the listener, which ends the loop and the
                ' task.
                Context = Listener.GetContext()
            Catch
                Return
            End Try
            Try
                ' An unknown name throws here. The catch below swallows it, and the loop waits for
                ' the next request.
                Dim Served = Files(Context.Request.Url.AbsolutePath.TrimStart("/"c))
                Context.Response.ContentType = Served.Key
                ' The full length is set before any body bytes, so a client knows the size even
                ' when pieces arrive slowly.
                Context.Response.ContentLength64 = Served.Value.Length
                Dim Size As Integer = If(Piece > 0, Piece, Served.Value.Length)
                ' With Piece 256 and 1000 bytes, the writes start at 0, 256, 512 and 768; the last
                ' one is 232 bytes, and each is followed by a 1 ms pause.
                For Offset As Integer = 0 To Served.Value.Length - 1 Step Size
                    Context.Response.OutputStream.Write(Served.Value, Offset, Math.Min(Size, Served.Value.Length - Offset))
                    Context.Response.OutputStream.Flush()
                    If Piece > 0 Then Threading.Thread.Sleep(1)
                Next
                Context.Response.Close()
            Catch
                ' The client may stop reading after the header.
            End Try
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Close()
    End Sub

    Public Shared Function MakePNG() As Byte()
        Using Picture As New Drawing.Bitmap(2, 3), Stream As New MemoryStream
            Picture.Save(Stream, Drawing.Imaging.ImageFormat.Png)
            Return Stream.ToArray
        End Using
    End Function

    ''' <summary>
    ''' A PARAM.SFO with CATEGORY, PARENTAL_LEVEL (a number), TITLE and TITLE_ID.
    ''' </summary>
    Public Shared Function MakeSFO(ByVal Title As String, ByVal TitleID As String) As Byte()
        Dim Keys() As String = {"CATEGORY", "PARENTAL_LEVEL", "TITLE", "TITLE_ID"}
        Dim Values() As Object = {"DG", 5, Title, TitleID}
        Dim KeyTable As New MemoryStream, DataTable As New MemoryStream
        Using Stream As New MemoryStream, Writer As New BinaryWriter(Stream)
            ' Eight fixed header bytes come first. BinaryWriter then writes the key table start,
            ' the data table start and the entry count as little-endian Int32s.
            Writer.Write(New Byte() {0, &H50, &H53, &H46, 1, 1, 0, 0})
            ' A 20-byte header plus 16 bytes per index entry: for 4 keys, the key table starts at
            ' 84.
            Dim KeyTableStart As Integer = &H14 + Keys.Length * 16
            ' 35 name characters, 3 NUL separators and 3 trailing NULs make a 41-byte key table,
            ' so the data table starts at 125.
            Dim KeyBytes() As Byte = Text.Encoding.ASCII.GetBytes(String.Join(ChrW(0), Keys) & ChrW(0) & ChrW(0) & ChrW(0))
            Writer.Write(KeyTableStart)
            Writer.Write(KeyTableStart + KeyBytes.Length)
            Writer.Write(Keys.Length)
            Dim KeyOffset As Integer = 0, DataOffset As Integer = 0
            Dim Data As New MemoryStream
            For i As Integer = 0 To Keys.Length - 1
                ' An integer takes 4 little-endian bytes. A string takes UTF-8 plus a closing NUL,
                ' so a Greek title takes more bytes than it has characters.
                Dim Value() As Byte = If(TypeOf Values(i) Is Integer, BitConverter.GetBytes(CInt(Values(i))), Text.Encoding.UTF8.GetBytes(Values(i) & ChrW(0)))
                ' Rounds up to a multiple of 4: ULES00283 plus NUL is 10 bytes, so it gets 12, and
                ' the 2 extra bytes are written as zeros below.
                Dim MaxLength As Integer = ((Value.Length + 3) \ 4) * 4
                Writer.Write(CShort(KeyOffset))
                Writer.Write(CShort(If(TypeOf Values(i) Is Integer, &H404, &H204)))
                Writer.Write(Value.Length)
                Writer.Write(MaxLength)
                Writer.Write(DataOffset)
                Data.Write(Value, 0, Value.Length)
                Data.Write(New Byte(MaxLength - Value.Length - 1) {}, 0, MaxLength - Value.Length)
                ' Each key offset moves past the name and its NUL, matching the joined key table.
                KeyOffset += Keys(i).Length + 1
                DataOffset += MaxLength
            Next
            Writer.Write(KeyBytes)
            Writer.Write(Data.ToArray)
            Return Stream.ToArray
        End Using
    End Function

    Private Shared Sub PutBE(ByVal Bytes() As Byte, ByVal Offset As Integer, ByVal Value As Long, ByVal Size As Integer)
        For i As Integer = 0 To Size - 1
            ' Stores the low Size bytes of Value big-endian: Value 64 with Size 4 gives 00 00 00
            ' 40.
            Bytes(Offset + Size - 1 - i) = CByte((Value >> (8 * i)) And &HFF)
        Next
    End Sub

    ''' <summary>
    ''' A PKG of type 1 (PS3) or 2 (PSP/PSX) holding PARAM.SFO and ICON0.PNG, encrypted as retail
    ''' (AES-128 CTR) or debug (SHA-1 key stream), with Padding zero bytes after each.
    ''' </summary>
    Public Shared Function MakePKG(ByVal Type As Integer, ByVal Retail As Boolean, ByVal ContentID As String, ByVal Title As String, Optional ByVal Padding As Integer = 0) As Byte()
        Dim Items() As String = {"PARAM.SFO", "ICON0.PNG"}
        Dim Contents()() As Byte = {MakeSFO(Title, ContentID.Substring(7, 9)), MakePNG()}
        ' Two 32-byte entries, 32 bytes of names (16 each), then both files, each followed by
        ' Padding zero bytes.
        Dim Data(2 * 32 + 32 + Contents(0).Length + Contents(1).Length + 2 * Padding - 1) As Byte
        Dim Offset As Integer = 64
        For i As Integer = 0 To 1
            ' Each entry begins with its name's offset and length as 4-byte big-endian values, so
            ' the names sit at 64 and 80.
            PutBE(Data, i * 32, Offset, 4)
            PutBE(Data, i * 32 + 4, Items(i).Length, 4)
            Text.Encoding.ASCII.GetBytes(Items(i)).CopyTo(Data, Offset)
            Offset += 16
        Next
        For i As Integer = 0 To 1
            ' Each entry then gets its file's 8-byte offset and size. PARAM.SFO starts at 96, and
            ' ICON0.PNG follows it after Padding bytes.
            PutBE(Data, i * 32 + 8, Offset, 8)
            PutBE(Data, i * 32 + 16, Contents(i).Length, 8)
            Contents(i).CopyTo(Data, Offset)
            Offset += Contents(i).Length + Padding
        Next

        ' The header fills the first 0x100 bytes, and the encrypted data area follows it.
        Dim PKG(&H100 + Data.Length - 1) As Byte
        PutBE(PKG, 0, &H7F504B47, 4)
        PutBE(PKG, 4, If(Retail, &H8000, 0), 2)
        PutBE(PKG, 6, Type, 2)
        PutBE(PKG, &H14, Items.Length, 4)
        PutBE(PKG, &H20, &H100, 8)
        PutBE(PKG, &H28, Data.Length, 8)
        Text.Encoding.ASCII.GetBytes(ContentID).CopyTo(PKG, &H30)
        For i As Integer = 0 To 15
            ' The bytes at 0x60 (0, 17, 34 … 255) feed the debug key stream, and the bytes at 0x70
            ' hold the counter.
            PKG(&H60 + i) = CByte(i * 17)
            ' The counter's low bytes carry into its high half after 16 blocks.
            PKG(&H70 + i) = CByte(If(i < 8, i, If(i < 15, &HFF, &HF0)))
        Next

        Dim Key() As Byte = If(Type = 1, New Byte() {&H2E, &H7B, &H71, &HD7, &HC9, &HC9, &HA1, &H4E, &HA3, &H22, &H1F, &H18, &H88, &H28, &HB8, &HF8},
                                         New Byte() {&H7, &HF2, &HC6, &H82, &H90, &HB5, &HD, &H2C, &H33, &H81, &H8D, &H70, &H9B, &H60, &HE6, &H2B})
        ' Reversed, with a zero byte added on top, so that BigInteger reads the counter as a
        ' positive little-endian number.
        Dim IV() As Byte = PKG.Skip(&H70).Take(16).Reverse.Concat({CByte(0)}).ToArray
        Using AES As Aes = Aes.Create(), SHA As SHA1 = SHA1.Create()
            AES.Mode = CipherMode.ECB
            AES.Padding = PaddingMode.None
            AES.Key = Key
            For Block As Integer = 0 To (Data.Length - 1) \ 16
                Dim Stream() As Byte
                If Retail Then
                    ' Adds the block number, then pads and takes 16 bytes, because ToByteArray can
                    ' return fewer bytes than 16. Reversing gives the counter big-endian again.
                    Dim Counter() As Byte = (New BigInteger(IV) + Block).ToByteArray.Concat(New Byte(15) {}).Take(16).Reverse.ToArray
                    ' ECB encryption of the counter block gives the CTR key stream for that block.
                    Stream = AES.CreateEncryptor.TransformFinalBlock(Counter, 0, 16)
                Else
                    Dim Digest() As Byte = PKG.Skip(&H60).Take(16).ToArray
                    ' 64 input bytes: header bytes 0x60–0x67 twice, 0x68–0x6F twice, 24 zeros,
                    ' then the block number as 8 big-endian bytes. Only 16 of the 20 digest bytes
                    ' are used.
                    Dim Input() As Byte = Digest.Take(8).Concat(Digest.Take(8)).Concat(Digest.Skip(8)).Concat(Digest.Skip(8)).Concat(New Byte(23) {}).Concat(BitConverter.GetBytes(CLng(Block)).Reverse).ToArray
                    Stream = SHA.ComputeHash(Input)
                End If
                ' Math.Min stops at the end of the data, so a 5-byte last block uses only
                ' Stream(0) to Stream(4).
                For i As Integer = 0 To Math.Min(15, Data.Length - Block * 16 - 1)
                    PKG(&H100 + Block * 16 + i) = Data(Block * 16 + i) Xor Stream(i)
                Next
            Next
        End Using
        Return PKG
    End Function

End Class
