Imports System
Imports System.IO

Public Class FixBadISO
    Structure FixISOName
        ''' <summary>
        ''' Upper case because the file name is upper-cased before comparing. Any letter case of the
        ''' exact name matches, but a renamed dump is ignored.
        ''' </summary>
        Public Const ULJM05500 As String = "ULJM-05500.ISO"
        Public Const ULUS10214 As String = "ULUS-10214.ISO"
        Public Const ULES00283 As String = "ULES-00283.ISO"
        Public Const ULJM05340 As String = "ULJM-05340.ISO"
    End Structure
    Public Event ReportProgressFixISO(ByVal [Value] As String, ByVal [Percentage] As String)
    ''' <summary>
    ''' Each If block handles one game. A name matching none of them returns 0 with no message. A
    ''' size mismatch also returns 0 after reporting it, and only an exception returns -1.
    ''' </summary>
    Public Function FixISOs(ByVal FilePath As String) As Int32
        Try
            ' The output goes into the source's directory as <name>_fix.iso. None of the matched
            ' names ends in _fix, so it never points at the source file.
            Dim ISOFixed As String = Path.GetDirectoryName(FilePath) & PSNPKGDecryptorExtractor.EnvSep.Chr & Path.GetFileNameWithoutExtension(FilePath) & "_fix.iso"

            ''# FIX ULJM-05500.ISO
            If (File.Exists(FilePath)) AndAlso (Path.GetFileName(FilePath).ToUpper() = FixISOName.ULJM05500) Then
                Dim GameName As String = "Monster Hunter Portable 2nd G (AS)"
                ' UInt32 because the expected sizes for these games reach nearly 3 GB, past
                ' Int32.MaxValue.
                Dim SizeMustBe As UInt32 = 1680228352
                RaiseEvent ReportProgressFixISO("Detected ISO is for '" & GameName & "'", "")

                Dim ISOsize As Int64
                Dim fi As New FileInfo(FilePath)
                ISOsize = fi.Length

                ' The length must match exactly because every hard-coded offset below assumes this
                ' layout.
                If ISOsize = SizeMustBe Then
                    RaiseEvent ReportProgressFixISO("Correct file size: " & ISOsize & " bytes.", "")

                    ' FileShare.ReadWrite lets other processes keep the dump open, even for
                    ' writing, while it is being read.
                    Dim f As Stream = New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Dim r As New BinaryReader(f)

                    If File.Exists(ISOFixed) Then
                        RaiseEvent ReportProgressFixISO(ISOFixed & " has been detected and deleted.", "")
                        File.Delete(ISOFixed)
                    End If

                    ' CreateNew throws if the file already exists, which is why any old output is
                    ' deleted first.
                    Dim f2 As New FileStream(ISOFixed, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.ReadWrite) ' create file if not existing
                    Dim w As New BinaryWriter(f2)

                    RaiseEvent ReportProgressFixISO("Dumping correct data...", "")
                    ' UInt32 for the same reason: source offsets run past Int32.MaxValue.
                    Dim PosToRead As UInt32 = 0
                    ' Equals the sum of every loop count in this block (3450 + 26624 + 119 + 456 +
                    ' 47709 = 78358), so the last iteration shows 100%. Update it whenever a loop
                    ' count changes.
                    Dim TotalSteps As Int64 = 78358
                    Dim Percentage As String = Format(PosToRead / TotalSteps, "#0%")
                    Dim i As Int64 = 0

                    For Pos As Int32 = 1 To 3450 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        ' Keeps the first 16,384 bytes of each 32,768-byte source window and skips
                        ' the rest. For example, 3450 passes advance the source to 113,049,600 and
                        ' write 56,524,800 bytes.
                        w.Write(r.ReadBytes(&H4000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        ' Handlers run synchronously on this thread for every block, tens of
                        ' thousands of times per file, so a slow handler slows the whole copy.
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    For Pos As Int32 = 1 To &H6800 ''# Write missing zeros data
                        ' The array bound is inclusive, so each pass writes 2,048 zero bytes.
                        ' 26,624 passes add 54,525,952 bytes.
                        w.Write(New Byte(&H800 - 1) {})
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    ''# wrong: 113,049,600 - correct: 112,640,000
                    PosToRead = 113049600
                    For Pos As Int32 = 1 To 119 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        w.Write(r.ReadBytes(&H4000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    For Pos As Int32 = 1 To &H1C8 ''# Write missing zeros data
                        w.Write(New Byte(&H800 - 1) {})
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    ''# wrong: 116,932,608 - correct: 116,531,712
                    PosToRead = 116932608
                    For Pos As Int32 = 1 To 47709 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        w.Write(r.ReadBytes(&H4000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next


                    f.Close()
                    r.Close()
                    f2.Close()
                    w.Close()

                    RaiseEvent ReportProgressFixISO("Dumping", "100%")
                    RaiseEvent ReportProgressFixISO("Dump fix complete for '" & GameName & "'", "")
                Else
                    RaiseEvent ReportProgressFixISO("Error: Incorrect file size: " & ISOsize & " bytes.", "")
                    RaiseEvent ReportProgressFixISO("Error: File size should be: " & SizeMustBe & " bytes.", "")
                End If
            End If

            ''# FIX ULUS-10214.ISO
            If (File.Exists(FilePath)) AndAlso (Path.GetFileName(FilePath).ToUpper() = FixISOName.ULUS10214) Then
                Dim GameName As String = "Justice League: Heroes (US)"
                Dim SizeMustBe As UInt32 = 2837790720
                RaiseEvent ReportProgressFixISO("Detected ISO is for '" & GameName & "'", "")

                Dim ISOsize As Int64
                Dim fi As New FileInfo(FilePath)
                ISOsize = fi.Length

                If ISOsize = SizeMustBe Then
                    RaiseEvent ReportProgressFixISO("Correct file size: " & ISOsize & " bytes.", "")

                    Dim f As Stream = New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Dim r As New BinaryReader(f)

                    If File.Exists(ISOFixed) Then
                        RaiseEvent ReportProgressFixISO(ISOFixed & " has been detected and deleted.", "")
                        File.Delete(ISOFixed)
                    End If

                    Dim f2 As New FileStream(ISOFixed, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.ReadWrite) ' create file if not existing
                    Dim w As New BinaryWriter(f2)

                    RaiseEvent ReportProgressFixISO("Dumping correct data...", "")
                    Dim PosToRead As UInt32 = 0
                    ' Equals 1699 + 11320 + 84904 = 97923, the total iterations of the loops
                    ' below.
                    Dim TotalSteps As Int64 = 97923
                    Dim Percentage As String = Format(PosToRead / TotalSteps, "#0%")
                    Dim i As Int64 = 0

                    For Pos As Int32 = 1 To 1699 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        w.Write(r.ReadBytes(&H4000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    For Pos As Int32 = 1 To &H2C38 ''# Write missing zeros data
                        w.Write(New Byte(&H800 - 1) {})
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    ''# wrong: 55,656,448 - correct: 55,042,048
                    PosToRead = 55656448
                    ' The previous loop stopped at 55,672,832 (1699 × 32,768). This one starts
                    ' 16,384 bytes earlier, which shifts the half of each window that is kept.
                    For Pos As Int32 = 1 To 84904 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        w.Write(r.ReadBytes(&H4000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next


                    f.Close()
                    r.Close()
                    f2.Close()
                    w.Close()

                    RaiseEvent ReportProgressFixISO("Dumping", "100%")
                    RaiseEvent ReportProgressFixISO("Dump fix complete for '" & GameName & "'", "")
                Else
                    RaiseEvent ReportProgressFixISO("Error: Incorrect file size: " & ISOsize & " bytes.", "")
                    RaiseEvent ReportProgressFixISO("Error: File size should be: " & SizeMustBe & " bytes.", "")
                End If
            End If

            ''# FIX ULES-00283.ISO
            If (File.Exists(FilePath)) AndAlso (Path.GetFileName(FilePath).ToUpper() = FixISOName.ULES00283) Then
                Dim GameName As String = "Tomb Raider: Legend (EU)"
                Dim SizeMustBe As UInt32 = 2984067072
                RaiseEvent ReportProgressFixISO("Detected ISO is for '" & GameName & "'", "")

                Dim ISOsize As Int64
                Dim fi As New FileInfo(FilePath)
                ISOsize = fi.Length

                If ISOsize = SizeMustBe Then
                    RaiseEvent ReportProgressFixISO("Correct file size: " & ISOsize & " bytes.", "")

                    Dim f As Stream = New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Dim r As New BinaryReader(f)

                    If File.Exists(ISOFixed) Then
                        RaiseEvent ReportProgressFixISO(ISOFixed & " has been detected and deleted.", "")
                        File.Delete(ISOFixed)
                    End If

                    Dim f2 As New FileStream(ISOFixed, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.ReadWrite) ' create file if not existing
                    Dim w As New BinaryWriter(f2)

                    RaiseEvent ReportProgressFixISO("Dumping correct data...", "")
                    Dim PosToRead As UInt32 = 0
                    ' Equals 1536 + 10240 + 177 + 984 + 89355 = 102292, the total iterations of
                    ' the loops below.
                    Dim TotalSteps As Int64 = 102292
                    Dim Percentage As String = Format(PosToRead / TotalSteps, "#0%")
                    Dim i As Int64 = 0

                    For Pos As Int32 = 1 To 1536 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        w.Write(r.ReadBytes(&H4000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    For Pos As Int32 = 1 To &H2800 ''# Write missing zeros data
                        w.Write(New Byte(&H800 - 1) {})
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    ''# wrong: 50,331,648 - correct: 49,930,752
                    PosToRead = 50331648
                    For Pos As Int32 = 1 To 177 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        w.Write(r.ReadBytes(&H4000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    For Pos As Int32 = 1 To &H3D8 ''# Write missing zeros data
                        w.Write(New Byte(&H800 - 1) {})
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    ' The previous loop stopped at 56,131,584. This one starts 16,384 bytes
                    ' earlier, which shifts the half of each window that is kept.
                    PosToRead = 56115200
                    For Pos As Int32 = 1 To 89355 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        w.Write(r.ReadBytes(&H4000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next


                    f.Close()
                    r.Close()
                    f2.Close()
                    w.Close()

                    RaiseEvent ReportProgressFixISO("Dumping", "100%")
                    RaiseEvent ReportProgressFixISO("Dump fix complete for '" & GameName & "'", "")
                Else
                    RaiseEvent ReportProgressFixISO("Error: Incorrect file size: " & ISOsize & " bytes.", "")
                    RaiseEvent ReportProgressFixISO("Error: File size should be: " & SizeMustBe, "")
                End If
            End If

            ''# FIX ULJM-05340.ISO
            If (File.Exists(FilePath)) AndAlso (Path.GetFileName(FilePath).ToUpper() = FixISOName.ULJM05340) Then
                Dim GameName As String = "Crazy Taxi: Double Punch (JP)"
                Dim SizeMustBe As UInt32 = 1831739392
                RaiseEvent ReportProgressFixISO("Detected ISO is for '" & GameName & "'", "")

                Dim ISOsize As Int64
                Dim fi As New FileInfo(FilePath)
                ISOsize = fi.Length

                If ISOsize = SizeMustBe Then
                    RaiseEvent ReportProgressFixISO("Correct file size: " & ISOsize & " bytes.", "")

                    Dim f As Stream = New FileStream(FilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Dim r As New BinaryReader(f)

                    If File.Exists(ISOFixed) Then
                        RaiseEvent ReportProgressFixISO(ISOFixed & " has been detected and deleted.", "")
                        File.Delete(ISOFixed)
                    End If

                    Dim f2 As New FileStream(ISOFixed, FileMode.CreateNew, FileAccess.ReadWrite, FileShare.ReadWrite) ' create file if not existing
                    Dim w As New BinaryWriter(f2)

                    RaiseEvent ReportProgressFixISO("Dumping correct data...", "")
                    Dim PosToRead As UInt32 = 0
                    ' Equals 1544 + 15360 + 265 + 1004 + 54025 = 72198, the total iterations of
                    ' the loops below.
                    Dim TotalSteps As Int64 = 72198
                    Dim Percentage As String = Format(PosToRead / TotalSteps, "#0%")
                    Dim i As Int64 = 0

                    For Pos As Int32 = 1 To 1544 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        ' This game keeps only 8,192 bytes of each 32,768-byte window, a quarter
                        ' rather than the half kept for the other games.
                        w.Write(r.ReadBytes(&H2000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    For Pos As Int32 = 1 To &H3C00 ''# Write missing zeros data
                        w.Write(New Byte(&H800 - 1) {})
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    ' PosToRead is not reset here, so this segment resumes at 50,593,792 (1544 ×
                    ' 32,768), where the first segment stopped.
                    For Pos As Int32 = 1 To 265 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        w.Write(r.ReadBytes(&H2000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    For Pos As Int32 = 1 To &H3EC ''# Write missing zeros data
                        w.Write(New Byte(&H800 - 1) {})
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next

                    ''# wrong: 61,480,960 - correct: 61,149,184
                    PosToRead = 61480960
                    ' The two earlier segments leave PosToRead at 59,277,312, so this jump skips
                    ' 2,203,648 source bytes.
                    For Pos As Int32 = 1 To 54025 ''# Dump the good data
                        f.Seek(PosToRead, SeekOrigin.Begin)
                        w.Write(r.ReadBytes(&H2000))
                        PosToRead += &H8000
                        i += 1
                        Percentage = Format(i / TotalSteps, "#0%")
                        RaiseEvent ReportProgressFixISO("Dumping", Percentage)
                    Next


                    f.Close()
                    r.Close()
                    f2.Close()
                    w.Close()

                    RaiseEvent ReportProgressFixISO("Dumping", "100%")
                    RaiseEvent ReportProgressFixISO("Dump fix complete for '" & GameName & "'", "")
                Else
                    RaiseEvent ReportProgressFixISO("Error: Incorrect file size: " & ISOsize & " bytes.", "")
                    RaiseEvent ReportProgressFixISO("Error: File size should be: " & SizeMustBe & " bytes.", "")
                End If
            End If

            Return 0
        Catch ex As Exception
            ' Any failure from the checks, reads or writes ends here and reaches the caller only
            ' as message text plus -1.
            RaiseEvent ReportProgressFixISO("Error: " & ex.Message, "")
            Return -1
        End Try
    End Function
End Class
