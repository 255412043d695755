<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchMode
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
        Me.ComboBox_Extract = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'ComboBox_Extract
        '
        Me.ComboBox_Extract.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Extract.FormattingEnabled = True
        Me.ComboBox_Extract.Items.AddRange(New Object() {"Extract", "Extract & Decrypt", "Extract & Decrypt & Move to PSP"})
        Me.ComboBox_Extract.Location = New System.Drawing.Point(12, 12)
        Me.ComboBox_Extract.Name = "ComboBox_Extract"
        Me.ComboBox_Extract.Size = New System.Drawing.Size(200, 21)
        Me.ComboBox_Extract.TabIndex = 0
        '
        'BatchMode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 45)
        Me.Controls.Add(Me.ComboBox_Extract)
        Me.Name = "BatchMode"
        Me.Text = "Batch Mode"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboBox_Extract As System.Windows.Forms.ComboBox
End Class
