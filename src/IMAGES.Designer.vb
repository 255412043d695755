<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IMAGES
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
        Me.PictureBox_ICON0 = New System.Windows.Forms.PictureBox
        Me.Label_Title = New System.Windows.Forms.Label
        Me.Label_Category = New System.Windows.Forms.Label
        Me.Label_Plevel = New System.Windows.Forms.Label
        Me.Label_TitleID = New System.Windows.Forms.Label
        Me.PictureBox_PIC2 = New System.Windows.Forms.PictureBox
        Me.Panel_SFO = New System.Windows.Forms.Panel
        Me.Label_CopyClipboard = New System.Windows.Forms.Label
        Me.Label_Region = New System.Windows.Forms.Label
        Me.Panel_BG = New System.Windows.Forms.Panel
        CType(Me.PictureBox_ICON0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_PIC2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_SFO.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox_ICON0
        '
        Me.PictureBox_ICON0.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox_ICON0.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox_ICON0.ErrorImage = My.Resources.Resources.index
        Me.PictureBox_ICON0.Image = My.Resources.Resources.index
        Me.PictureBox_ICON0.InitialImage = My.Resources.Resources.index
        Me.PictureBox_ICON0.Location = New System.Drawing.Point(4, 44)
        Me.PictureBox_ICON0.Name = "PictureBox_ICON0"
        Me.PictureBox_ICON0.Size = New System.Drawing.Size(213, 178)
        Me.PictureBox_ICON0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox_ICON0.TabIndex = 0
        Me.PictureBox_ICON0.TabStop = False
        '
        'Label_Title
        '
        Me.Label_Title.AutoEllipsis = True
        Me.Label_Title.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Title.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Title.Location = New System.Drawing.Point(5, 13)
        Me.Label_Title.MaximumSize = New System.Drawing.Size(515, 15)
        Me.Label_Title.MinimumSize = New System.Drawing.Size(100, 15)
        Me.Label_Title.Name = "Label_Title"
        Me.Label_Title.Size = New System.Drawing.Size(515, 15)
        Me.Label_Title.TabIndex = 1
        Me.Label_Title.Text = "Title :"
        Me.Label_Title.UseMnemonic = False
        '
        'Label_Category
        '
        Me.Label_Category.AutoEllipsis = True
        Me.Label_Category.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Category.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Category.Location = New System.Drawing.Point(5, 41)
        Me.Label_Category.MaximumSize = New System.Drawing.Size(515, 15)
        Me.Label_Category.MinimumSize = New System.Drawing.Size(100, 15)
        Me.Label_Category.Name = "Label_Category"
        Me.Label_Category.Size = New System.Drawing.Size(515, 15)
        Me.Label_Category.TabIndex = 3
        Me.Label_Category.Text = "Category :"
        Me.Label_Category.UseMnemonic = False
        '
        'Label_Plevel
        '
        Me.Label_Plevel.AutoEllipsis = True
        Me.Label_Plevel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Plevel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_Plevel.Location = New System.Drawing.Point(5, 55)
        Me.Label_Plevel.MaximumSize = New System.Drawing.Size(515, 15)
        Me.Label_Plevel.MinimumSize = New System.Drawing.Size(100, 15)
        Me.Label_Plevel.Name = "Label_Plevel"
        Me.Label_Plevel.Size = New System.Drawing.Size(515, 15)
        Me.Label_Plevel.TabIndex = 4
        Me.Label_Plevel.Text = "Parental Level :"
        Me.Label_Plevel.UseMnemonic = False
        '
        'Label_TitleID
        '
        Me.Label_TitleID.AutoEllipsis = True
        Me.Label_TitleID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_TitleID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_TitleID.Location = New System.Drawing.Point(5, 27)
        Me.Label_TitleID.MaximumSize = New System.Drawing.Size(515, 15)
        Me.Label_TitleID.MinimumSize = New System.Drawing.Size(100, 15)
        Me.Label_TitleID.Name = "Label_TitleID"
        Me.Label_TitleID.Size = New System.Drawing.Size(515, 15)
        Me.Label_TitleID.TabIndex = 2
        Me.Label_TitleID.Text = "Title ID :"
        Me.Label_TitleID.UseMnemonic = False
        '
        'PictureBox_PIC2
        '
        Me.PictureBox_PIC2.ErrorImage = My.Resources.Resources.index
        Me.PictureBox_PIC2.Image = My.Resources.Resources.index
        Me.PictureBox_PIC2.InitialImage = My.Resources.Resources.index
        Me.PictureBox_PIC2.Location = New System.Drawing.Point(219, 8)
        Me.PictureBox_PIC2.MaximumSize = New System.Drawing.Size(310, 250)
        Me.PictureBox_PIC2.MinimumSize = New System.Drawing.Size(310, 250)
        Me.PictureBox_PIC2.Name = "PictureBox_PIC2"
        Me.PictureBox_PIC2.Size = New System.Drawing.Size(310, 250)
        Me.PictureBox_PIC2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox_PIC2.TabIndex = 5
        Me.PictureBox_PIC2.TabStop = False
        '
        'Panel_SFO
        '
        Me.Panel_SFO.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel_SFO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_SFO.Controls.Add(Me.Label_CopyClipboard)
        Me.Panel_SFO.Controls.Add(Me.Label_Title)
        Me.Panel_SFO.Controls.Add(Me.Label_Category)
        Me.Panel_SFO.Controls.Add(Me.Label_TitleID)
        Me.Panel_SFO.Controls.Add(Me.Label_Plevel)
        Me.Panel_SFO.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel_SFO.Location = New System.Drawing.Point(0, 276)
        Me.Panel_SFO.Name = "Panel_SFO"
        Me.Panel_SFO.Size = New System.Drawing.Size(536, 85)
        Me.Panel_SFO.TabIndex = 6
        '
        'Label_CopyClipboard
        '
        Me.Label_CopyClipboard.ForeColor = System.Drawing.Color.White
        Me.Label_CopyClipboard.Location = New System.Drawing.Point(436, 58)
        Me.Label_CopyClipboard.Name = "Label_CopyClipboard"
        Me.Label_CopyClipboard.Size = New System.Drawing.Size(96, 15)
        Me.Label_CopyClipboard.TabIndex = 5
        Me.Label_CopyClipboard.Text = "Copy to Clipboard"
        '
        'Label_Region
        '
        Me.Label_Region.AutoSize = True
        Me.Label_Region.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Region.Location = New System.Drawing.Point(1, 2)
        Me.Label_Region.Name = "Label_Region"
        Me.Label_Region.Size = New System.Drawing.Size(27, 13)
        Me.Label_Region.TabIndex = 7
        Me.Label_Region.Text = "JPN"
        '
        'Panel_BG
        '
        Me.Panel_BG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel_BG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_BG.Location = New System.Drawing.Point(0, 0)
        Me.Panel_BG.Name = "Panel_BG"
        Me.Panel_BG.Size = New System.Drawing.Size(536, 361)
        Me.Panel_BG.TabIndex = 8
        '
        'IMAGES
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(536, 361)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel_SFO)
        Me.Controls.Add(Me.Label_Region)
        Me.Controls.Add(Me.PictureBox_PIC2)
        Me.Controls.Add(Me.PictureBox_ICON0)
        Me.Controls.Add(Me.Panel_BG)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(536, 270)
        Me.Name = "IMAGES"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        CType(Me.PictureBox_ICON0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_PIC2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_SFO.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox_ICON0 As System.Windows.Forms.PictureBox
    Friend WithEvents Label_Title As System.Windows.Forms.Label
    Friend WithEvents Label_Category As System.Windows.Forms.Label
    Friend WithEvents Label_Plevel As System.Windows.Forms.Label
    Friend WithEvents Label_TitleID As System.Windows.Forms.Label
    Friend WithEvents PictureBox_PIC2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel_SFO As System.Windows.Forms.Panel
    Friend WithEvents Label_CopyClipboard As System.Windows.Forms.Label
    Friend WithEvents Label_Region As System.Windows.Forms.Label
    Friend WithEvents Panel_BG As System.Windows.Forms.Panel
End Class
