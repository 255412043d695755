<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Readme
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Readme))
        Me.Button_OK = New System.Windows.Forms.Button
        Me.CheckBox_Wordwrap = New System.Windows.Forms.CheckBox
        Me.TextBox_Readme = New System.Windows.Forms.RichTextBox
        Me.SuspendLayout()
        '
        'Button_OK
        '
        Me.Button_OK.Location = New System.Drawing.Point(367, 266)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(75, 23)
        Me.Button_OK.TabIndex = 0
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'CheckBox_Wordwrap
        '
        Me.CheckBox_Wordwrap.AutoSize = True
        Me.CheckBox_Wordwrap.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox_Wordwrap.Location = New System.Drawing.Point(12, 270)
        Me.CheckBox_Wordwrap.Name = "CheckBox_Wordwrap"
        Me.CheckBox_Wordwrap.Size = New System.Drawing.Size(79, 17)
        Me.CheckBox_Wordwrap.TabIndex = 2
        Me.CheckBox_Wordwrap.Text = "Word wrap"
        Me.CheckBox_Wordwrap.UseVisualStyleBackColor = False
        '
        'TextBox_Readme
        '
        Me.TextBox_Readme.BackColor = System.Drawing.Color.White
        Me.TextBox_Readme.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_Readme.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Readme.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Readme.Location = New System.Drawing.Point(12, 12)
        Me.TextBox_Readme.Name = "TextBox_Readme"
        Me.TextBox_Readme.ReadOnly = True
        Me.TextBox_Readme.Size = New System.Drawing.Size(430, 245)
        Me.TextBox_Readme.TabIndex = 3
        Me.TextBox_Readme.Text = ""
        Me.TextBox_Readme.WordWrap = False
        '
        'Readme
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(454, 301)
        Me.Controls.Add(Me.TextBox_Readme)
        Me.Controls.Add(Me.CheckBox_Wordwrap)
        Me.Controls.Add(Me.Button_OK)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(460, 330)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(460, 330)
        Me.Name = "Readme"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Readme"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents CheckBox_Wordwrap As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox_Readme As System.Windows.Forms.RichTextBox
End Class
