''' <summary>
''' Tests package reading and downloading against a PKGServer that is created with each test object
''' and closed on Dispose. Packages from MakePKG go through GetPKGInfo, which fills the main window,
''' the IMAGES popup and the shared PBP and Decryptions state. They also go through PKGDownloader,
''' whose IsError, ErrorInfo and PackageType report each outcome. Other checks cover a server that
''' sends 256-byte pieces, the saved file's bytes, the shared Finished event, and wrong URLs.
''' </summary>
Public Class PKGTests
    Implements IDisposable

    Private ReadOnly Server As New PKGServer

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Dispose()
    End Sub

    <Fact>
    Public Sub GetPKGInfo_FillsTheResultsTheMainWindowAndTheImagesPopup()
        Dim URL As String = Server.Add("game.pkg", "application/octet-stream", PKGServer.MakePKG(1, True, "UP0001-NPUB30001_00-0000000000000001", "Game One"))
        Using Main As New PSNPKGDecryptorExtractor, Popup As New IMAGES
            ' Starting at 1 shows that GetPKGInfo sets the type box from the package, back to 0
            ' for this retail type 1 package.
            Main.ComboBox_PKGType.SelectedIndex = 1
            Assert.True(Main.GetPKGInfo(URL, Popup))
            Assert.StartsWith("PKGType = Retail ~ UP0001-NPUB30001_00-0000000000000001 ~ ", Main.TextBox_Results.Text)
            Assert.Contains("] PKGType = Retail ~ ", Main.TextLog.ToString)
            Assert.True(Main.IsPS3 And Main.CheckBox_Retail.Checked)
            Assert.Equal(0, Main.ComboBox_PKGType.SelectedIndex)
            Assert.Equal(2, PBP.IMAGES.ICON0.Width)
            Assert.Equal("NPUB30001", PBP.SFO.TITLE_ID)
            Assert.Equal("NPUB30001", Decryptions.PKGInfos.GAMEID)
            Assert.Equal("Title : Game One", Popup.Label_Title.Text)
            Assert.Equal("Parental Level : 5", Popup.Label_Plevel.Text)
        End Using
    End Sub

    <Theory>
    <InlineData(1, True, "Retail")>
    <InlineData(2, True, "Retail PSX-PSP")>
    <InlineData(1, False, "Debug")>
    Public Sub GetFileInfo_DecryptsEachKindOfPackage(ByVal Type As Integer, ByVal Retail As Boolean, ByVal PackageType As String)
        ' Appending Type keeps the ID at 36 characters. MakePKG takes characters 7 to 15,
        ' ULES00283, as the title ID.
        Dim ContentID As String = "EP0002-ULES00283_00-000000000000000" & Type
        ' A Greek title checks that UTF-8 strings in the SFO come back whole.
        Dim URL As String = Server.Add("kind.pkg", "application/octet-stream", PKGServer.MakePKG(Type, Retail, ContentID, "Tomb Ράιντερ"))
        Dim Downloader As New PKGDownloader
        Downloader.GetFileInfo(URL)
        Assert.False(Downloader.IsError)
        Assert.Equal(PackageType, Downloader.PackageType)
        Assert.Equal(ContentID, Downloader.ContentID)
        Assert.Equal(3, Downloader.GetImage(PKGDownloader.Images.ICON0).Height)
        ' MakePKG stores no PIC0, so no image is expected.
        Assert.Null(Downloader.GetImage(PKGDownloader.Images.PIC0))
        Dim SFO As New SFOReaderSharp.SFOReader(Downloader.GetSFO)
        Assert.Equal("Tomb Ράιντερ", SFO.GetTitle)
        Assert.Equal("ULES00283", SFO.GetTitle_ID)
        Assert.Equal("DG", SFO.GetCategory)
    End Sub

    <Fact>
    Public Sub GetFileInfo_FromASlowServer_ReadsTheImagesPastTheFirstReads()
        Server.Piece = 256
        ' 100000 zero bytes after each file push ICON0.PNG far past the start of the data, so its
        ' bytes arrive only in later reads.
        Dim URL As String = Server.Add("slow.pkg", "application/octet-stream", PKGServer.MakePKG(1, True, "UP0001-NPUB30001_00-0000000000000001", "Game", 100000))
        Dim Downloader As New PKGDownloader
        Downloader.GetFileInfo(URL)
        Assert.Equal(3, Downloader.GetImage(PKGDownloader.Images.ICON0).Height)
    End Sub

    <Fact>
    Public Sub DownloadFile_SavesTheSameBytes_AndRaisesFinished()
        Dim PKG() As Byte = PKGServer.MakePKG(2, True, "UP9000-NPUG80001_00-0000000000000000", "Game")
        Dim URL As String = Server.Add("save.pkg", "application/octet-stream", PKG)
        Dim SavePath As String = Path.GetTempFileName
        ' Finished can fire after DownloadFile returns.
        Dim Finished As New Threading.ManualResetEvent(False)
        Dim OnFinished As PKGDownloader.FinishedEventHandler = Sub() Finished.Set()
        ' Finished is Shared, so the handler is removed in Finally to keep it from firing during
        ' other tests.
        AddHandler PKGDownloader.Finished, OnFinished
        Try
            Dim Downloader As New PKGDownloader
            Downloader.DownloadFile(URL, SavePath)
            Assert.True(Finished.WaitOne(10000))
            Assert.False(Downloader.IsError)
            Assert.Equal(PKG, File.ReadAllBytes(SavePath))

            Finished.Reset()
            Downloader = New PKGDownloader
            ' The random folder is never created, so saving fails, and Finished is still raised.
            Downloader.DownloadFile(URL, Path.Combine(Path.GetTempPath, Path.GetRandomFileName, "save.pkg"))
            Assert.True(Finished.WaitOne(10000))
            Assert.True(Downloader.IsError)
            Assert.StartsWith("An error occurred while downloading file!", Downloader.ErrorInfo)
        Finally
            RemoveHandler PKGDownloader.Finished, OnFinished
            File.Delete(SavePath)
        End Try
    End Sub

    <Fact>
    Public Sub WrongURLs_GiveTheirMessages_HoldNoConnection_AndARightOneClearsTheError()
        Dim Page As String = Server.Add("page.html", "text/html", Text.Encoding.ASCII.GetBytes("<html></html>"))
        Dim Downloader As New PKGDownloader
        ' One host gets two connections at a time, so a response left open soon blocks the next.
        Assert.True(Threading.Tasks.Task.Run(
            Sub()
                For i As Integer = 1 To 3
                    ' Three rounds of two calls need more than two connections, so any response
                    ' left open makes Wait return False.
                    Downloader.GetFileInfo(Page)
                    Assert.Equal("This file is not a PKG file!", Downloader.ErrorInfo)
                    Downloader.DownloadFile(Page, Path.Combine(Path.GetTempPath, "page.pkg"))
                    Assert.Equal("This file is not a PKG file!", Downloader.ErrorInfo)
                Next
            End Sub).Wait(10000))

        ' A string that is not a URL gets its own message.
        Downloader.GetFileInfo("notaurl")
        Assert.True(Downloader.IsError)
        Assert.Equal("Please insert a valid PKG URL for download!", Downloader.ErrorInfo)

        Downloader.GetFileInfo(Server.Add("right.pkg", "application/octet-stream", PKGServer.MakePKG(1, True, "UP0001-NPUB30001_00-0000000000000001", "Game")))
        Assert.False(Downloader.IsError)
    End Sub

End Class
