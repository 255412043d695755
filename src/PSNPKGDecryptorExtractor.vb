Public Class PSNPKGDecryptorExtractor

    Structure EnvSep
        Private Reserved As Integer
        ''' <summary>
        ''' The platform's directory separator, "\" on Windows and "/" elsewhere.
        ''' </summary>
        Public Shared Chr As String = IO.Path.DirectorySeparatorChar
    End Structure

    ' Config's choices; Config's OK sets them and writes them to the .ini file.
    Public AlwaysAksToVerify As Boolean = False
    Public AlwaysAksToRename As Boolean = False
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
            AlwaysAksToVerify = CBool(Lines(4))
            AlwaysAksToRename = CBool(Lines(5))
            NameExceed = CInt(Lines(6))
            UseDLLocation = CBool(Lines(7))
            DLLocation = Lines(8)
            DeletePKGFilesAfterDec = CBool(Lines(9))

            ' Config then opens showing what was saved.
            Config.checkBoxAlwaysAskVerify.Checked = AlwaysAksToVerify
            Config.checkBoxAlwaysAskCharactersLimit.Checked = AlwaysAksToRename
            Config.NumericUpDownChrs.Value = NameExceed
            Config.checkBoxDownloadPKGLocation.Checked = UseDLLocation
            Config.textBoxDownloadPKGLocation.Text = DLLocation
            Config.checkBoxDeletePKGFiles.Checked = DeletePKGFilesAfterDec
        Catch ex As Exception
            MsgBox("Couldn't load the config file!" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Error!")
        End Try
    End Sub

End Class
