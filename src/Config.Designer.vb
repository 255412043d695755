<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Config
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Config))
        Me.Button_OK = New System.Windows.Forms.Button
        Me.checkBoxAlwaysAskVerify = New System.Windows.Forms.CheckBox
        Me.NumericUpDownChrs = New System.Windows.Forms.NumericUpDown
        Me.checkBoxDeletePKGFiles = New System.Windows.Forms.CheckBox
        Me.checkBoxAlwaysAskCharactersLimit = New System.Windows.Forms.CheckBox
        Me.checkBoxDownloadPKGLocation = New System.Windows.Forms.CheckBox
        Me.textBoxDownloadPKGLocation = New System.Windows.Forms.TextBox
        Me.buttonOpen = New System.Windows.Forms.Button
        CType(Me.NumericUpDownChrs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_OK.Location = New System.Drawing.Point(219, 155)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(75, 23)
        Me.Button_OK.TabIndex = 0
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'checkBoxAlwaysAskVerify
        '
        Me.checkBoxAlwaysAskVerify.AutoSize = True
        Me.checkBoxAlwaysAskVerify.BackColor = System.Drawing.Color.Transparent
        Me.checkBoxAlwaysAskVerify.Location = New System.Drawing.Point(12, 12)
        Me.checkBoxAlwaysAskVerify.Name = "checkBoxAlwaysAskVerify"
        Me.checkBoxAlwaysAskVerify.Size = New System.Drawing.Size(171, 17)
        Me.checkBoxAlwaysAskVerify.TabIndex = 1
        Me.checkBoxAlwaysAskVerify.Text = "Always ask to verify PKG files."
        Me.checkBoxAlwaysAskVerify.UseVisualStyleBackColor = False
        '
        'NumericUpDownChrs
        '
        Me.NumericUpDownChrs.Enabled = False
        Me.NumericUpDownChrs.Location = New System.Drawing.Point(12, 70)
        Me.NumericUpDownChrs.Maximum = New Decimal(New Integer() {160, 0, 0, 0})
        Me.NumericUpDownChrs.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownChrs.Name = "NumericUpDownChrs"
        Me.NumericUpDownChrs.Size = New System.Drawing.Size(282, 20)
        Me.NumericUpDownChrs.TabIndex = 2
        Me.NumericUpDownChrs.Value = New Decimal(New Integer() {55, 0, 0, 0})
        '
        'checkBoxDeletePKGFiles
        '
        Me.checkBoxDeletePKGFiles.AutoSize = True
        Me.checkBoxDeletePKGFiles.BackColor = System.Drawing.Color.Transparent
        Me.checkBoxDeletePKGFiles.Location = New System.Drawing.Point(12, 158)
        Me.checkBoxDeletePKGFiles.Name = "checkBoxDeletePKGFiles"
        Me.checkBoxDeletePKGFiles.Size = New System.Drawing.Size(195, 17)
        Me.checkBoxDeletePKGFiles.TabIndex = 4
        Me.checkBoxDeletePKGFiles.Text = "Delete PKG files after decrypting it."
        Me.checkBoxDeletePKGFiles.UseVisualStyleBackColor = False
        '
        'checkBoxAlwaysAskCharactersLimit
        '
        Me.checkBoxAlwaysAskCharactersLimit.AutoSize = True
        Me.checkBoxAlwaysAskCharactersLimit.BackColor = System.Drawing.Color.Transparent
        Me.checkBoxAlwaysAskCharactersLimit.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.checkBoxAlwaysAskCharactersLimit.Location = New System.Drawing.Point(12, 35)
        Me.checkBoxAlwaysAskCharactersLimit.Name = "checkBoxAlwaysAskCharactersLimit"
        Me.checkBoxAlwaysAskCharactersLimit.Size = New System.Drawing.Size(270, 30)
        Me.checkBoxAlwaysAskCharactersLimit.TabIndex = 5
        Me.checkBoxAlwaysAskCharactersLimit.Text = "Always ask to rename PKG files to it's Content-ID if" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "It's Name exceed: " & _
            "( ### characters )"
        Me.checkBoxAlwaysAskCharactersLimit.UseVisualStyleBackColor = False
        '
        'checkBoxDownloadPKGLocation
        '
        Me.checkBoxDownloadPKGLocation.AutoSize = True
        Me.checkBoxDownloadPKGLocation.BackColor = System.Drawing.Color.Transparent
        Me.checkBoxDownloadPKGLocation.Location = New System.Drawing.Point(12, 99)
        Me.checkBoxDownloadPKGLocation.Name = "checkBoxDownloadPKGLocation"
        Me.checkBoxDownloadPKGLocation.Size = New System.Drawing.Size(232, 17)
        Me.checkBoxDownloadPKGLocation.TabIndex = 6
        Me.checkBoxDownloadPKGLocation.Text = "Use this location for downloading PKG files:"
        Me.checkBoxDownloadPKGLocation.UseVisualStyleBackColor = False
        '
        'textBoxDownloadPKGLocation
        '
        Me.textBoxDownloadPKGLocation.Enabled = False
        Me.textBoxDownloadPKGLocation.Location = New System.Drawing.Point(12, 122)
        Me.textBoxDownloadPKGLocation.Name = "textBoxDownloadPKGLocation"
        Me.textBoxDownloadPKGLocation.Size = New System.Drawing.Size(259, 20)
        Me.textBoxDownloadPKGLocation.TabIndex = 7
        '
        'buttonOpen
        '
        Me.buttonOpen.BackColor = System.Drawing.Color.Transparent
        Me.buttonOpen.BackgroundImage = CType(resources.GetObject("buttonOpen.BackgroundImage"), System.Drawing.Image)
        Me.buttonOpen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.buttonOpen.Enabled = False
        Me.buttonOpen.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.buttonOpen.FlatAppearance.BorderSize = 0
        Me.buttonOpen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.buttonOpen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.buttonOpen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.buttonOpen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buttonOpen.ForeColor = System.Drawing.Color.Black
        Me.buttonOpen.Location = New System.Drawing.Point(277, 122)
        Me.buttonOpen.Name = "buttonOpen"
        Me.buttonOpen.Size = New System.Drawing.Size(20, 20)
        Me.buttonOpen.TabIndex = 30
        Me.buttonOpen.UseVisualStyleBackColor = False
        '
        'Config
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(306, 190)
        Me.Controls.Add(Me.buttonOpen)
        Me.Controls.Add(Me.textBoxDownloadPKGLocation)
        Me.Controls.Add(Me.checkBoxDownloadPKGLocation)
        Me.Controls.Add(Me.checkBoxAlwaysAskCharactersLimit)
        Me.Controls.Add(Me.checkBoxDeletePKGFiles)
        Me.Controls.Add(Me.NumericUpDownChrs)
        Me.Controls.Add(Me.checkBoxAlwaysAskVerify)
        Me.Controls.Add(Me.Button_OK)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(312, 219)
        Me.Name = "Config"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration (F1)"
        Me.TopMost = True
        CType(Me.NumericUpDownChrs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents checkBoxAlwaysAskVerify As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDownChrs As System.Windows.Forms.NumericUpDown
    Friend WithEvents checkBoxDeletePKGFiles As System.Windows.Forms.CheckBox
    Friend WithEvents checkBoxAlwaysAskCharactersLimit As System.Windows.Forms.CheckBox
    Friend WithEvents checkBoxDownloadPKGLocation As System.Windows.Forms.CheckBox
    Friend WithEvents textBoxDownloadPKGLocation As System.Windows.Forms.TextBox
    Friend WithEvents buttonOpen As System.Windows.Forms.Button
End Class
