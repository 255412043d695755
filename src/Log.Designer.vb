<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Log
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Log))
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CheckBox_EnableColors = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.linkLabelCopySelected = New System.Windows.Forms.LinkLabel()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeaderDetails = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button_OK
        '
        Me.Button_OK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_OK.Location = New System.Drawing.Point(0, 0)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(497, 25)
        Me.Button_OK.TabIndex = 0
        Me.Button_OK.Text = "OK"
        Me.Button_OK.UseVisualStyleBackColor = True
        '
        'CheckBox_EnableColors
        '
        Me.CheckBox_EnableColors.AutoSize = True
        Me.CheckBox_EnableColors.Checked = True
        Me.CheckBox_EnableColors.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_EnableColors.Dock = System.Windows.Forms.DockStyle.Right
        Me.CheckBox_EnableColors.Location = New System.Drawing.Point(581, 0)
        Me.CheckBox_EnableColors.Name = "CheckBox_EnableColors"
        Me.CheckBox_EnableColors.Padding = New System.Windows.Forms.Padding(5)
        Me.CheckBox_EnableColors.Size = New System.Drawing.Size(25, 25)
        Me.CheckBox_EnableColors.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.CheckBox_EnableColors, "Show Texts Colors")
        Me.CheckBox_EnableColors.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button_OK)
        Me.Panel1.Controls.Add(Me.linkLabelCopySelected)
        Me.Panel1.Controls.Add(Me.CheckBox_EnableColors)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 343)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(606, 25)
        Me.Panel1.TabIndex = 3
        '
        'linkLabelCopySelected
        '
        Me.linkLabelCopySelected.AutoSize = True
        Me.linkLabelCopySelected.Dock = System.Windows.Forms.DockStyle.Right
        Me.linkLabelCopySelected.Location = New System.Drawing.Point(497, 0)
        Me.linkLabelCopySelected.Name = "linkLabelCopySelected"
        Me.linkLabelCopySelected.Padding = New System.Windows.Forms.Padding(4, 4, 4, 0)
        Me.linkLabelCopySelected.Size = New System.Drawing.Size(84, 17)
        Me.linkLabelCopySelected.TabIndex = 3
        Me.linkLabelCopySelected.TabStop = True
        Me.linkLabelCopySelected.Text = "Copy Selected"
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.White
        Me.ListView1.BackgroundImage = Global.PSNPKGDecryptorANDExtractor.My.Resources.Resources.whitebox
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderDetails})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.ForeColor = System.Drawing.Color.Black
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.LabelWrap = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(606, 343)
        Me.ListView1.TabIndex = 4
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderDetails
        '
        Me.ColumnHeaderDetails.Text = "Logs"
        Me.ColumnHeaderDetails.Width = 567
        '
        'Log
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(606, 368)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(584, 374)
        Me.Name = "Log"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Log"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CheckBox_EnableColors As System.Windows.Forms.CheckBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderDetails As System.Windows.Forms.ColumnHeader
    Friend WithEvents linkLabelCopySelected As System.Windows.Forms.LinkLabel
End Class
