''' <summary>
''' Shows a completion dialog whose link and Browse button open Explorer with the folder in
''' PSNPKGDecryptorExtractor.DoneMsgDirPath selected. Load reads both the link text and that path,
''' so they need to be set before the form is shown. Empty link text is treated as failure, and an
''' error line goes to PSNPKGDecryptorExtractor's log, results box and the link.
''' </summary>
Public Class Done
    
    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        Me.Close()
    End Sub
    
    Private Sub LinkLabel_Msg_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_Msg.LinkClicked

        If IO.Directory.Exists(PSNPKGDecryptorExtractor.DoneMsgDirPath) = True Then
            ' Quoting the path keeps spaces from splitting the /select argument.
            Shell("explorer /select,""" & PSNPKGDecryptorExtractor.DoneMsgDirPath & """", vbMaximizedFocus)
        End If

    End Sub
    
    Private Sub Done_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Focus()

        ' Together with Refresh in Me_Resize, this repaints the whole form on each size change.
        Me.ResizeRedraw = True

        ' Trim makes whitespace-only text count as empty: "  " trims to length 0.
        If LinkLabel_Msg.Text.Trim.Length = 0 Then
            PSNPKGDecryptorExtractor.TextLog.AppendLine("[" & Date.Now.ToLongTimeString & "] Sorry, there was an error!")
            PSNPKGDecryptorExtractor.TextBox_Results.Text = "Sorry, there was an error!"
            LinkLabel_Msg.Text = "Sorry, there was an error!"
        End If

        ' This check runs only at load, so the folder is checked again on each click.
        If IO.Directory.Exists(PSNPKGDecryptorExtractor.DoneMsgDirPath) = True Then
            Button_Browse.Enabled = True
        Else
            Button_Browse.Enabled = False
        End If

    End Sub
    
    Private Sub Button_Browse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Browse.Click

        If IO.Directory.Exists(PSNPKGDecryptorExtractor.DoneMsgDirPath) = True Then
            Shell("explorer /select,""" & PSNPKGDecryptorExtractor.DoneMsgDirPath & """", vbMaximizedFocus)
        End If

    End Sub
    
    Private Sub Done_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Focus()
    End Sub
    
    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

End Class
