Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports PSNPKGDecryptorANDExtractor.SFOReaderSharp

''' <summary>
''' A Simple .PKG file downloader class that Downloads the file using UrlPath!
''' Usage example:
''' Private WithEvents DDownloader As PKGDownloader
''' Private WithEvents DDownloaderBW as new backgroundworker
''' </summary>
''' <remarks></remarks>
Public Class PKGDownloader
    Private client As WebClient = New WebClient
    Private sw As Stopwatch
    Private Speed, _
            Percentage, _
            Received, _
            RemainingTime As String
    Private tSpan As TimeSpan
    ''' <summary>
    ''' 0 To 524288 allocates 524,289 bytes. GetPKGImages replaces this array with whatever GetSFO
    ''' returns.
    ''' </summary>
    Private SFO() As Byte = New Byte(0 To 524288) {}
    Private ICON0, PIC0, PIC1, PIC2 As Image
    Private urlPath As String = String.Empty
    Private savePath As String = String.Empty
    Private urlAbsoluteUri As String = String.Empty
    Private PKGSizeLong As Long = 0
    Private PKGSizeString As String = String.Empty
    Private PKGType As String = String.Empty
    Private PKGContentID As String = String.Empty
    Public IsError As Boolean = False
    Public ErrorInfo As String = String.Empty
    ''' <summary>
    ''' These events are Shared, so every subscriber hears messages from every PKGDownloader
    ''' instance, not only the one it holds.
    ''' </summary>
    Public Shared Event UpdateText(ByVal str As String)
    Public Shared Event Finished()

    ''' <summary>
    ''' Is a Given Url String of a .Pkg File...?
    ''' </summary>
    ''' <param name="url">Url To The .Pkg File</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>Private Function.... Just Call GetFileInfo and it will do it eather way... (No Need to Call this function yourself!)</remarks>
    Private Function IsPKGURL(ByVal url As String) As Boolean
        ' Only ":" and "/" escapes are decoded, so list prefixes and the scheme test see plain
        ' separators.
        url = url.Replace("%3A", ":").Replace("%2F", "/")
        Dim plainURL As String
        Dim url_list_path As String = My.Application.Info.DirectoryPath & PSNPKGDecryptorExtractor.EnvSep.Chr & "url-blacklist.txt"
        If System.IO.File.Exists(url_list_path) Then
            Try
                plainURL = System.IO.File.ReadAllText(url_list_path)
                For Each host As String In plainURL.Split(vbCrLf)
                    host = host.Trim
                    If host <> "" Then
                        ' Only the URL is lowered, so list entries match only when written in
                        ' lower case.
                        If url.ToLower.StartsWith(host) Then
                            Dim queryMatch As Match = Regex.Match(url, ".+(http[:]|https[:]|www\.)(.+)$", RegexOptions.None)
                            If queryMatch.Success Then
                                url = queryMatch.Groups(1).Value & queryMatch.Groups(2).Value
                            End If
                        End If
                    End If
                Next
            Catch _ex As Exception
            End Try
        End If
        ' urlPath takes the rewritten URL even when the check fails. Every later request uses
        ' urlPath, not the argument passed in.
        urlPath = url
        ' Only the scheme prefix is tested, not the file extension.
        If Regex.Match(url, "^(http|https|www|ftp)", RegexOptions.IgnoreCase).Success Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub GetFileInfo(ByVal _urlPath As String)
        IsError = False
        ErrorInfo = String.Empty
        If Not IsPKGURL(_urlPath) Then
            IsError = True
            ErrorInfo = "Please insert a valid PKG URL for download!"
            RaiseEvent UpdateText("Please insert a valid PKG URL for download!")
            Return
        End If

        Dim req As HttpWebRequest
        Dim res As HttpWebResponse

        Try
            req = HttpWebRequest.Create(urlPath)
            res = req.GetResponse
        Catch ex As Exception
            IsError = True
            ErrorInfo = "An error occurred while downloading file!" & vbCrLf & ex.Message
            RaiseEvent UpdateText("An error occurred while downloading file!" & vbCrLf & ex.Message)
            Return
        End Try

        ' ContentLength is -1 when the server sends no length, and SizeString then shows "-1
        ' Bytes".
        PKGSizeLong = res.ContentLength
        PKGSizeString = FormatSize(PKGSizeLong)
        ' ResponseUri follows redirects, so AbsoluteUriPath can differ from the URL given.
        urlAbsoluteUri = res.ResponseUri.AbsoluteUri
        ' StartsWith accepts the type even when parameters follow it. Any other content type stops
        ' here without reading the body.
        If res.ContentType.ToLower.StartsWith("application/octet-stream") Then
            Dim bu4 As Byte()

            ' pkg magic
            bu4 = New Byte(3) {}
            ' All reads share one response stream, so each Read continues where the last one
            ' stopped. Order is 4 magic, 4 type, 40 skipped, then 36 content ID, so the ID starts
            ' at byte 48.
            res.GetResponseStream.Read(bu4, 0, 4)

            ' pkg type
            bu4 = New Byte(3) {}
            res.GetResponseStream.Read(bu4, 0, 4)
            ' With no separator this gives eight upper-case hex digits; bytes 80 00 00 01 become
            ' "80000001".
            Select Case BytesToHex(bu4, False)
                Case "00000001"
                    PKGType = "Debug"

                Case "80000001"
                    PKGType = "Retail"

                Case "80000002"
                    PKGType = "Retail PSX-PSP"

                Case Else
                    PKGType = "Unknown!"
            End Select

            ' entry count, header size, data size
            Dim bu40 As Byte()
            bu40 = New Byte(39) {}
            res.GetResponseStream.Read(bu40, 0, 40)

            ' cid 
            Dim bu36 As Byte()
            bu36 = New Byte(35) {}
            res.GetResponseStream.Read(bu36, 0, 36)
            PKGContentID = Encoding.ASCII.GetString(bu36)

            ' Only the header is read. The body is dropped, and images are fetched over a fresh
            ' request.
            res.GetResponseStream.Close()

            ' The original argument is passed on, so the URL check and the request both run again.
            GetPKGImages(_urlPath)
        Else
            res.Close()
            IsError = True
            ErrorInfo = "This file is not a PKG file!"
            RaiseEvent UpdateText("This file is not a PKG file!")
            Return
        End If
    End Sub

    Public Sub GetPKGImages(ByVal _urlPath As String)
        If Not IsPKGURL(_urlPath) Then
            IsError = True
            ErrorInfo = "Please insert a valid PKG URL for download!"
            RaiseEvent UpdateText("Please insert a valid PKG URL for download!")
            Return
        End If

        Dim req As HttpWebRequest
        Dim res As HttpWebResponse

        Try
            req = HttpWebRequest.Create(urlPath)
            res = req.GetResponse
        Catch ex As Exception
            IsError = True
            ErrorInfo = "An error occurred while downloading file!" & vbCrLf & ex.Message
            RaiseEvent UpdateText("An error occurred while downloading file!" & vbCrLf & ex.Message)
            Return
        End Try

        If res.ContentType.ToLower.StartsWith("application/octet-stream") Then
            Dim bmem As New System.IO.MemoryStream
            Dim l As Integer = 0
            ' Reads until 1,572,864 bytes (1.5 MiB) are buffered or the package ends, before parsing.
            While l < 1024 * 1024 * 1.5 'get less than 2MB
                Dim buf(4095) As Byte
                Dim rd As Integer = res.GetResponseStream.Read(buf, 0, 4096)
                If rd = 0 Then Exit While
                bmem.Write(buf, 0, rd)
                l += rd
            End While

            Dim decryptor As PKGDecryptorClassMemoryStream = New PKGDecryptorClassMemoryStream
            decryptor.DoProcess_Bytes(bmem.ToArray, 1024 * 1024)
            SFO = decryptor.GetSFO
            ICON0 = decryptor.GetImage(PKGDecryptorClassMemoryStream.Images.ICON0)
            PIC0 = decryptor.GetImage(PKGDecryptorClassMemoryStream.Images.PIC0)
            PIC1 = decryptor.GetImage(PKGDecryptorClassMemoryStream.Images.PIC1)
            PIC2 = decryptor.GetImage(PKGDecryptorClassMemoryStream.Images.PIC2)

            bmem.Close()
            res.GetResponseStream.Close()
        Else
            res.Close()
            IsError = True
            ErrorInfo = "This file is not a PKG file!"
            RaiseEvent UpdateText("This file is not a PKG file!")
            Return
        End If
    End Sub

    Public Sub DownloadFile(ByVal _urlPath As String, ByVal _savePath As String)
        If Not IsPKGURL(_urlPath) Then
            IsError = True
            ErrorInfo = "Please insert a valid PKG URL for download!"
            RaiseEvent UpdateText("Please insert a valid PKG URL for download!")
            Return
        End If
        Me.savePath = _savePath

        Dim req As HttpWebRequest
        Dim res As HttpWebResponse

        Try
            req = HttpWebRequest.Create(urlPath)
            res = req.GetResponse
        Catch ex As Exception
            IsError = True
            ErrorInfo = "An error occurred while downloading file!" & vbCrLf & ex.Message
            RaiseEvent UpdateText("An error occurred while downloading file!" & vbCrLf & ex.Message)
            Return
        End Try

        PKGSizeLong = res.ContentLength
        PKGSizeString = FormatSize(PKGSizeLong)
        urlAbsoluteUri = res.ResponseUri.AbsoluteUri
        If res.ContentType.ToLower.StartsWith("application/octet-stream") Then
            Dim bu4 As Byte()

            ' pkg magic
            bu4 = New Byte(3) {}
            res.GetResponseStream.Read(bu4, 0, 4)

            ' pkg type
            bu4 = New Byte(3) {}
            res.GetResponseStream.Read(bu4, 0, 4)
            Select Case BytesToHex(bu4, False)
                Case "00000001"
                    PKGType = "Debug"

                Case "80000001"
                    PKGType = "Retail"

                Case "80000002"
                    PKGType = "Retail PSX-PSP"

                Case Else
                    PKGType = "Unknown!"
            End Select

            ' entry count, header size, data size
            Dim bu40 As Byte()
            bu40 = New Byte(39) {}
            res.GetResponseStream.Read(bu40, 0, 40)

            ' cid 
            Dim bu36 As Byte()
            bu36 = New Byte(35) {}
            res.GetResponseStream.Read(bu36, 0, 36)
            PKGContentID = Encoding.ASCII.GetString(bu36)

            res.GetResponseStream.Close()

            ' The stopwatch starts right before the download, so speed covers the whole transfer.
            RemoveHandler client.DownloadProgressChanged, AddressOf client_ProgressChanged
            RemoveHandler client.DownloadFileCompleted, AddressOf client_DownloadCompleted
            AddHandler client.DownloadProgressChanged, AddressOf client_ProgressChanged
            AddHandler client.DownloadFileCompleted, AddressOf client_DownloadCompleted
            sw = Stopwatch.StartNew
            client.DownloadFileAsync(New Uri(urlPath), savePath)

            ' DownloadFile blocks here until the async download ends. DoEvents keeps the message
            ' loop running so progress, completion and Cancel clicks are still handled while
            ' waiting.
            While client.IsBusy
                Application.DoEvents()
                Threading.Thread.Sleep(1)
            End While
        Else
            res.Close()
            IsError = True
            ErrorInfo = "This file is not a PKG file!"
            RaiseEvent UpdateText("This file is not a PKG file!")
        End If
    End Sub

    Private Sub client_ProgressChanged(ByVal sender As Object, ByVal e As DownloadProgressChangedEventArgs)
        ' Speed is bytes per millisecond times 1000. For example, 2,097,152 bytes after 2000 ms
        ' gives 1048.576 times 1000 = 1,048,576, shown as "1.00 MB/s".
        Speed = FormatSize(e.BytesReceived / sw.ElapsedMilliseconds * 1000) & "/s"
        Received = "( " & FormatSize(e.BytesReceived) & " / " & FormatSize(e.TotalBytesToReceive) & " )"
        Percentage = e.ProgressPercentage.ToString() & "%"
        ' Remaining milliseconds are bytes left divided by bytes per millisecond. For example,
        ' 10,240,000 left at 1024 per ms gives 10,000 ms, shown as "00:00:10". Until bytes have
        ' come, or when the server sends no length, it stays unknown and shows the last value.
        If e.BytesReceived > 0 AndAlso e.TotalBytesToReceive > 0 Then tSpan = TimeSpan.FromMilliseconds((e.TotalBytesToReceive - e.BytesReceived) / (e.BytesReceived / sw.ElapsedMilliseconds))
        RemainingTime = String.Format("{0:00}:{1:00}:{2:00}", _
                                      tSpan.Hours, _
                                      tSpan.Minutes, _
                                      tSpan.Seconds)
        RaiseEvent UpdateText(Speed & " ~ " & Received & " ~ " & Percentage & " ~ " & RemainingTime)
    End Sub

    Private Sub client_DownloadCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
        If Not e.Cancelled AndAlso e.Error IsNot Nothing Then
            ErrorInfo = "An error occurred while downloading file!" & vbCrLf & e.Error.Message
            RaiseEvent UpdateText(ErrorInfo)
            IsError = True
        ElseIf Not e.Cancelled Then
            RaiseEvent UpdateText("Download Complete.")
            IsError = False
        Else
            ErrorInfo = "Download is Canceled."
            RaiseEvent UpdateText("Download is Canceled.")
            IsError = True
        End If
        ' Finished fires after both completion and cancellation.
        RaiseEvent Finished()
        Return
    End Sub

    ''' <summary>
    ''' Returns the Size Of The File (If Known) In Long!
    ''' </summary>
    ''' <returns>Return's Long Size Of File If Known!</returns>
    ''' <remarks>Example of Usage: Dim SizeInLong as Long = DDownloader.SizeLong</remarks>
    Public ReadOnly Property SizeLong() As Long
        Get
            Return PKGSizeLong
        End Get
    End Property

    ''' <summary>
    ''' Returns the Size Of The File (If Known) In String!
    ''' </summary>
    ''' <returns>Return's The Size In XX MB Form!</returns>
    ''' <remarks>Example of Usage: Dim SizeInString as String = DDownloader.SizeString</remarks>
    Public ReadOnly Property SizeString() As String
        Get
            Return PKGSizeString
        End Get
    End Property

    ''' <summary>
    ''' Returns the type of the Pkg file !
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks>Usage Example: Dim PKGT As String = DDownloader.PackageType</remarks>
    Public ReadOnly Property PackageType() As String
        Get
            Return PKGType
        End Get
    End Property

    ''' <summary>
    ''' Returns Content ID number !!
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks>Usage Example: Dim CID As String = DDownloader.ContentID</remarks>
    Public ReadOnly Property ContentID() As String
        Get
            Return PKGContentID
        End Get
    End Property

    ''' <summary>
    ''' Returns the AbsoluteUri Of The File (Only If File Header Is Validated By GetFileInfo Sub Before)!
    ''' </summary>
    ''' <returns>Return's Absolute URI</returns>
    ''' <remarks>Example of Usage: Dim Absurl as String = DDownloader.AbsoluteUriPath</remarks>
    Public ReadOnly Property AbsoluteUriPath() As String
        Get
            Return urlAbsoluteUri
        End Get
    End Property

    ''' <summary>
    ''' Cancel PKG Downloading!
    ''' </summary>
    ''' <remarks>Usable to Cancel File If File Is Downloading...!</remarks>
    Public Sub Cancel()
        Try
            ' Exceptions from CancelAsync are passed to UpdateText instead of being thrown.
            client.CancelAsync()
        Catch ex As Exception
            RaiseEvent UpdateText(ex.Message)
        End Try
    End Sub

    Private Function BytesToHex(ByVal bytes_Input() As Byte, _
                                Optional ByVal separate_hex As Boolean = True) As String
        Dim str_sep As String = ""
        If separate_hex Then str_sep = " "
        Dim hex_String As New Text.StringBuilder(bytes_Input.Length * 2)
        For Each hex_Value As Byte In bytes_Input
            ' Hex gives no leading zero, so single digits are padded; 1 becomes "01".
            If Hex(hex_Value).Length = 1 Then
                hex_String.Append(str_sep & "0" & Hex(hex_Value))
            Else
                hex_String.Append(str_sep & Hex(hex_Value))
            End If
        Next
        Return hex_String.ToString
    End Function

    ''' <summary>
    ''' Units step by 1024. For example, 1,572,864 gives "1.50 MB".
    ''' </summary>
    Private Function FormatSize(ByVal fileSize As Double) As String
        If fileSize < 1024 Then
            Return String.Format("{0:N0}", fileSize) & " Bytes"
        ElseIf fileSize < (1024 * 1024) Then
            Return String.Format("{0:N2}", fileSize / 1024) & " KB"
        ElseIf fileSize < (1024 * 1024 * 1024) Then
            Return String.Format("{0:N2}", fileSize / 1024 / 1024) & " MB"
        ElseIf fileSize < (1024 * 1024 * 1024 * CSng(1024)) Then
            Return String.Format("{0:N2}", fileSize / 1024 / 1024 / 1024) & " GB"
        Else
            Return String.Format("{0:N2}", fileSize / 1024 / 1024 / 1024 / 1024) & " TB"
        End If
    End Function

    ''' <summary>
    ''' Get's the Image Of The Pkg !
    ''' </summary>
    ''' <param name="img"></param>
    ''' <returns></returns>
    ''' <remarks>When needed to Show a image for example in a picture box of a given image use like this:
    ''' Dim icon0img As Image = DDownloader.GetImage(PKGDownloader.Images.ICON0)
    ''' PictureBox1.BackgroundImage = icon0img ' Do Whatever you need it as Image!</remarks>
    Default Public ReadOnly Property GetImage(ByVal img As Images) As Image
        Get
            ' Images stay Nothing until GetPKGImages has run, and unknown values also return
            ' Nothing.
            Select Case img
                Case Images.ICON0
                    Return ICON0
                Case Images.PIC0
                    Return PIC0
                Case Images.PIC1
                    Return PIC1
                Case Images.PIC2
                    Return PIC2
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Gets The SFO Data If Downloaded File is SFO
    ''' </summary>
    ''' <returns></returns>
    ''' <value></value>
    ''' <remarks>When The File Is not SFO, SFO ByteArray Will be Empty and SFO?Length will be Equall to 0
    ''' Use like this:
    '''      Dim SFOByteData() As Byte
    '''      SFOByteData = DDownloader.GetSFO
    '''      If SFOByteData?Length = 0 then
    '''          MessageBox.Show("Error, SFO is not Found !")
    '''      Else
    '''          Dim Objreader As New SFOReaderSharp.SFOReader(SFOByteData)
    '''          'Now Your Stuff
    '''          MessageBox.Show(Objreader.GetApp_Ver)
    '''      End If
    '''          </remarks>
    Public ReadOnly Property GetSFO() As Byte()
        Get
            Return SFO
        End Get
    End Property


    Public Enum Images
        ICON0
        PIC0
        PIC1
        PIC2
    End Enum
End Class
