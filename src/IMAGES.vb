''' <summary>
''' A form that shows a package's icon and background picture with a region label, and closes on
''' almost any click. On load it chooses stretch, center or zoom sizing for each picture from flags
''' on PSNPKGDecryptorExtractor and the PIC0 width. It falls back to a bundled image when PIC0 is
''' absent and derives the region from one letter of the game or title ID. The copy label turns the
''' four info labels into aligned clipboard lines before closing.
''' </summary>
Public Class IMAGES

    Private Sub IMAGES_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' An error in any step moves on to the next statement, so the form still opens with
        ' whatever pictures and labels could be set.
        On Error Resume Next
        Me.ResizeRedraw = True
        If PSNPKGDecryptorExtractor.IsPS3 Then
            PictureBox_PIC2.SizeMode = PictureBoxSizeMode.StretchImage
            PictureBox_ICON0.SizeMode = PictureBoxSizeMode.StretchImage
        Else
            ' Pictures wider than 310 pixels are stretched to fit; narrower ones are centered at
            ' their own size.
            If PBP.IMAGES.PIC0.Width > 310 Then
                PictureBox_PIC2.SizeMode = PictureBoxSizeMode.StretchImage
            Else
                PictureBox_PIC2.SizeMode = PictureBoxSizeMode.CenterImage
            End If
            PictureBox_ICON0.SizeMode = PictureBoxSizeMode.CenterImage
        End If

        ' This runs after the block above, so for PSP boot images Zoom replaces whatever mode was
        ' chosen there.
        If PSNPKGDecryptorExtractor.ISPSPEBOOTIMAGE Then
            PictureBox_PIC2.SizeMode = PictureBoxSizeMode.Zoom
            PictureBox_ICON0.SizeMode = PictureBoxSizeMode.CenterImage
        End If

        PictureBox_ICON0.Image = PBP.IMAGES.ICON0
        PictureBox_PIC2.Image = PBP.IMAGES.PIC0

        If PictureBox_PIC2.Image Is Nothing Then
            PictureBox_PIC2.Image = My.Resources.Resources.index
        End If

        ' The package game ID wins over the SFO title ID; the region letter is the third
        ' character, e.g. "BLUS12345" gives "U" and so "US". IDs of three characters or fewer hide
        ' the label.
        If Decryptions.PKGInfos.GAMEID.Length > 3 Then
            Label_Region.Text = GetRegion(Decryptions.PKGInfos.GAMEID.Substring(2, 1))
            Label_Region.Visible = True
        ElseIf PBP.SFO.TITLE_ID.Length > 3 Then
            Label_Region.Text = GetRegion(PBP.SFO.TITLE_ID.Substring(2, 1))
            Label_Region.Visible = True
        Else
            Label_Region.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Matching ignores case; any unlisted letter returns an empty string, which leaves the label
    ''' visible but blank.
    ''' </summary>
    Public Function GetRegion(ByVal str As String) As String
        Select Case str.ToUpper
            Case "A" : Return "AS"
            Case "E" : Return "EU"
            Case "H" : Return "S-AS"
            Case "K" : Return "HK"
            Case "I" : Return "INTERNAL"
            Case "J" : Return "JP"
            Case "U" : Return "US"
            Case "X" : Return "FM-SDK"
            Case Else
                Return ""
        End Select
    End Function

    Private Sub IMAGES_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    Private Sub PictureBox_ICON0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox_ICON0.Click
        Me.Close()
    End Sub

    Private Sub Label_Title_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_Title.Click
        Me.Close()
    End Sub

    Private Sub Label_TitleID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_TitleID.Click
        Me.Close()
    End Sub

    Private Sub Label_Category_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_Category.Click
        Me.Close()
    End Sub

    Private Sub Label_Plevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_Plevel.Click
        Me.Close()
    End Sub

    Private Sub PictureBox_PIC2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox_PIC2.Click
        Me.Close()
    End Sub

    Private Sub Label_Region_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_Region.Click
        Me.Close()
    End Sub

    Private Sub Label_CopyClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label_CopyClipboard.Click
        ' Copies only when the title label holds more than its "Title : " prefix; the form closes
        ' either way.
        If Not Label_Title.Text.Replace("Title : ", "").Trim = "" Then
            Dim sb As New System.Text.StringBuilder
            ' The removed prefix has no trailing space, so each value keeps a leading space, e.g.
            ' "Title : Foo" becomes "Title          : Foo".
            sb.AppendLine(FormatString("Title") + ":" + Label_Title.Text.Replace("Title :", ""))
            sb.AppendLine(FormatString("Title ID") + ":" + Label_TitleID.Text.Replace("Title ID :", ""))
            sb.AppendLine(FormatString("Category") + ":" + Label_Category.Text.Replace("Category :", ""))
            sb.AppendLine(FormatString("Parental Level ") + ":" + Label_Plevel.Text.Replace("Parental Level :", ""))
            My.Computer.Clipboard.SetText(sb.ToString)
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Skips blank labels and copies the text with the given prefix removed.
    ''' </summary>
    Private Sub SetText2Clipboard(ByVal LabelCtr As Label, ByVal Txt As String)
        If Not LabelCtr.Text.Trim = "" Then
            My.Computer.Clipboard.SetText(LabelCtr.Text.Replace(Txt, ""))
        End If
    End Sub

    ''' <summary>
    ''' Right-pads with spaces to 15 characters so the colons line up, e.g. "Title ID" (8) gains 7
    ''' spaces; strings of 15 or more come back unchanged.
    ''' </summary>
    Private Function FormatString(ByVal str As String) As String
        While str.Length < 15
            str += " "
        End While
        Return str
    End Function

    Private Sub Panel_SFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel_SFO.Click
        Me.Close()
    End Sub

    Private Sub Panel_BG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel_BG.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Together with ResizeRedraw set on load, this repaints the whole form after a resize.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    Private Sub Me_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.Refresh()
    End Sub
End Class
