Public Class PSNPKGDecryptorExtractor

    Structure EnvSep
        Private Reserved As Integer
        ''' <summary>
        ''' The platform's directory separator, "\" on Windows and "/" elsewhere.
        ''' </summary>
        Public Shared Chr As String = IO.Path.DirectorySeparatorChar
    End Structure

    ' Config's choices; Config's OK sets them and writes them to the .ini file.
    Public AlwaysAskToVerify As Boolean = False
    Public AlwaysAskToRename As Boolean = False
    Public NameExceed As Integer = 55
    Public UseDLLocation As Boolean = False
    Public DLLocation As String = ""
    Public DeletePKGFilesAfterDec As Boolean = False
    ''' <summary>
    ''' The folder Done's Browse button and link open.
    ''' </summary>
    Public DoneMsgDirPath As String = ""
    ''' <summary>
    ''' Every message of this session, one line each, for the Log dialog.
    ''' </summary>
    Public TextLog As New System.Text.StringBuilder
    Public IsPS3 As Boolean = False
    Public ISPSPEBOOTIMAGE As Boolean = False

    Private WithEvents ISOFixer As New FixBadISO
    Private WithEvents DDownloader As PKGDownloader
    Private DownloadFolder As String = ""
    Private DownloadPath As String = ""
    Private DownloadEnded As Boolean = False
    ''' <summary>
    ''' The last message AddResult wrote: a job's outcome.
    ''' </summary>
    Private LastResult As String = ""
    Private LastPercentage As String = ""

    Private Sub PSNPKGDecryptorExtractor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IniPath As String = My.Application.Info.DirectoryPath & EnvSep.Chr & "PSNPKGDecryptor&Extractor.ini"
        If Not IO.File.Exists(IniPath) Then Return

        Try
            ' The ten lines in the order Config's OK writes them.
            Dim Lines() As String = IO.File.ReadAllLines(IniPath)
            ComboBox_Extract.SelectedIndex = CInt(Lines(0))
            ComboBox_PKGType.SelectedIndex = CInt(Lines(1))
            CheckBox_Retail.Checked = CBool(Lines(2))
            CheckBox_CheckForUpdates.Checked = CBool(Lines(3))
            AlwaysAskToVerify = CBool(Lines(4))
            AlwaysAskToRename = CBool(Lines(5))
            NameExceed = CInt(Lines(6))
            UseDLLocation = CBool(Lines(7))
            DLLocation = Lines(8)
            DeletePKGFilesAfterDec = CBool(Lines(9))

            ' Config then opens showing what was saved.
            Config.checkBoxAlwaysAskVerify.Checked = AlwaysAskToVerify
            Config.checkBoxAlwaysAskCharactersLimit.Checked = AlwaysAskToRename
            Config.NumericUpDownChrs.Value = NameExceed
            Config.checkBoxDownloadPKGLocation.Checked = UseDLLocation
            Config.textBoxDownloadPKGLocation.Text = DLLocation
            Config.checkBoxDeletePKGFiles.Checked = DeletePKGFilesAfterDec
        Catch ex As Exception
            MsgBox("Couldn't load the config file!" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Error!")
        End Try
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
                                               ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F1 Then Config.ShowDialog()
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Writes a message into the results and, with the time, into the log.
    ''' </summary>
    Private Sub AddResult(ByVal Message As String)
        TextLog.AppendLine("[" & Date.Now.ToLongTimeString & "] " & Message)
        TextBox_Results.AppendText(Message & vbNewLine)
        LastResult = Message
    End Sub

    ''' <summary>
    ''' Shows the outcome of a job that wrote files, and the folder they went to.
    ''' </summary>
    Private Sub ShowDone(ByVal Message As String, ByVal Folder As String)
        DoneMsgDirPath = Folder
        Using DoneMsg As New Done
            DoneMsg.LinkLabel_Msg.Text = Message
            DoneMsg.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The chosen file's path, or "" when the dialog is cancelled.
    ''' </summary>
    Private Function AskFile(ByVal Filter As String) As String
        Using Dialog As New OpenFileDialog
            Dialog.Filter = Filter
            If Dialog.ShowDialog = DialogResult.OK Then Return Dialog.FileName
        End Using
        Return ""
    End Function

    Private Sub ComboBox_Extract_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Extract.SelectionChangeCommitted
        IS_ExtractnDecryptnMOVE = ComboBox_Extract.SelectedIndex = 2
        If IS_ExtractnDecryptnMOVE Then PSPDialog.ShowDialog()
    End Sub

    Private Sub Button_Log_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Log.Click
        Using LogDialog As New Log
            For Each Line As String In TextLog.ToString.Split(New Char() {ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                LogDialog.ListView1.Items.Add(Line)
            Next
            LogDialog.ShowDialog()
        End Using
    End Sub

    Private Sub Button_Readme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Readme.Click
        Using ReadmeDialog As New Readme
            ReadmeDialog.TextBox_Readme.Text = If(Environment.OSVersion.Platform = PlatformID.Win32NT, My.Resources.readme, My.Resources.readme_linux)
            ReadmeDialog.ShowDialog()
        End Using
    End Sub

    Private Sub Button_FixISO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_FixISO.Click
        Dim FileName As String = AskFile("PSP ISO (*.iso)|*.iso")
        If FileName <> "" Then ShowDone(FixISO(FileName), IO.Path.GetDirectoryName(FileName))
    End Sub

    ''' <summary>
    ''' Writes &lt;name&gt;_fix.iso beside a known bad dump and returns the outcome.
    ''' </summary>
    Friend Function FixISO(ByVal FileName As String) As String
        TextBox_Results.Clear()
        LastResult = ""
        LastPercentage = ""
        ' FixISOs says nothing of a file that matches none of its names.
        If ISOFixer.FixISOs(FileName) = 0 AndAlso LastResult = "" Then
            AddResult("This ISO is not one of the known bad dumps, nothing to fix!")
        End If
        Return LastResult
    End Function

    ''' <summary>
    ''' Fires for every block copied: only a new percentage is shown, and then the window gets to
    ''' paint and answer.
    ''' </summary>
    Private Sub ISOFixer_ReportProgressFixISO(ByVal Value As String, ByVal Percentage As String) Handles ISOFixer.ReportProgressFixISO
        If Percentage = "" Then
            AddResult(Value)
        ElseIf Percentage <> LastPercentage Then
            LastPercentage = Percentage
            AddResult(Value & " " & Percentage)
            Application.DoEvents()
        End If
    End Sub

    Private Sub Button_VerifyISO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_VerifyISO.Click
        Dim FileName As String = AskFile("PSP ISO (*.iso)|*.iso|All files (*.*)|*.*")
        If FileName <> "" Then VerifyISO(FileName)
    End Sub

    ''' <summary>
    ''' Compares a PSP ISO's size with the size its header gives.
    ''' </summary>
    Friend Sub VerifyISO(ByVal FileName As String)
        TextBox_Results.Clear()
        Dim IsISO As String = PSPISO.IsPSPISO(FileName)
        If IsISO <> "ISO" Then
            AddResult(IsISO)
            Return
        End If

        Dim ISO As New ISO_Size_Verifier.Iso(FileName)
        For Each Line As String In ISO.ToString.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
            AddResult(Line)
        Next
        If ISO.Filesize = ISO.CalculatedFilesize Then
            AddResult("Correct dump")
        ElseIf ISO.Filesize < ISO.CalculatedFilesize Then
            AddResult("Under dump")
        Else
            AddResult("Over dump")
        End If
    End Sub

    Private Sub Button_GetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GetInfo.Click
        Using Popup As New IMAGES
            If GetPKGInfo(TextBox_URL.Text, Popup) Then Popup.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Reads the package's header, images and PARAM.SFO into the results, PBP and the popup's labels.
    ''' False when the URL gives no PKG.
    ''' </summary>
    Friend Function GetPKGInfo(ByVal URL As String, ByVal Popup As IMAGES) As Boolean
        Dim PKG As New PKGDownloader
        PKG.GetFileInfo(URL)
        ' Clears what a download's UpdateText handler may have shown meanwhile.
        TextBox_Results.Clear()
        If PKG.IsError Then
            AddResult(PKG.ErrorInfo)
            Return False
        End If
        AddResult("PKGType = " & PKG.PackageType & " ~ " & PKG.ContentID & " ~ " & PKG.SizeString)

        IsPS3 = PKG.PackageType <> "Retail PSX-PSP"
        ComboBox_PKGType.SelectedIndex = If(IsPS3, 0, 1)
        CheckBox_Retail.Checked = PKG.PackageType.StartsWith("Retail")
        PBP.IMAGES.ICON0 = PKG.GetImage(PKGDownloader.Images.ICON0)
        PBP.IMAGES.PIC0 = If(PKG.GetImage(PKGDownloader.Images.PIC0), PKG.GetImage(PKGDownloader.Images.PIC1))
        ' The content ID's characters 8 to 16, e.g. "NPUB30001" of "UP0001-NPUB30001_00-...".
        Decryptions.PKGInfos.GAMEID = PKG.ContentID.Substring(7, 9)

        Dim SFO As New SFOReaderSharp.SFOReader(PKG.GetSFO)
        PBP.SFO.TITLE_ID = SFO.GetTitle_ID
        Popup.Label_Title.Text = "Title : " & SFO.GetTitle
        Popup.Label_TitleID.Text = "Title ID : " & SFO.GetTitle_ID
        Popup.Label_Category.Text = "Category : " & SFO.GetCategory
        Popup.Label_Plevel.Text = "Parental Level : " & SFO.GetParental_Level
        Return True
    End Function

    Private Sub Button_Download_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Download.Click
        DownloadFolder = DLLocation
        If Not UseDLLocation Then
            Using Dialog As New FolderBrowserDialog
                If Dialog.ShowDialog <> DialogResult.OK Then Return
                DownloadFolder = Dialog.SelectedPath
            End Using
        End If

        TextBox_Results.Clear()
        DownloadEnded = False
        DownloadPath = DownloadFolder & EnvSep.Chr & Uri.UnescapeDataString(IO.Path.GetFileName(TextBox_URL.Text.Split("?"c)(0)))
        DDownloader = New PKGDownloader
        DDownloader.DownloadFile(TextBox_URL.Text, DownloadPath)
        ' A wrong URL or a file that is no PKG stops before the download, and Finished never fires.
        If DDownloader.IsError AndAlso Not DownloadEnded Then DDownloader_Finished()
    End Sub

    ''' <summary>
    ''' Fires when the download completes or is cancelled, which can be after DownloadFile returns.
    ''' </summary>
    Private Sub DDownloader_Finished() Handles DDownloader.Finished
        DownloadEnded = True
        TextBox_Results.Clear()
        AddResult(If(DDownloader.IsError, DDownloader.ErrorInfo, "Download Complete."))

        Dim FileName As String = IO.Path.GetFileName(DownloadPath)
        If Not DDownloader.IsError AndAlso AlwaysAskToRename AndAlso FileName.Length > NameExceed Then
            If MsgBox("Rename " & FileName & " to its Content-ID?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Rename") = MsgBoxResult.Yes Then
                My.Computer.FileSystem.RenameFile(DownloadPath, DDownloader.ContentID & ".pkg")
                AddResult("Renamed to " & DDownloader.ContentID & ".pkg")
            End If
        End If
        ShowDone(LastResult, DownloadFolder)
    End Sub

    ''' <summary>
    ''' Messages come many times a second while downloading: each replaces the one before.
    ''' </summary>
    Private Sub DDownloader_UpdateText(ByVal str As String) Handles DDownloader.UpdateText
        TextBox_Results.Text = str
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        If DDownloader IsNot Nothing Then DDownloader.Cancel()
    End Sub

End Class
