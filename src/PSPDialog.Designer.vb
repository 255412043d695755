<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PSPDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PSPDialog))
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.Label_PSPDevice = New System.Windows.Forms.Label()
        Me.ComboBox_PSPDevice = New System.Windows.Forms.ComboBox()
        Me.Button_Rescan = New System.Windows.Forms.Button()
        Me.Label_BufferSize = New System.Windows.Forms.Label()
        Me.ComboBox_BufferSize = New System.Windows.Forms.ComboBox()
        Me.Label_AvailableFreeSpace = New System.Windows.Forms.Label()
        Me.ComboBox_PSOnePath = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox_ForceDetect = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Button_OK
        '
        Me.Button_OK.Enabled = False
        Me.Button_OK.ForeColor = System.Drawing.Color.Black
        Me.Button_OK.Location = New System.Drawing.Point(293, 38)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(54, 23)
        Me.Button_OK.TabIndex = 0
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'Button_Cancel
        '
        Me.Button_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Button_Cancel.Location = New System.Drawing.Point(293, 65)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(54, 23)
        Me.Button_Cancel.TabIndex = 1
        Me.Button_Cancel.Text = "Cancel"
        Me.Button_Cancel.UseVisualStyleBackColor = True
        '
        'Label_PSPDevice
        '
        Me.Label_PSPDevice.AutoSize = True
        Me.Label_PSPDevice.BackColor = System.Drawing.Color.Transparent
        Me.Label_PSPDevice.ForeColor = System.Drawing.Color.Black
        Me.Label_PSPDevice.Location = New System.Drawing.Point(23, 15)
        Me.Label_PSPDevice.Name = "Label_PSPDevice"
        Me.Label_PSPDevice.Size = New System.Drawing.Size(54, 13)
        Me.Label_PSPDevice.TabIndex = 2
        Me.Label_PSPDevice.Text = "ISO Path:"
        '
        'ComboBox_PSPDevice
        '
        Me.ComboBox_PSPDevice.BackColor = System.Drawing.Color.White
        Me.ComboBox_PSPDevice.DropDownHeight = 58
        Me.ComboBox_PSPDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_PSPDevice.ForeColor = System.Drawing.Color.Black
        Me.ComboBox_PSPDevice.FormattingEnabled = True
        Me.ComboBox_PSPDevice.IntegralHeight = False
        Me.ComboBox_PSPDevice.ItemHeight = 13
        Me.ComboBox_PSPDevice.Location = New System.Drawing.Point(83, 12)
        Me.ComboBox_PSPDevice.MaxDropDownItems = 4
        Me.ComboBox_PSPDevice.Name = "ComboBox_PSPDevice"
        Me.ComboBox_PSPDevice.Size = New System.Drawing.Size(204, 21)
        Me.ComboBox_PSPDevice.TabIndex = 3
        '
        'Button_Rescan
        '
        Me.Button_Rescan.ForeColor = System.Drawing.Color.Black
        Me.Button_Rescan.Location = New System.Drawing.Point(293, 11)
        Me.Button_Rescan.Name = "Button_Rescan"
        Me.Button_Rescan.Size = New System.Drawing.Size(54, 23)
        Me.Button_Rescan.TabIndex = 4
        Me.Button_Rescan.Text = "Rescan"
        Me.Button_Rescan.UseVisualStyleBackColor = True
        '
        'Label_BufferSize
        '
        Me.Label_BufferSize.AutoSize = True
        Me.Label_BufferSize.BackColor = System.Drawing.Color.Transparent
        Me.Label_BufferSize.ForeColor = System.Drawing.Color.Black
        Me.Label_BufferSize.Location = New System.Drawing.Point(14, 69)
        Me.Label_BufferSize.Name = "Label_BufferSize"
        Me.Label_BufferSize.Size = New System.Drawing.Size(63, 13)
        Me.Label_BufferSize.TabIndex = 5
        Me.Label_BufferSize.Text = "Buffer Size:"
        '
        'ComboBox_BufferSize
        '
        Me.ComboBox_BufferSize.BackColor = System.Drawing.Color.White
        Me.ComboBox_BufferSize.DropDownHeight = 40
        Me.ComboBox_BufferSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_BufferSize.ForeColor = System.Drawing.Color.Black
        Me.ComboBox_BufferSize.FormattingEnabled = True
        Me.ComboBox_BufferSize.IntegralHeight = False
        Me.ComboBox_BufferSize.ItemHeight = 13
        Me.ComboBox_BufferSize.Items.AddRange(New Object() {"Default", "32 KB", "64 KB", "128 KB", "256 KB", "512 KB", "1024 KB", "2048 KB", "4096 KB"})
        Me.ComboBox_BufferSize.Location = New System.Drawing.Point(83, 66)
        Me.ComboBox_BufferSize.MaxDropDownItems = 4
        Me.ComboBox_BufferSize.Name = "ComboBox_BufferSize"
        Me.ComboBox_BufferSize.Size = New System.Drawing.Size(204, 21)
        Me.ComboBox_BufferSize.TabIndex = 6
        '
        'Label_AvailableFreeSpace
        '
        Me.Label_AvailableFreeSpace.AutoSize = True
        Me.Label_AvailableFreeSpace.BackColor = System.Drawing.Color.Transparent
        Me.Label_AvailableFreeSpace.ForeColor = System.Drawing.Color.Black
        Me.Label_AvailableFreeSpace.Location = New System.Drawing.Point(9, 102)
        Me.Label_AvailableFreeSpace.Name = "Label_AvailableFreeSpace"
        Me.Label_AvailableFreeSpace.Size = New System.Drawing.Size(126, 13)
        Me.Label_AvailableFreeSpace.TabIndex = 7
        Me.Label_AvailableFreeSpace.Text = "Available Free Space: ..."
        '
        'ComboBox_PSOnePath
        '
        Me.ComboBox_PSOnePath.BackColor = System.Drawing.Color.White
        Me.ComboBox_PSOnePath.DropDownHeight = 58
        Me.ComboBox_PSOnePath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_PSOnePath.ForeColor = System.Drawing.Color.Black
        Me.ComboBox_PSOnePath.FormattingEnabled = True
        Me.ComboBox_PSOnePath.IntegralHeight = False
        Me.ComboBox_PSOnePath.ItemHeight = 13
        Me.ComboBox_PSOnePath.Location = New System.Drawing.Point(83, 39)
        Me.ComboBox_PSOnePath.MaxDropDownItems = 4
        Me.ComboBox_PSOnePath.Name = "ComboBox_PSOnePath"
        Me.ComboBox_PSOnePath.Size = New System.Drawing.Size(204, 21)
        Me.ComboBox_PSOnePath.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(9, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "PSOne Path:"
        '
        'CheckBox_ForceDetect
        '
        Me.CheckBox_ForceDetect.AutoSize = True
        Me.CheckBox_ForceDetect.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox_ForceDetect.Location = New System.Drawing.Point(208, 101)
        Me.CheckBox_ForceDetect.Name = "CheckBox_ForceDetect"
        Me.CheckBox_ForceDetect.Size = New System.Drawing.Size(139, 17)
        Me.CheckBox_ForceDetect.TabIndex = 10
        Me.CheckBox_ForceDetect.Text = "Detect By Device Model"
        Me.CheckBox_ForceDetect.UseVisualStyleBackColor = True
        '
        'PSPDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(359, 126)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBox_ForceDetect)
        Me.Controls.Add(Me.ComboBox_PSOnePath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label_AvailableFreeSpace)
        Me.Controls.Add(Me.ComboBox_BufferSize)
        Me.Controls.Add(Me.Label_BufferSize)
        Me.Controls.Add(Me.Button_Rescan)
        Me.Controls.Add(Me.ComboBox_PSPDevice)
        Me.Controls.Add(Me.Label_PSPDevice)
        Me.Controls.Add(Me.Button_Cancel)
        Me.Controls.Add(Me.Button_OK)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(365, 155)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(365, 155)
        Me.Name = "PSPDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select GAMES Path for PSP Device"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Button_Cancel As System.Windows.Forms.Button
    Friend WithEvents Label_PSPDevice As System.Windows.Forms.Label
    Friend WithEvents ComboBox_PSPDevice As System.Windows.Forms.ComboBox
    Friend WithEvents Button_Rescan As System.Windows.Forms.Button
    Friend WithEvents Label_BufferSize As Label
    Friend WithEvents ComboBox_BufferSize As ComboBox
    Friend WithEvents Label_AvailableFreeSpace As System.Windows.Forms.Label
    Friend WithEvents ComboBox_PSOnePath As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox_ForceDetect As System.Windows.Forms.CheckBox
End Class
