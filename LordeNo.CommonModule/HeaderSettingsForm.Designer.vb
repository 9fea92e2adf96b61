<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HeaderSettingsForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CanxButton = New System.Windows.Forms.Button()
        Me.PageHeaderCheckBox = New System.Windows.Forms.CheckBox()
        Me.FirstPageCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(232, 12)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CanxButton
        '
        Me.CanxButton.Location = New System.Drawing.Point(232, 42)
        Me.CanxButton.Name = "CanxButton"
        Me.CanxButton.Size = New System.Drawing.Size(75, 23)
        Me.CanxButton.TabIndex = 3
        Me.CanxButton.Text = "Cancel"
        Me.CanxButton.UseVisualStyleBackColor = True
        '
        'PageHeaderCheckBox
        '
        Me.PageHeaderCheckBox.AutoSize = True
        Me.PageHeaderCheckBox.Location = New System.Drawing.Point(12, 16)
        Me.PageHeaderCheckBox.Name = "PageHeaderCheckBox"
        Me.PageHeaderCheckBox.TabIndex = 0
        Me.PageHeaderCheckBox.Text = "Page header and footer"
        Me.PageHeaderCheckBox.UseVisualStyleBackColor = True
        '
        'FirstPageCheckBox
        '
        Me.FirstPageCheckBox.AutoSize = True
        Me.FirstPageCheckBox.Location = New System.Drawing.Point(12, 46)
        Me.FirstPageCheckBox.Name = "FirstPageCheckBox"
        Me.FirstPageCheckBox.TabIndex = 1
        Me.FirstPageCheckBox.Text = "Different header and footer on the first page"
        Me.FirstPageCheckBox.UseVisualStyleBackColor = True
        '
        'HeaderSettingsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(319, 80)
        Me.Controls.Add(Me.PageHeaderCheckBox)
        Me.Controls.Add(Me.FirstPageCheckBox)
        Me.Controls.Add(Me.CanxButton)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HeaderSettingsForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Header and Footer Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CanxButton As System.Windows.Forms.Button
    Friend WithEvents PageHeaderCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FirstPageCheckBox As System.Windows.Forms.CheckBox
End Class
