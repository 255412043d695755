<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PSNPKGDecryptorExtractor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBox_URL = New System.Windows.Forms.TextBox()
        Me.Button_GetInfo = New System.Windows.Forms.Button()
        Me.Button_Download = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.ComboBox_Extract = New System.Windows.Forms.ComboBox()
        Me.ComboBox_PKGType = New System.Windows.Forms.ComboBox()
        Me.CheckBox_Retail = New System.Windows.Forms.CheckBox()
        Me.CheckBox_CheckForUpdates = New System.Windows.Forms.CheckBox()
        Me.TextBox_Results = New System.Windows.Forms.TextBox()
        Me.Button_FixISO = New System.Windows.Forms.Button()
        Me.Button_VerifyISO = New System.Windows.Forms.Button()
        Me.Button_Log = New System.Windows.Forms.Button()
        Me.Button_Readme = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TextBox_URL
        '
        Me.TextBox_URL.Location = New System.Drawing.Point(12, 14)
        Me.TextBox_URL.Name = "TextBox_URL"
        Me.TextBox_URL.Size = New System.Drawing.Size(247, 20)
        Me.TextBox_URL.TabIndex = 0
        '
        'Button_GetInfo
        '
        Me.Button_GetInfo.Location = New System.Drawing.Point(265, 12)
        Me.Button_GetInfo.Name = "Button_GetInfo"
        Me.Button_GetInfo.Size = New System.Drawing.Size(75, 23)
        Me.Button_GetInfo.TabIndex = 1
        Me.Button_GetInfo.Text = "Info"
        Me.Button_GetInfo.UseVisualStyleBackColor = True
        '
        'Button_Download
        '
        Me.Button_Download.Location = New System.Drawing.Point(346, 12)
        Me.Button_Download.Name = "Button_Download"
        Me.Button_Download.Size = New System.Drawing.Size(75, 23)
        Me.Button_Download.TabIndex = 2
        Me.Button_Download.Text = "Download"
        Me.Button_Download.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Location = New System.Drawing.Point(427, 12)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.Button_Cancel.TabIndex = 3
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'ComboBox_Extract
        '
        Me.ComboBox_Extract.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Extract.FormattingEnabled = True
        Me.ComboBox_Extract.Items.AddRange(New Object() {"Extract", "Extract & Decrypt", "Extract & Decrypt & Move to PSP"})
        Me.ComboBox_Extract.Location = New System.Drawing.Point(12, 41)
        Me.ComboBox_Extract.Name = "ComboBox_Extract"
        Me.ComboBox_Extract.SelectedIndex = 1
        Me.ComboBox_Extract.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox_Extract.TabIndex = 4
        '
        'ComboBox_PKGType
        '
        Me.ComboBox_PKGType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_PKGType.FormattingEnabled = True
        Me.ComboBox_PKGType.Items.AddRange(New Object() {"PS3", "PSP/PSX"})
        Me.ComboBox_PKGType.Location = New System.Drawing.Point(218, 41)
        Me.ComboBox_PKGType.Name = "ComboBox_PKGType"
        Me.ComboBox_PKGType.SelectedIndex = 0
        Me.ComboBox_PKGType.Size = New System.Drawing.Size(80, 21)
        Me.ComboBox_PKGType.TabIndex = 5
        '
        'CheckBox_Retail
        '
        Me.CheckBox_Retail.AutoSize = True
        Me.CheckBox_Retail.Checked = True
        Me.CheckBox_Retail.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_Retail.Location = New System.Drawing.Point(304, 43)
        Me.CheckBox_Retail.Name = "CheckBox_Retail"
        Me.CheckBox_Retail.Size = New System.Drawing.Size(53, 17)
        Me.CheckBox_Retail.TabIndex = 6
        Me.CheckBox_Retail.Text = "Retail"
        Me.CheckBox_Retail.UseVisualStyleBackColor = True
        '
        'CheckBox_CheckForUpdates
        '
        Me.CheckBox_CheckForUpdates.AutoSize = True
        Me.CheckBox_CheckForUpdates.Location = New System.Drawing.Point(363, 43)
        Me.CheckBox_CheckForUpdates.Name = "CheckBox_CheckForUpdates"
        Me.CheckBox_CheckForUpdates.Size = New System.Drawing.Size(115, 17)
        Me.CheckBox_CheckForUpdates.TabIndex = 7
        Me.CheckBox_CheckForUpdates.Text = "Check for updates"
        Me.CheckBox_CheckForUpdates.UseVisualStyleBackColor = True
        '
        'Button_FixISO
        '
        Me.Button_FixISO.Location = New System.Drawing.Point(12, 68)
        Me.Button_FixISO.Name = "Button_FixISO"
        Me.Button_FixISO.Size = New System.Drawing.Size(75, 23)
        Me.Button_FixISO.TabIndex = 8
        Me.Button_FixISO.Text = "Fix ISO"
        Me.Button_FixISO.UseVisualStyleBackColor = True
        '
        'Button_VerifyISO
        '
        Me.Button_VerifyISO.Location = New System.Drawing.Point(93, 68)
        Me.Button_VerifyISO.Name = "Button_VerifyISO"
        Me.Button_VerifyISO.Size = New System.Drawing.Size(75, 23)
        Me.Button_VerifyISO.TabIndex = 9
        Me.Button_VerifyISO.Text = "Verify ISO"
        Me.Button_VerifyISO.UseVisualStyleBackColor = True
        '
        'Button_Log
        '
        Me.Button_Log.Location = New System.Drawing.Point(346, 68)
        Me.Button_Log.Name = "Button_Log"
        Me.Button_Log.Size = New System.Drawing.Size(75, 23)
        Me.Button_Log.TabIndex = 10
        Me.Button_Log.Text = "Log"
        Me.Button_Log.UseVisualStyleBackColor = True
        '
        'Button_Readme
        '
        Me.Button_Readme.Location = New System.Drawing.Point(427, 68)
        Me.Button_Readme.Name = "Button_Readme"
        Me.Button_Readme.Size = New System.Drawing.Size(75, 23)
        Me.Button_Readme.TabIndex = 11
        Me.Button_Readme.Text = "Readme"
        Me.Button_Readme.UseVisualStyleBackColor = True
        '
        'TextBox_Results
        '
        Me.TextBox_Results.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Results.BackColor = System.Drawing.Color.White
        Me.TextBox_Results.Location = New System.Drawing.Point(12, 97)
        Me.TextBox_Results.Multiline = True
        Me.TextBox_Results.Name = "TextBox_Results"
        Me.TextBox_Results.ReadOnly = True
        Me.TextBox_Results.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_Results.Size = New System.Drawing.Size(490, 180)
        Me.TextBox_Results.TabIndex = 12
        '
        'PSNPKGDecryptorExtractor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 289)
        Me.Controls.Add(Me.TextBox_Results)
        Me.Controls.Add(Me.Button_Readme)
        Me.Controls.Add(Me.Button_Log)
        Me.Controls.Add(Me.Button_VerifyISO)
        Me.Controls.Add(Me.Button_FixISO)
        Me.Controls.Add(Me.CheckBox_CheckForUpdates)
        Me.Controls.Add(Me.CheckBox_Retail)
        Me.Controls.Add(Me.ComboBox_PKGType)
        Me.Controls.Add(Me.ComboBox_Extract)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_Download)
        Me.Controls.Add(Me.Button_GetInfo)
        Me.Controls.Add(Me.TextBox_URL)
        Me.MinimumSize = New System.Drawing.Size(530, 328)
        Me.Name = "PSNPKGDecryptorExtractor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PSN PKG Decryptor & Extractor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_URL As System.Windows.Forms.TextBox
    Friend WithEvents Button_GetInfo As System.Windows.Forms.Button
    Friend WithEvents Button_Download As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents ComboBox_Extract As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox_PKGType As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_Retail As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox_CheckForUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox_Results As System.Windows.Forms.TextBox
    Friend WithEvents Button_FixISO As System.Windows.Forms.Button
    Friend WithEvents Button_VerifyISO As System.Windows.Forms.Button
    Friend WithEvents Button_Log As System.Windows.Forms.Button
    Friend WithEvents Button_Readme As System.Windows.Forms.Button
End Class
