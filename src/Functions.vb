' Static helper routines for a Windows Forms program: disk-space checks, file deletion and
' hashing, byte searches in arrays and large files, hex and encoding conversions, size formatting
' and a few control tweaks. Most routines catch their own exceptions and report them through
' RaiseError. RaiseError shows a message box only when the shared RaiseErrorMsg flag is True, so
' by default failures are silent and the routine returns a fallback such as Nothing, 0 or its
' input unchanged. The large-file search shares the exitwhile flag between ReadAndProcessLargeFile
' and FindByte, so searches must not run at the same time.
Imports System.Management
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices

Public Class Functions

    ''' <summary>
    ''' The lParam is marshalled as a wide string so the cue text reaches the control as UTF-16.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As Int32, <MarshalAs(UnmanagedType.LPWStr)> ByVal lParam As String) As Int32      'required for cue banner text

    Private Const EM_SETCUEBANNER As Int32 = &H1501


    ''' <summary>
    ''' Sets placeholder text that an empty edit control shows. wParam 0 means the cue disappears
    ''' once the control has focus. Any exception is swallowed.
    ''' </summary>
    Public Shared Sub SetCueText(ByVal control As Control, ByVal text As String)
        Try
            SendMessage(control.Handle, EM_SETCUEBANNER, 0, text)
        Catch ex As Exception

        End Try
    End Sub

#Region "Check Space if enough"

    ''' <summary>
    ''' ANSI variant of the Win32 call. The three ByRef Long arguments receive byte counts, and a
    ''' nonzero return means success.
    ''' </summary>
    Public Declare Function GetDiskFreeSpaceEx Lib "kernel32" Alias "GetDiskFreeSpaceExA" _
   (ByVal lpDirectoryName As String, ByRef lpFreeBytesAvailableToMe As Long, ByRef lpTotalNumberOfBytes As Long, _
   ByRef lpTotalNumberOfFreeBytes As Long) As Integer

#End Region


#Region "Check If Image is Empty"

    ''' <summary>
    ''' An image counts as empty when it is Nothing or cannot be serialised. When imageTobyteArray
    ''' returns Nothing, "?.Length &gt; 0" evaluates to Nothing, which If treats as False, so True
    ''' is returned.
    ''' </summary>
    Public Shared Function imageIsEmpty(ByVal img As Image) As Boolean

        If img IsNot Nothing Then

            If imageTobyteArray(img)?.Length > 0 Then
                Return False
            Else
                Return True
            End If

        Else
            Return True

        End If

    End Function

    ''' <summary>
    ''' Serialises the image in its own RawFormat. If Save throws, for example because there is no
    ''' encoder for that format, the result is Nothing rather than an exception.
    ''' </summary>
    Public Shared Function imageTobyteArray(ByVal srcImage As Image) As Byte()
        imageTobyteArray = Nothing
        Try
            Dim ms As MemoryStream = New MemoryStream()
            srcImage.Save(ms, srcImage.RawFormat)
            imageTobyteArray = ms.ToArray()
        Catch ex As Exception
            imageTobyteArray = Nothing
        End Try

    End Function

#End Region

#Region "See if there is a space in drives"
    ''' <summary>
    ''' Compares drive free space with the size of an existing file plus an optional margin.
    ''' FileInfo.Length throws if the file does not exist, and the test is strict, so equal sizes
    ''' return False.
    ''' </summary>
    Public Shared Function IsFreeSpace(ByVal filepath As String, Optional ByVal sizePluser As Long = 0) As Boolean

        Dim rootpath = Path.GetPathRoot(filepath)
        Dim mydrive As New DriveInfo(rootpath)
        Dim myfile As New FileInfo(filepath)
        If (mydrive.TotalFreeSpace > myfile.Length + sizePluser) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Like IsFreeSpace but takes the needed byte count directly. The root comes from
    ''' Path.GetPathRoot, so fPath must be rooted for DriveInfo to accept it.
    ''' </summary>
    Public Shared Function IsPathFreeSpace(ByVal fPath As String, ByVal fSize As Long) As Boolean

        Dim rootpath = Path.GetPathRoot(fPath)
        Dim mydrive As New DriveInfo(rootpath)

        If (mydrive.TotalFreeSpace > fSize) Then
            Return True
        Else
            Return False
        End If

    End Function
#End Region

#Region "Append Two binary Files"
    ''' <summary>
    ''' Appends all of filename to the end of outputfilename, creating it if absent, after reading
    ''' the source fully into memory. Errors come back as the exception message instead of being
    ''' thrown, so callers must compare the result against "Append is Complete.".
    ''' </summary>
    Public Shared Function AppendBinaryFiles(ByVal filename As String, ByVal outputfilename As String) As String

        Try
            'Read file 1
            Dim ogb As Byte()
            ogb = My.Computer.FileSystem.ReadAllBytes(filename)
            My.Computer.FileSystem.WriteAllBytes(outputfilename, ogb, True)
            'Write to output file
            Return "Append is Complete."
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
#End Region

#Region "Encodings"


    'must be added "system.text"
    Public Shared Function EncodeDefaultStringToUTF8(ByVal str As String) As String

        ' Reinterprets bytes of the system default code page as another encoding. Byte sequences
        ' that are invalid in the target decode as replacement characters.
        Return Encoding.UTF8.GetString(Encoding.Default.GetBytes(str))

    End Function


    Public Shared Function EncodeDefaultStringToUnicode(ByVal str As String) As String

        ' Same reinterpretation but as UTF-16, so each pair of default-code-page bytes forms one
        ' character.
        Return Encoding.Unicode.GetString(Encoding.Default.GetBytes(str))

    End Function

    Public Shared Function EncodeDefaultStringToASCII(ByVal str As String) As String

        ' ASCII decoding turns every byte above 127 into "?".
        Return Encoding.ASCII.GetString(Encoding.Default.GetBytes(str))

    End Function

#End Region

#Region "SHA512"

    ''' <summary>
    ''' Despite the parameter name, input is a file path. The file is hashed as a stream, and the
    ''' 64-byte digest becomes 128 lowercase hex characters through "x2".
    ''' </summary>
    Public Shared Function getSHA512Hash(ByVal input As String) As String
        Dim bytes As Byte()
        Using stream As New FileStream(input, FileMode.Open, FileAccess.Read, FileShare.Read)
            bytes = System.Security.Cryptography.SHA512.Create().ComputeHash(stream)
        End Using

        Dim builder As New System.Text.StringBuilder()
        For i As Integer = 0 To bytes.Length - 1
            builder.Append(bytes(i).ToString("x2"))
        Next

        Return builder.ToString()
    End Function

#End Region

#Region "Get Hex"
    ''' <summary>
    ''' Hex(b) drops leading zeros, so bytes give one or two digits. For example, "A" in UTF-16LE is
    ''' 41 00, which gives "410".
    ''' </summary>
    Public Shared Function getHex(ByVal str As String) As String
        Dim enc As New UnicodeEncoding()
        Dim hexBuilder As New StringBuilder()

        For Each b As Byte In enc.GetBytes(str)
            hexBuilder.Append(Hex(b))
        Next

        Return hexBuilder.ToString()
    End Function
#End Region

#Region "byte array to image"
    ''' <summary>
    ''' The stream is left open because Image.FromStream needs it for the image's lifetime. Invalid
    ''' data makes FromStream throw.
    ''' </summary>
    Public Shared Function byteArrayToImage(ByVal byteArrayIn As Byte()) As Image
        Dim ms As New MemoryStream(byteArrayIn)
        Dim returnImage As Image = Image.FromStream(ms)
        Return returnImage

    End Function
#End Region

#Region "String to Byte to Hex"
    ''' <summary>
    ''' Produces two uppercase digits per byte with no separators, so "A" in UTF-8 gives "41". The
    ''' capacity is preset to twice the byte count.
    ''' </summary>
    Public Shared Function StringToHex(ByVal input As String, ByVal encoding As Encoding) As String

        Dim bytes As Byte() = encoding.GetBytes(input)
        Dim hexString As New StringBuilder(bytes.Length * 2)
        Dim b As Byte
        For Each b In bytes
            hexString.AppendFormat("{0:X2}", b)
        Next
        Return hexString.ToString()

    End Function
#End Region

#Region "Bytes data to Hex"
    ''' <summary>
    ''' Each byte becomes a space followed by two uppercase digits padded with 0, so {10, 255} gives
    ''' " 0A FF" with a leading space.
    ''' </summary>
    Public Shared Function BytesToHex(ByVal bytes_Input As Byte()) As String
        Dim hexString As New StringBuilder(bytes_Input.Length * 2)
        For Each b As Byte In bytes_Input
            If Hex(b).Length = 1 Then
                hexString.Append(" 0" & Hex(b))
            Else
                hexString.Append(" " & Hex(b))
            End If

        Next
        Return hexString.ToString
    End Function
#End Region

#Region "reverse hex"
    ''' <summary>
    ''' Reverses the byte order of a hex string by taking two-character pairs from the end, so
    ''' "A1B2C3" gives "C3B2A1". With an odd length such as "ABC", the last Substring start goes
    ''' negative and throws; the error is reported and the input is returned unchanged.
    ''' </summary>
    Public Shared Function ReverseHex(ByVal strHex As String) As String

        Try
            Dim stg As String = ""
            Dim i As Long = 2

            While stg.Length < strHex.Length
                stg += strHex.Substring(strHex.Length - i, 2)
                i += 2
            End While

            Return New String(stg.ToCharArray())
        Catch ex As Exception
            RaiseError(ex.Message)
        End Try

        Return New String(strHex.ToCharArray())
    End Function
#End Region

#Region "Hex to Long"

    Public Shared Function HexToLong(ByVal strHex As String) As Long
        Dim lngSolve As Long
        Try
            ' The trailing & makes Val read the hex literal as a Long.
            lngSolve = Val("&H" & strHex & "&")
        Catch ex As Exception
            lngSolve = Val("&H" & strHex)
        End Try
        Return lngSolve
    End Function
#End Region

#Region "Byte Array From String "
    Public Shared Function StrToByteArray(ByVal str As String) As Byte()
        Dim encoding As New UTF8Encoding()
        Return encoding.GetBytes(str)
    End Function
#End Region

#Region "Format Size"
    ''' <summary>
    ''' Bytes, KB and MB are shown without decimals, GB and TB with two. For example, 3072 gives "3
    ''' KB" and 1610612736 gives "1.50 GB", with culture-dependent separators.
    ''' </summary>
    Public Shared Function FormatSize(ByVal fileSize As Double) As String
        If fileSize < 1024 Then
            Return String.Format("{0:N0}", fileSize) & " Bytes"
        ElseIf fileSize < 1048576 Then
            Return String.Format("{0:N0}", fileSize / 1024) & " KB"
        ElseIf fileSize < 1073741824 Then
            Return String.Format("{0:N0}", fileSize / 1048576) & " MB"
        ElseIf fileSize < 1099511627776.0 Then
            Return String.Format("{0:N2}", fileSize / 1073741824) & " GB"
        Else
            Return String.Format("{0:N2}", fileSize / 1099511627776.0) & " TB"
        End If
    End Function
#End Region

#Region "Format Text Specific Numbers"
    ''' <summary>
    ''' Pads with trailing spaces to at least strnum characters. Longer strings are returned as they
    ''' are.
    ''' </summary>
    Public Shared Function FormatString(ByVal str As String, ByVal strnum As Integer) As String
        While str.Length < strnum
            str += " "
        End While
        Return str
    End Function
#End Region

#Region "Remove white spaces in string"
    Public Shared Function RemoveWhiteSpaces(ByVal str As String) As String

        str = str.Replace(Chr(9), " ")
        ' \s also matches newlines, so multi-line text becomes one line; "a \t\n b" becomes "a b".
        str = Regex.Replace(str, "\s+", " ", RegexOptions.IgnoreCase)

        Return str

    End Function

    Public Shared Function RemoveAllWhiteSpaces(ByVal str As String) As String

        str = str.Replace(Chr(9), " ")
        ' Removes every whitespace run, including newlines, so the same input gives "ab".
        str = Regex.Replace(str, "\s+", "", RegexOptions.IgnoreCase)

        Return str

    End Function
#End Region


#Region "Bytes to String "
    ''' <summary>
    ''' Uses the system default code page, not UTF-16.
    ''' </summary>
    Public Shared Function UnicodeStringToBytes(ByVal str As String) As Byte()
        Dim encoding As Encoding = Encoding.Default
        Return encoding.GetBytes(str)
    End Function
#End Region


#Region "Delete File"

    ''' <summary>
    ''' Deletion is skipped when the file is absent, so a missing file is not an error. Other
    ''' failures go to RaiseError.
    ''' </summary>
    Public Shared Sub DeleteFile(ByVal sfile As String)

        Try
            If System.IO.File.Exists(sfile) Then
                System.IO.File.Delete(sfile)
            End If
        Catch ex As Exception
            RaiseError(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Each path has its own Try, so one failure does not stop the rest.
    ''' </summary>
    Public Shared Sub DeleteFiles(ByVal sfile() As String)

        For Each temp In sfile
            Try
                If System.IO.File.Exists(temp) Then
                    System.IO.File.Delete(temp)
                End If
            Catch ex As Exception
                RaiseError(ex.Message)
            End Try

        Next


    End Sub

#End Region

#Region "Delete Folder"

    Public Shared Sub DeleteFolder(ByVal sfile As String)

        Try
            If System.IO.Directory.Exists(sfile) Then

                ' True deletes the folder recursively with all its contents.
                System.IO.Directory.Delete(sfile, True)

            End If
        Catch ex As Exception
            RaiseError(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Each folder has its own Try, so one failure does not stop the rest.
    ''' </summary>
    Public Shared Sub DeleteFolders(ByVal sfolder() As String)

        For Each temp In sfolder
            Try
                If System.IO.Directory.Exists(temp) Then

                    System.IO.Directory.Delete(temp, True)

                End If
            Catch ex As Exception
                RaiseError(ex.Message)
            End Try
        Next

    End Sub

#End Region

#Region "Find Bytes"

    ''' <summary>
    ''' Naive search that returns the first index of find in src, or -1. On a mismatch, i steps back
    ''' by matchIndex so the loop resumes one past the attempted start; src {1,2,1,2,3} with find
    ''' {1,2,3} returns 2. An empty find throws inside the loop and 0 is returned.
    ''' </summary>
    Public Shared Function FindBytes(ByVal src As Byte(), ByVal find As Byte()) As Long
        Dim index As Long = -1
        Dim matchIndex As Long = 0

        Try

            For i As Long = 0 To src.Length - 1
                If src(i) = find(matchIndex) Then
                    If matchIndex = (find.Length - 1) Then
                        index = (i - matchIndex)
                        Exit For
                    End If
                    matchIndex += 1
                Else
                    i -= matchIndex
                    matchIndex = 0
                End If
            Next
            Return index
        Catch ex As Exception
            RaiseError(ex.Message)
            Return 0
        End Try


    End Function

#End Region

#Region "Read Large File"
    ''' <summary>
    ''' Set by FindByte on a match and read by ReadAndProcessLargeFile. It is shared, so overlapping
    ''' searches interfere with each other.
    ''' </summary>
    Private Shared exitwhile As Boolean = False
    ''' <summary>
    ''' Size of each read, and also the step added to totalOffset per chunk.
    ''' </summary>
    Private Shared buffersize As Integer = 4194304
    ''' <summary>
    ''' Searches from Position in 4 MiB chunks. On a match it returns the match's offset from the
    ''' start of the file. If no chunk matches it returns -1.
    ''' </summary>
    Public Shared Function ReadAndProcessLargeFile(ByVal theFilename As String, ByVal findbytes() As Byte, Optional ByVal Position As Long = 0) As Long
        Using fs As New FileStream(theFilename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            exitwhile = False
            Dim result As Long = 0
            Dim byteBuffer(buffersize - 1) As Byte
            ' Offsets stay absolute: with Position 100 and a match at index 10 of the second
            ' chunk, the result is 100 + 4194304 + 10.
            fs.Seek(Position, SeekOrigin.Begin)
            Dim bytesRead As Integer = (fs.Read(byteBuffer, 0, buffersize))
            Dim totalOffset As Long = Position

            Do While bytesRead > 0
                result = (ProcessChunk(byteBuffer, bytesRead, totalOffset, findbytes))
                bytesRead = fs.Read(byteBuffer, 0, buffersize)
                ' Adds the full buffer size, which equals the bytes consumed for every chunk
                ' except a short last one.
                totalOffset += buffersize
                ' result belongs to the chunk just processed. The flag is checked only after the
                ' next read, and only a found match ends the loop early.
                If exitwhile Then Return result
            Loop

        End Using
        Return -1
    End Function

    Private Shared Function ProcessChunk(ByVal buffer() As Byte, ByVal bytesRead As Integer, ByVal totalOffset As Long, ByVal findbytes() As Byte) As Long

        Dim index As Long = FindByte(buffer, findbytes, bytesRead)
        ' index is relative to the buffer, and adding totalOffset turns it into a file offset.
        Return If(index = -1, -1, totalOffset + index)

    End Function

    ''' <summary>
    ''' Each candidate starts at an occurrence of the first pattern byte found by Array.IndexOf. The
    ''' loop stops once fewer of the bytesRead bytes remain than the pattern length.
    ''' </summary>
    Private Shared Function FindByte(ByVal src As Byte(), ByVal findvalue As Byte(), ByVal bytesRead As Long) As Long
        ' Array.IndexOf scans the whole buffer, which after a short final read may still hold
        ' bytes from the previous chunk. The bytesRead condition keeps every compared candidate
        ' within index + pattern length <= bytesRead.
        Dim index As Integer = Array.IndexOf(src, findvalue(0))

        Do While (index <> -1) AndAlso ((bytesRead - index) >= findvalue.Length)
            Dim matchCounter As Integer = 0

            For i As Integer = 0 To findvalue.Length - 1
                If findvalue(i) <> src((index + i)) Then
                    Exit For
                End If
                matchCounter += 1
            Next i

            ' Every pattern byte matched.
            If matchCounter = findvalue.Length Then
                exitwhile = True
                Return index
            Else
                index = Array.IndexOf(src, findvalue(0), (index + 1))
            End If
        Loop

        Return -1
    End Function

#End Region

#Region "Get Bytes From File"

    ''' <summary>
    ''' Reads the first fileLength bytes into a new array using a single Read. If the file is
    ''' shorter, the rest of the array stays zero. Failures return Nothing.
    ''' </summary>
    Public Shared Function GetBytesFromFile(ByVal fileName As String, ByVal fileLength As Long) As Byte()

        Try


            Dim dataToCopyUp() As Byte = Nothing

            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                'make room for the data to read
                ReDim dataToCopyUp(fileLength - 1)

                'read in the data from the start of the file
                fs.Read(dataToCopyUp, 0, dataToCopyUp.Length)
            End Using
            Return dataToCopyUp

        Catch ex As Exception
            RaiseError(ex.Message)
            Return Nothing
        End Try

    End Function

#End Region

#Region "Get Folder Size"
    ''' <summary>
    ''' Late-bound COM call to Scripting.FileSystemObject, which needs Option Strict Off.
    ''' Folder.Size is the total byte size of everything inside the folder. Failures return 0.
    ''' </summary>
    Public Shared Function GetFolderSize(ByVal FolderPath As String) As Long
        Try

            Dim fso, f As Object
            Dim fc As Long
            fso = CreateObject("Scripting.FileSystemObject")
            f = fso.GetFolder(FolderPath)
            fc = f.Size
            f = Nothing
            fso = Nothing
            GetFolderSize = fc

        Catch ex As Exception
            RaiseError(ex.Message)
            GetFolderSize = 0
        End Try
    End Function
#End Region

#Region "File In Use"

    ''' <summary>
    ''' Opening read-write with FileShare.None fails if any other handle is open. Any failure,
    ''' including a missing file or denied access, reports True.
    ''' </summary>
    Public Shared Function FileInUse(ByVal sFile As String) As Boolean
        FileInUse = False
        Try
            Using nfs As New System.IO.FileStream(sFile, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None)
                FileInUse = False
            End Using
        Catch
            FileInUse = True
        End Try
    End Function

#End Region

#Region "Find data in listview"
    ''' <summary>
    ''' FindItemWithText with includeSubItems True, starting at index 0, matches items or subitems
    ''' whose text begins with searchString. An empty list or an empty string gives False.
    ''' </summary>
    Public Shared Function FindMySpecificStringInListViewControl(ByVal searchString As String, ByVal listviewControl As ListView) As Boolean

        If listviewControl.Items.Count > 0 Then

            Dim stringFoundStatus As Boolean = False

            If Not (searchString = String.Empty) Then

                Dim founditem As ListViewItem = listviewControl.FindItemWithText(searchString, True, 0)

                If founditem IsNot Nothing Then
                    ' string found
                    stringFoundStatus = True
                Else
                    ' string not found
                    stringFoundStatus = False
                End If
            End If

            Return stringFoundStatus

        Else
            Return False
        End If

    End Function


#End Region

#Region "Get file size in MB"

    Public Shared Function GetFileSizeInMB(ByVal filepath As String) As String

        Try

            Dim info As New FileInfo(filepath)
            ' Strips "," group separators, so 2147483648 bytes gives "2048.00 MB" in cultures that
            ' group digits with commas.
            Return String.Format("{0:N2} MB", info.Length / 1048576).Replace(",", "")

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region

#Region "Raise Error"
    ''' <summary>
    ''' Off by default, so RaiseError calls are silent until a caller sets this to True.
    ''' </summary>
    Public Shared RaiseErrorMsg As Boolean = False
    Public Shared Sub RaiseError(ByVal msg As String)

        If RaiseErrorMsg = True Then

            MsgBox(msg, MsgBoxStyle.Critical, "Error!")

        End If


    End Sub
#End Region

#Region "SetTextColorInRichTextBox"

    ''' <summary>
    ''' Colours and restyles every case-sensitive occurrence of str. lastindexText bounds the loop;
    ''' when str is absent it is -1, and nothing changes.
    ''' </summary>
    Public Shared Sub SetTextColorInRichTextBox(ByVal str As String, ByVal strColor As Color, ByVal RichTextBoxControl As RichTextBox, Optional ByVal fontType As FontStyle = FontStyle.Bold)

        Dim richTextbox1TextLength As Integer = RichTextBoxControl.TextLength
        Dim firstTimeStartIndex As Integer = 0
        Dim lastindexText As Integer = 0
        lastindexText = RichTextBoxControl.Text.LastIndexOf(str)

        While firstTimeStartIndex <= lastindexText
            RichTextBoxControl.Find(str, firstTimeStartIndex, richTextbox1TextLength, RichTextBoxFinds.MatchCase)
            RichTextBoxControl.SelectionColor = strColor
            RichTextBoxControl.SelectionFont = New Font(RichTextBoxControl.Font, fontType)
            ' Moves to one past the current match, so overlapping occurrences are also styled.
            ' After the last one the start exceeds lastindexText and the loop ends.
            firstTimeStartIndex = (RichTextBoxControl.Text.IndexOf(str, firstTimeStartIndex) + 1)
        End While
        ' Clears the selection so the last match is not left selected.
        RichTextBoxControl.SelectionLength = 0
    End Sub

#End Region

End Class
