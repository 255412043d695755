Public Class ConfigTests

    <Fact>
    Public Sub OK_WritesTheTenLines_AndANewMainWindowReadsThemBack()
        Dim Forms = Global.PSNPKGDecryptorANDExtractor.My.MyProject.Forms
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, "PKG Downloads")).FullName
        With Forms.PSNPKGDecryptorExtractor
            .ComboBox_Extract.SelectedIndex = 0
            .ComboBox_PKGType.SelectedIndex = 1
            .CheckBox_Retail.Checked = False
            .CheckBox_CheckForUpdates.Checked = True
        End With
        With Forms.Config
            .checkBoxAlwaysAskVerify.Checked = True
            .checkBoxAlwaysAskCharactersLimit.Checked = True
            .NumericUpDownChrs.Value = 77
            .checkBoxDownloadPKGLocation.Checked = True
            .textBoxDownloadPKGLocation.Text = Folder
            .checkBoxDeletePKGFiles.Checked = True
            .Show()
            .Button_OK.PerformClick()
        End With

        Dim Ini As String = Path.Combine(Global.PSNPKGDecryptorANDExtractor.My.MyProject.Application.Info.DirectoryPath, "PSNPKGDecryptor&Extractor.ini")
        Try
            Assert.Equal(New String() {"0", "1", "False", "True", "True", "True", "77", "True", Folder, "True"}, File.ReadAllLines(Ini))

            Using Main As New PSNPKGDecryptorExtractor
                Main.Show()
                Assert.Equal(0, Main.ComboBox_Extract.SelectedIndex)
                Assert.Equal(1, Main.ComboBox_PKGType.SelectedIndex)
                Assert.False(Main.CheckBox_Retail.Checked)
                Assert.True(Main.CheckBox_CheckForUpdates.Checked)
                Assert.True(Main.AlwaysAskToVerify And Main.AlwaysAskToRename And Main.UseDLLocation And Main.DeletePKGFilesAfterDec)
                Assert.Equal(77, Main.NameExceed)
                Assert.Equal(Folder, Main.DLLocation)
            End Using
            With Forms.Config
                Assert.True(.checkBoxAlwaysAskVerify.Checked And .checkBoxAlwaysAskCharactersLimit.Checked)
                Assert.Equal(77D, .NumericUpDownChrs.Value)
                Assert.True(.checkBoxDownloadPKGLocation.Checked And .checkBoxDeletePKGFiles.Checked)
                Assert.Equal(Folder, .textBoxDownloadPKGLocation.Text)
            End With
        Finally
            File.Delete(Ini)
        End Try
    End Sub

    <Fact>
    Public Sub OK_NeedsAnExistingDownloadFolder_OnlyWhileOneIsUsed()
        Using Dialog As New Config
            Dialog.Show()
            Dialog.checkBoxDownloadPKGLocation.Checked = True
            Dialog.textBoxDownloadPKGLocation.Text = Path.Combine(Path.GetTempPath, Path.GetRandomFileName)
            Assert.False(Dialog.Button_OK.Enabled)
            Dialog.checkBoxDownloadPKGLocation.Checked = False
            Assert.True(Dialog.Button_OK.Enabled)
        End Using
    End Sub

End Class
