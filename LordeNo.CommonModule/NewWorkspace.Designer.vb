<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewWorkspace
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
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CanxButton = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbLaytime = New System.Windows.Forms.RadioButton()
        Me.rbSoF = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(296, 29)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CanxButton
        '
        Me.CanxButton.Location = New System.Drawing.Point(296, 58)
        Me.CanxButton.Name = "CanxButton"
        Me.CanxButton.Size = New System.Drawing.Size(75, 23)
        Me.CanxButton.TabIndex = 1
        Me.CanxButton.Text = "Cancel"
        Me.CanxButton.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbLaytime)
        Me.GroupBox1.Controls.Add(Me.rbSoF)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(264, 80)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Which type of statement do you want to create?"
        '
        'rbLaytime
        '
        Me.rbLaytime.AutoSize = True
        Me.rbLaytime.Location = New System.Drawing.Point(7, 49)
        Me.rbLaytime.Name = "rbLaytime"
        Me.rbLaytime.Size = New System.Drawing.Size(112, 17)
        Me.rbLaytime.TabIndex = 1
        Me.rbLaytime.TabStop = True
        Me.rbLaytime.Text = "Laytime Statement"
        Me.rbLaytime.UseVisualStyleBackColor = True
        '
        'rbSoF
        '
        Me.rbSoF.AutoSize = True
        Me.rbSoF.Location = New System.Drawing.Point(7, 20)
        Me.rbSoF.Name = "rbSoF"
        Me.rbSoF.Size = New System.Drawing.Size(114, 17)
        Me.rbSoF.TabIndex = 0
        Me.rbSoF.TabStop = True
        Me.rbSoF.Text = "Statement of Facts"
        Me.rbSoF.UseVisualStyleBackColor = True
        '
        'NewWorkspace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(383, 110)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CanxButton)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewWorkspace"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Statement..."
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CanxButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbLaytime As System.Windows.Forms.RadioButton
    Friend WithEvents rbSoF As System.Windows.Forms.RadioButton
End Class
