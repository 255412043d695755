' A settings dialog that copies its controls into shared fields on the main
' PSNPKGDecryptorExtractor form and writes those fields, with some main-form control states, to a
' text file beside the executable. The download-location controls are enabled and validated as a
' group. Button_OK and closing are blocked while a custom location names a folder that does not
' exist.
Imports System.IO

Public Class Config

    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click

        Try
            PSNPKGDecryptorExtractor.AlwaysAskToVerify = checkBoxAlwaysAskVerify.Checked
            PSNPKGDecryptorExtractor.AlwaysAskToRename = checkBoxAlwaysAskCharactersLimit.Checked
            ' CInt rounds the Decimal value to the nearest integer, with ties going to the even
            ' number.
            PSNPKGDecryptorExtractor.NameExceed = CInt(NumericUpDownChrs.Value)
            PSNPKGDecryptorExtractor.UseDLLocation = checkBoxDownloadPKGLocation.Checked
            PSNPKGDecryptorExtractor.DLLocation = textBoxDownloadPKGLocation.Text
            PSNPKGDecryptorExtractor.DeletePKGFilesAfterDec = checkBoxDeletePKGFiles.Checked
            ' The file has no keys, so each of the ten values is known only by its line position.
            ' Adding or reordering a field changes the layout. Booleans are written as True or
            ' False. The False argument overwrites the file instead of appending.
            My.Computer.FileSystem.WriteAllText(My.Application.Info.DirectoryPath & PSNPKGDecryptorExtractor.EnvSep.Chr & "PSNPKGDecryptor&Extractor.ini", _
             PSNPKGDecryptorExtractor.ComboBox_Extract.SelectedIndex & vbNewLine & _
             PSNPKGDecryptorExtractor.ComboBox_PKGType.SelectedIndex & vbNewLine & _
             PSNPKGDecryptorExtractor.CheckBox_Retail.Checked & vbNewLine & _
             PSNPKGDecryptorExtractor.CheckBox_CheckForUpdates.Checked & vbNewLine & _
             PSNPKGDecryptorExtractor.AlwaysAskToVerify & vbNewLine & _
             PSNPKGDecryptorExtractor.AlwaysAskToRename & vbNewLine & _
             PSNPKGDecryptorExtractor.NameExceed & vbNewLine & _
             PSNPKGDecryptorExtractor.UseDLLocation & vbNewLine & _
             PSNPKGDecryptorExtractor.DLLocation & vbNewLine & _
             PSNPKGDecryptorExtractor.DeletePKGFilesAfterDec, False)
        Catch ex As Exception
            MsgBox("Couldn't save the config file!" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Error!")
        End Try

        ' Close runs even if saving failed, and the shared fields above are already updated.
        ' FormClosing can still cancel the close.
        Me.Close()
    End Sub

    Private Sub checkBoxDeletePKGFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBoxDeletePKGFiles.CheckedChanged
        ' This setting is applied to the shared field as soon as it is toggled, without waiting
        ' for Button_OK.
        PSNPKGDecryptorExtractor.DeletePKGFilesAfterDec = checkBoxDeletePKGFiles.Checked

        If checkBoxDeletePKGFiles.Checked Then
            checkBoxDeletePKGFiles.ForeColor = System.Drawing.Color.Red
        Else
            checkBoxDeletePKGFiles.ForeColor = System.Drawing.Color.Black
        End If

    End Sub

    Private Sub checkBoxAlwaysAskCharactersLimit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBoxAlwaysAskCharactersLimit.CheckedChanged
        If checkBoxAlwaysAskCharactersLimit.Checked Then
            NumericUpDownChrs.Enabled = True
        Else
            NumericUpDownChrs.Enabled = False
        End If
    End Sub

    Private Sub checkBoxDownloadPKGLocation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkBoxDownloadPKGLocation.CheckedChanged
        textBoxDownloadPKGLocation.Enabled = checkBoxDownloadPKGLocation.Checked
        buttonOpen.Enabled = checkBoxDownloadPKGLocation.Checked
        ' Checking the box does not recompute Button_OK here. The TextChanged handler does that
        ' when the path is edited.
        If Not checkBoxDownloadPKGLocation.Checked Then Button_OK.Enabled = True
    End Sub

    Private Sub Config_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ResizeRedraw = True

        ' A blank path falls back to a PSN-PKGs folder under My Documents, joined with the main
        ' form's separator character.
        If textBoxDownloadPKGLocation.Text.Trim = "" Then
            textBoxDownloadPKGLocation.Text = My.Computer.FileSystem.SpecialDirectories.MyDocuments & PSNPKGDecryptorExtractor.EnvSep.Chr & "PSN-PKGs"
        End If

    End Sub

    Private Sub textBoxDownloadPKGLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textBoxDownloadPKGLocation.TextChanged
        If checkBoxDownloadPKGLocation.Checked Then
            ' For example, a typed path to a folder that does not exist disables OK until the text
            ' names an existing directory.
            If Directory.Exists(textBoxDownloadPKGLocation.Text) Then
                Button_OK.Enabled = True
            Else
                Button_OK.Enabled = False
            End If
        Else
            Button_OK.Enabled = True
        End If

    End Sub

    Private Sub buttonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonOpen.Click

        With New FolderBrowserDialog
            ' Only an existing folder is preselected, so the dialog never opens at an invalid
            ' path.
            If Directory.Exists(textBoxDownloadPKGLocation.Text) Then .SelectedPath = textBoxDownloadPKGLocation.Text
            .ShowNewFolderButton = True
            If .ShowDialog = DialogResult.OK Then
                textBoxDownloadPKGLocation.Text = .SelectedPath
            End If
        End With

    End Sub

    Private Sub Config_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Enabled follows checkBoxDownloadPKGLocation, so the path is checked only when a custom
        ' location is in use. Setting e.Cancel keeps the dialog open, including a close started
        ' from Button_OK.
        If textBoxDownloadPKGLocation.Enabled = True AndAlso Directory.Exists(textBoxDownloadPKGLocation.Text) = False Then
            MsgBox("Download location is not valid!", MsgBoxStyle.Exclamation Or CType(&H40000, MsgBoxStyle), "Error!")
            e.Cancel = True
        End If
    End Sub

    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Together with ResizeRedraw in Config_Load, this repaints the whole form on every resize.
        Refresh()
    End Sub

End Class
