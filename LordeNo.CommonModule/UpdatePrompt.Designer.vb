<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdatePrompt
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.NowButton = New System.Windows.Forms.Button
        Me.LaterButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.OptionalLabel = New System.Windows.Forms.Label
        Me.MandatoryLabel = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.InstalledVersionLabel = New System.Windows.Forms.Label
        Me.UpdateVersionLabel = New System.Windows.Forms.Label
        Me.ExpirationLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'NowButton
        '
        Me.NowButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.NowButton.Location = New System.Drawing.Point(113, 177)
        Me.NowButton.Name = "NowButton"
        Me.NowButton.Size = New System.Drawing.Size(101, 23)
        Me.NowButton.TabIndex = 0
        Me.NowButton.Text = "Update Now"
        '
        'LaterButton
        '
        Me.LaterButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.LaterButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.LaterButton.Location = New System.Drawing.Point(220, 177)
        Me.LaterButton.Name = "LaterButton"
        Me.LaterButton.Size = New System.Drawing.Size(101, 23)
        Me.LaterButton.TabIndex = 1
        Me.LaterButton.Text = "Update Later"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(229, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "An update is available for this program."
        '
        'OptionalLabel
        '
        Me.OptionalLabel.AutoSize = True
        Me.OptionalLabel.Location = New System.Drawing.Point(12, 38)
        Me.OptionalLabel.Name = "OptionalLabel"
        Me.OptionalLabel.Size = New System.Drawing.Size(242, 13)
        Me.OptionalLabel.TabIndex = 3
        Me.OptionalLabel.Text = "You should install this update as soon as possible."
        '
        'MandatoryLabel
        '
        Me.MandatoryLabel.AutoSize = True
        Me.MandatoryLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MandatoryLabel.ForeColor = System.Drawing.Color.Red
        Me.MandatoryLabel.Location = New System.Drawing.Point(12, 38)
        Me.MandatoryLabel.Name = "MandatoryLabel"
        Me.MandatoryLabel.Size = New System.Drawing.Size(385, 13)
        Me.MandatoryLabel.TabIndex = 4
        Me.MandatoryLabel.Text = "You must install the update in order to continue using the program."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Version Details:"
        '
        'InstalledVersionLabel
        '
        Me.InstalledVersionLabel.AutoSize = True
        Me.InstalledVersionLabel.Location = New System.Drawing.Point(53, 97)
        Me.InstalledVersionLabel.Name = "InstalledVersionLabel"
        Me.InstalledVersionLabel.Size = New System.Drawing.Size(87, 13)
        Me.InstalledVersionLabel.TabIndex = 6
        Me.InstalledVersionLabel.Text = "Installed Version:"
        '
        'UpdateVersionLabel
        '
        Me.UpdateVersionLabel.AutoSize = True
        Me.UpdateVersionLabel.Location = New System.Drawing.Point(53, 139)
        Me.UpdateVersionLabel.Name = "UpdateVersionLabel"
        Me.UpdateVersionLabel.Size = New System.Drawing.Size(83, 13)
        Me.UpdateVersionLabel.TabIndex = 7
        Me.UpdateVersionLabel.Text = "Update Version:"
        '
        'ExpirationLabel
        '
        Me.ExpirationLabel.AutoSize = True
        Me.ExpirationLabel.Location = New System.Drawing.Point(53, 110)
        Me.ExpirationLabel.Name = "ExpirationLabel"
        Me.ExpirationLabel.Size = New System.Drawing.Size(82, 13)
        Me.ExpirationLabel.TabIndex = 8
        Me.ExpirationLabel.Text = "Expiration Date:"
        '
        'UpdatePrompt
        '
        Me.AcceptButton = Me.NowButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.LaterButton
        Me.ClientSize = New System.Drawing.Size(435, 212)
        Me.Controls.Add(Me.ExpirationLabel)
        Me.Controls.Add(Me.UpdateVersionLabel)
        Me.Controls.Add(Me.InstalledVersionLabel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.MandatoryLabel)
        Me.Controls.Add(Me.OptionalLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LaterButton)
        Me.Controls.Add(Me.NowButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UpdatePrompt"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update Available"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NowButton As System.Windows.Forms.Button
    Friend WithEvents LaterButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OptionalLabel As System.Windows.Forms.Label
    Friend WithEvents MandatoryLabel As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents InstalledVersionLabel As System.Windows.Forms.Label
    Friend WithEvents UpdateVersionLabel As System.Windows.Forms.Label
    Friend WithEvents ExpirationLabel As System.Windows.Forms.Label

End Class
