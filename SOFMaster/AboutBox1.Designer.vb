<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox1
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
        Me.Description2Label = New System.Windows.Forms.Label
        Me.DescriptionLabel = New System.Windows.Forms.Label
        Me.TrademarkLabel = New System.Windows.Forms.Label
        Me.CopyrightLabel = New System.Windows.Forms.Label
        Me.LabelVersion = New System.Windows.Forms.Label
        Me.LabelProductName = New System.Windows.Forms.Label
        Me.OKButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Description2Label
        '
        Me.Description2Label.AutoSize = True
        Me.Description2Label.Location = New System.Drawing.Point(12, 56)
        Me.Description2Label.Name = "Description2Label"
        Me.Description2Label.TabIndex = 13
        Me.Description2Label.Text = "Integral component of Telmevio Master Suite."
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 42)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.TabIndex = 12
        Me.DescriptionLabel.Text = "Statement of facts editor."
        '
        'TrademarkLabel
        '
        Me.TrademarkLabel.AutoSize = True
        Me.TrademarkLabel.Location = New System.Drawing.Point(12, 152)
        Me.TrademarkLabel.Name = "TrademarkLabel"
        Me.TrademarkLabel.TabIndex = 11
        Me.TrademarkLabel.Text = "SOF Master and Telmevio Master Suite are trademarks of Telmevio, LLC."
        '
        'CopyrightLabel
        '
        Me.CopyrightLabel.AutoSize = True
        Me.CopyrightLabel.Location = New System.Drawing.Point(12, 119)
        Me.CopyrightLabel.Name = "CopyrightLabel"
        Me.CopyrightLabel.TabIndex = 10
        Me.CopyrightLabel.Text = "Copyright © 2007-2022 Telmevio, LLC"
        '
        'LabelVersion
        '
        Me.LabelVersion.AutoSize = True
        Me.LabelVersion.Location = New System.Drawing.Point(12, 85)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.TabIndex = 7
        Me.LabelVersion.Text = "Version"
        '
        'LabelProductName
        '
        Me.LabelProductName.AutoSize = True
        Me.LabelProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.LabelProductName.Location = New System.Drawing.Point(12, 25)
        Me.LabelProductName.Name = "LabelProductName"
        Me.LabelProductName.TabIndex = 6
        Me.LabelProductName.Text = "SOF Master"
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.OKButton.Location = New System.Drawing.Point(380, 193)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 8
        Me.OKButton.Text = "&OK"
        '
        'AboutBox1
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.OKButton
        Me.ClientSize = New System.Drawing.Size(467, 228)
        Me.Controls.Add(Me.Description2Label)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.TrademarkLabel)
        Me.Controls.Add(Me.CopyrightLabel)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.LabelProductName)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About SOF Master"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Description2Label As System.Windows.Forms.Label
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents TrademarkLabel As System.Windows.Forms.Label
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents LabelProductName As System.Windows.Forms.Label
    Friend WithEvents OKButton As System.Windows.Forms.Button

End Class
