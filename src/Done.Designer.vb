<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Done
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Done))
        Me.LinkLabel_Msg = New System.Windows.Forms.LinkLabel()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.ToolTip_Info = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button_Browse = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.Panel1.SuspendLayout
        Me.SuspendLayout
        '
        'LinkLabel_Msg
        '
        Me.LinkLabel_Msg.AutoEllipsis = true
        Me.LinkLabel_Msg.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel_Msg.Enabled = false
        Me.LinkLabel_Msg.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LinkLabel_Msg.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel_Msg.Location = New System.Drawing.Point(28, 10)
        Me.LinkLabel_Msg.Name = "LinkLabel_Msg"
        Me.LinkLabel_Msg.Size = New System.Drawing.Size(330, 116)
        Me.LinkLabel_Msg.TabIndex = 0
        Me.LinkLabel_Msg.TabStop = true
        Me.LinkLabel_Msg.Text = "Complete"
        Me.ToolTip_Info.SetToolTip(Me.LinkLabel_Msg, "Click here to Browse the folder")
        Me.LinkLabel_Msg.UseMnemonic = false
        '
        'Button_OK
        '
        Me.Button_OK.Location = New System.Drawing.Point(242, 13)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(116, 23)
        Me.Button_OK.TabIndex = 1
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = true
        '
        'ToolTip_Info
        '
        Me.ToolTip_Info.AutoPopDelay = 5000
        Me.ToolTip_Info.InitialDelay = 50
        Me.ToolTip_Info.ReshowDelay = 100
        '
        'Button_Browse
        '
        Me.Button_Browse.Enabled = false
        Me.Button_Browse.Location = New System.Drawing.Point(12, 13)
        Me.Button_Browse.Name = "Button_Browse"
        Me.Button_Browse.Size = New System.Drawing.Size(116, 23)
        Me.Button_Browse.TabIndex = 2
        Me.Button_Browse.Text = "Browse Folder"
        Me.Button_Browse.UseVisualStyleBackColor = true
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"),System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(7, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 3
        Me.PictureBox1.TabStop = false
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer))
        Me.Panel1.Controls.Add(Me.Button_OK)
        Me.Panel1.Controls.Add(Me.Button_Browse)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 136)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(370, 48)
        Me.Panel1.TabIndex = 4
        '
        'Done
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"),System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(370, 184)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LinkLabel_Msg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.MinimumSize = New System.Drawing.Size(350, 190)
        Me.Name = "Done"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Complete"
        Me.TopMost = true
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).EndInit
        Me.Panel1.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents LinkLabel_Msg As System.Windows.Forms.LinkLabel
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents ToolTip_Info As System.Windows.Forms.ToolTip
    Friend WithEvents Button_Browse As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
