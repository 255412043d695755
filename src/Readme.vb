''' <summary>
''' Readme dialog: the OK button closes the form, a checkbox toggles word wrap in the readme text
''' box, and clicked links are passed to the shell.
''' </summary>
Public Class Readme

    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        Me.Close()
    End Sub

    Private Sub CheckBox_Wordwrap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox_Wordwrap.CheckedChanged
        TextBox_Readme.WordWrap = CheckBox_Wordwrap.Checked
    End Sub

    Private Sub Link_Clicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles TextBox_Readme.LinkClicked
        Try
            ' Process.Start hands the link text to the shell; any exception is shown in a message
            ' box rather than escaping the handler.
            Process.Start(e.LinkText)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Readme_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Repaints the whole form on every resize, together with the explicit Refresh below.
        Me.ResizeRedraw = True
    End Sub

    Private Sub Readme_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

End Class
