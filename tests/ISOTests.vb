''' <summary>
''' Runs the main window's ISO routines on small files in a private temporary folder, which Dispose
''' deletes with its contents. Outcomes are read from the results box, with LastLine giving its last
''' message, and from TextLog, where each message follows a closing bracket. A known bad-dump name
''' of the wrong size must give both size errors and no _fix.iso file. An unknown name must get no
''' FixBadISO message, and VerifyISO must tell a whole image from a cut one and from a file with no
''' identifier.
''' </summary>
Public Class ISOTests
    Implements IDisposable

    Private ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Folder, True)
    End Sub

    Private Shared Function LastLine(ByVal Main As PSNPKGDecryptorExtractor) As String
        ' The results text ends with a line break, so the last entry of Lines is empty and Length
        ' - 2 is the last written message.
        Return Main.TextBox_Results.Lines(Main.TextBox_Results.Lines.Length - 2)
    End Function

    <Fact>
    Public Sub FixISO_KnownNameOfWrongSize_ReportsBothSizeErrors_AndWritesNoFix()
        Dim ISO As String = Path.Combine(Folder, "ULJM-05500.ISO")
        File.WriteAllBytes(ISO, New Byte(4095) {})
        Using Main As New PSNPKGDecryptorExtractor
            Assert.Equal("Error: File size should be: 1680228352 bytes.", Main.FixISO(ISO))
            Assert.Contains("Error: Incorrect file size: 4096 bytes.", Main.TextBox_Results.Text)
            Assert.Contains("] Error: Incorrect file size: 4096 bytes.", Main.TextLog.ToString)
        End Using
        Assert.False(File.Exists(Path.Combine(Folder, "ULJM-05500_fix.iso")))
    End Sub

    <Fact>
    Public Sub FixISO_UnknownName_GetsNoMessageFromFixISOs_AndTheWindowSaysSo()
        Dim ISO As String = Path.Combine(Folder, "GAME.ISO")
        File.WriteAllBytes(ISO, New Byte(4095) {})
        Dim Messages As New List(Of String)
        Dim Fixer As New FixBadISO
        AddHandler Fixer.ReportProgressFixISO, Sub(Value, Percentage) Messages.Add(Value)
        Assert.Equal(0, Fixer.FixISOs(ISO))
        Assert.Empty(Messages)
        Using Main As New PSNPKGDecryptorExtractor
            Assert.Equal("This ISO is not one of the known bad dumps, nothing to fix!", Main.FixISO(ISO))
        End Using
    End Sub

    ''' <summary>
    ''' A small PSP ISO: "PSP GAME" as the system identifier and 20 sectors in its header.
    ''' </summary>
    Private Function MakeISO(ByVal Name As String, ByVal Length As Integer) As String
        Dim Data(20 * 2048 - 1) As Byte
        ' The identifier is padded with spaces to 32 bytes and copied to 0x8008.
        Text.Encoding.ASCII.GetBytes("PSP GAME".PadRight(32)).CopyTo(Data, &H8008)
        ' 32855 is 0x8057 and receives the sector count 20. At 2048 bytes a sector this gives the
        ' calculated size of 40960 that a whole image must match.
        Data(32855) = 20
        Dim ISO As String = Path.Combine(Folder, Name)
        Using Stream As New FileStream(ISO, FileMode.Create)
            ' Writing only Length bytes lets a caller cut the image short, as the 19-sector file
            ' does to make an under dump.
            Stream.Write(Data, 0, Length)
        End Using
        Return ISO
    End Function

    <Fact>
    Public Sub VerifyISO_TellsAWholeDumpFromACutOne()
        Using Main As New PSNPKGDecryptorExtractor
            Main.VerifyISO(MakeISO("whole.iso", 20 * 2048))
            Assert.Contains("Calculated filesize: 40960", Main.TextBox_Results.Text)
            Assert.Equal("Correct dump", LastLine(Main))

            Main.VerifyISO(MakeISO("cut.iso", 19 * 2048))
            Assert.Contains("Filesize: 38912", Main.TextBox_Results.Text)
            Assert.Equal("Under dump", LastLine(Main))
            Assert.Contains("] Under dump", Main.TextLog.ToString)
        End Using
    End Sub

    <Fact>
    Public Sub VerifyISO_FileThatIsNoISO_ShowsTheMessage()
        Dim NotISO As String = Path.Combine(Folder, "game.bin")
        ' All-zero bytes hold no identifier, so VerifyISO rejects the file.
        File.WriteAllBytes(NotISO, New Byte(40959) {})
        Using Main As New PSNPKGDecryptorExtractor
            Main.VerifyISO(NotISO)
            Assert.Equal("This file is not a valid PSP ISO file!", LastLine(Main))
        End Using
    End Sub

End Class
