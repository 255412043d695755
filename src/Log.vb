' Shows log lines held in ListView1 in a window, colours each line by keyword, and lets the user
' select rows and copy them to the clipboard. On load it applies the Explorer theme and double
' buffering on OS major version 6 or higher, appends a separator row if the last row lacks one,
' fits the single column and then colours. The colour checkbox re-runs SetColors, F1 opens Config
' and Ctrl+A selects every row. Copying goes through ClipboardPaste, which retries failed
' attempts. The resize handlers refit the column and repaint.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading.Thread
Imports System.Windows.Forms.Clipboard


Public Class Log
    ''' <summary>
    ''' 0x1000 plus 54 is the list-view message for extended styles; Log_Load sends
    ''' TVS_EX_DOUBLEBUFFER as both mask and value, so only that bit is switched on.
    ''' </summary>
    Public Const LVM_SETEXTENDEDLISTVIEWSTYLE As Integer = &H1000 + 54
    Public Const TVS_EX_FADEINOUTEXPANDOS As Integer = &H40000
    Public Const TVS_EX_AUTOHSCROLL As Integer = &H20000
    Public Const TVS_EX_DOUBLEBUFFER As Integer = &H10000

    <DllImport("uxtheme", CharSet:=CharSet.Unicode)> _
    Public Shared Function SetWindowTheme(hWnd As System.IntPtr, textSubAppName As String, _
    textSubIdList As String) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, _
        ByVal wParam As Integer, ByVal lParam As Integer) As IntPtr
    End Function


    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
                                               ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Any error from the dialog or the selection loop is skipped, and the key still goes to
        ' the base class, so it is not consumed here.
        On Error Resume Next
        If keyData = Keys.F1 Then
            Config.ShowDialog()
        ElseIf keyData = (Keys.Control Or Keys.A) Then
            Dim i As Integer
            For i = 0 To ListView1.Items.Count - 1
                ListView1.Items(i).Selected = True
            Next
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function


    Private Sub Button_OK_Click(sender As System.Object, e As System.EventArgs) Handles Button_OK.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Red keywords are tested before green ones, so a row matching both is red: "decryption
    ''' incomplete" contains "complete" but turns red through "incomplete". Rows that are empty keep
    ''' their current colour.
    ''' </summary>
    Sub SetColors(ByVal Enabled As Boolean)
        ListView1.BeginUpdate()
        If Enabled = True Then
            Try
                Dim i As Integer
                For i = 0 To ListView1.Items.Count - 1
                    Dim cur As String = ListView1.Items(i).Text.ToLower
                    If cur <> "" Then
                        If cur.Contains("error") Or _
                        cur.Contains("failed") Or _
                        cur.Contains("cancel") Or _
                        cur.Contains("abort") Or _
                        cur.Contains("incomplete") Or _
                        cur.Contains("under dump") Or _
                        cur.Contains("over dump") Or _
                        cur.Contains("this eboot.pbp is") Or _
                        cur.Contains("valid!") Or _
                        cur.Contains("underdump") Or _
                        cur.Contains("overdump") Or _
                        cur.Contains("corrupted dump!") Or _
                        cur.Contains("not a valid") Or _
                        cur.Contains("data.psar isn't a npumdimg!") Or _
                        cur.Contains("corrupted") Or _
                        cur.Contains("unofficial") Then
                            ListView1.Items(i).ForeColor = Color.Red
                        ElseIf cur.Contains("done") Or _
                        cur.Contains("complete") Or _
                        cur.Contains("success") Or _
                        cur.Contains("decrypted") Or _
                        cur.Contains("generated") Or _
                        cur.Contains("move this") Or _
                        cur.Contains("then move") Or _
                        cur.Contains("just move") Or _
                        cur.Contains("correct dump") Or _
                        cur.Contains("moved ") Or _
                        cur.Contains("is valid") Then
                            ListView1.Items(i).ForeColor = Color.Green
                        ElseIf cur.Contains("written by quabetor") Then
                            ListView1.Items(i).ForeColor = Color.Blue
                        ElseIf cur.Contains("operationtype = ") Or _
                        cur.Contains("pkgtype = ") Then
                            ListView1.Items(i).ForeColor = Color.Purple
                        ElseIf cur.Contains("**************************************") Then
                            ListView1.Items(i).ForeColor = Color.Purple
                        Else
                            ' Non-empty rows that match no keyword group get this teal.
                            ListView1.Items(i).ForeColor = Color.FromArgb(0, 170, 177)
                        End If
                    End If

                    ' Pumps messages once per row so the window stays responsive on long logs; an
                    ' exception ends colouring early, but EndUpdate still runs because it sits
                    ' outside the Try.
                    Application.DoEvents()
                Next
            Catch ex As Exception
            End Try
        Else
            'disable coloring
            Dim i As Integer
            For i = 0 To ListView1.Items.Count - 1
                ListView1.Items(i).ForeColor = Color.Black
            Next
        End If
        ListView1.EndUpdate()
    End Sub

    Private Sub Log_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.ResizeRedraw = True
            ' My.Computer.Info.OSVersion is a dotted version string; only its first character is
            ' parsed by Val and compared with 6.
            If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Val(My.Computer.Info.OSVersion.Substring(0, 1)) >= 6 Then
                SetWindowTheme(ListView1.Handle, "explorer", Nothing)
                SendMessage(ListView1.Handle, LVM_SETEXTENDEDLISTVIEWSTYLE, TVS_EX_DOUBLEBUFFER, TVS_EX_DOUBLEBUFFER)
            End If
            ' On an empty list Items(Count - 1) throws, and the Catch then skips column sizing and
            ' colouring.
            If ListView1.Items(ListView1.Items.Count - 1).Text.Contains("*********************************************************************************") = False Then ListView1.Items.Add("*********************************************************************************")
            ' Setting -2 makes the control compute the width itself; reading Width back returns
            ' that pixel value, which is then reduced by 5.
            ListView1.Columns(0).Width = -2
            ListView1.Columns(0).Width = ListView1.Columns(0).Width - 5
            SetColors(CheckBox_EnableColors.Checked)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' No Handles clause, so this runs only where it is attached elsewhere; it opens the link text
    ''' with the shell and shows any failure in a message box.
    ''' </summary>
    Private Sub Link_Clicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs)
        Try
            Process.Start(e.LinkText)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CheckBox_EnableColors_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox_EnableColors.CheckedChanged
        SetColors(CheckBox_EnableColors.Checked)
    End Sub

    Private Sub linkLabelCopySelected_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkLabelCopySelected.LinkClicked
        If ListView1.SelectedItems.Count > 0 Then
            Dim str As New StringBuilder()

            ' Each selected row becomes one line, so the clipboard text ends with a newline; the
            ' trimmed check below skips copying when every selected row is blank.
            For i As Integer = 0 To ListView1.SelectedItems.Count - 1
                str.AppendLine(ListView1.SelectedItems(i).Text)
            Next

            If str.ToString.Trim <> "" Then
                Try
                    ClipboardPaste(str.ToString)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If
    End Sub

    Public Shared Sub ClipboardPaste(ByVal pasteString As String)
        ClipboardPaste(pasteString, 0)
    End Sub

    ''' <summary>
    ''' Clears, waits 100 ms, clears again and sets the text with copy=False, letting SetDataObject
    ''' itself retry 5 times at 50 ms intervals. A failure inside the Try recurses with n+1: the
    ''' first call has n=0, so the call with n=9 failing makes n=10 and gives up silently, ten calls
    ''' at most. The first Clear is outside the Try, so its exception reaches the caller, where the
    ''' copy handler shows it.
    ''' </summary>
    Private Shared Sub ClipboardPaste(ByVal pasteString As String, ByVal n As Integer)
        Clear()
        Try
            Sleep(100)
            Clear()
            SetDataObject(pasteString, False, 5, 50)
        Catch e As Exception
            n += 1
            If n >= 10 Then
                Exit Sub
            End If
            ClipboardPaste(pasteString, n)
        End Try
    End Sub

    ''' <summary>
    ''' Same refit as Log_Load, repeated when the user finishes dragging the border.
    ''' </summary>
    Private Sub Log_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        Try
            ListView1.Columns(0).Width = -2
            ListView1.Columns(0).Width = ListView1.Columns(0).Width - 5
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Also refits on programmatic size changes such as maximise, which do not raise ResizeEnd.
    ''' </summary>
    Private Sub Log_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Try
            ListView1.Columns(0).Width = -2
            ListView1.Columns(0).Width = ListView1.Columns(0).Width - 5
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Forces a full repaint on each resize, alongside ResizeRedraw set in Log_Load.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

End Class
