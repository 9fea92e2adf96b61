<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserFeedbackForm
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
        Me.ResponseTextBox = New System.Windows.Forms.TextBox
        Me.PromptTextBox = New System.Windows.Forms.TextBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ResponseTextBox
        '
        Me.ResponseTextBox.Location = New System.Drawing.Point(12, 78)
        Me.ResponseTextBox.MaxLength = 1000
        Me.ResponseTextBox.Multiline = True
        Me.ResponseTextBox.Name = "ResponseTextBox"
        Me.ResponseTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ResponseTextBox.Size = New System.Drawing.Size(496, 64)
        Me.ResponseTextBox.TabIndex = 7
        '
        'PromptTextBox
        '
        Me.PromptTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.PromptTextBox.Location = New System.Drawing.Point(12, 12)
        Me.PromptTextBox.Multiline = True
        Me.PromptTextBox.Name = "PromptTextBox"
        Me.PromptTextBox.ReadOnly = True
        Me.PromptTextBox.Size = New System.Drawing.Size(496, 60)
        Me.PromptTextBox.TabIndex = 6
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(226, 167)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(82, 23)
        Me.OKButton.TabIndex = 4
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 145)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "(1000 characters max)"
        '
        'UserFeedbackForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 202)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ResponseTextBox)
        Me.Controls.Add(Me.PromptTextBox)
        Me.Controls.Add(Me.OKButton)
        Me.Name = "UserFeedbackForm"
        Me.Text = "Feedback"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ResponseTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PromptTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
