Public Class DialogTests

    <Fact>
    Public Sub Log_Load_SetColors_ColoursErrorsRed_AndCorrectDumpsGreen()
        Using LogDialog As New Log
            LogDialog.ListView1.Items.Add("[10:00:00] Error: Incorrect file size: 4096 bytes.")
            LogDialog.ListView1.Items.Add("[10:00:01] Correct dump")
            ' Load colours the lines, as the Log button shows them.
            LogDialog.Show()
            Assert.Equal(Drawing.Color.Red, LogDialog.ListView1.Items(0).ForeColor)
            Assert.Equal(Drawing.Color.Green, LogDialog.ListView1.Items(1).ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub Done_EmptyMessage_LogsTheError()
        Dim Main = Global.PSNPKGDecryptorANDExtractor.My.MyProject.Forms.PSNPKGDecryptorExtractor
        Using DoneMsg As New Done
            DoneMsg.LinkLabel_Msg.Text = ""
            DoneMsg.Show()
            Assert.Equal("Sorry, there was an error!", DoneMsg.LinkLabel_Msg.Text)
        End Using
        Assert.EndsWith("] Sorry, there was an error!" & Environment.NewLine, Main.TextLog.ToString)
        Assert.Equal("Sorry, there was an error!", Main.TextBox_Results.Text)
    End Sub

End Class
