<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MasterLinkForm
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
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CanxButton = New System.Windows.Forms.Button()
        Me.MLTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Location = New System.Drawing.Point(10, 10)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(775, 443)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.TabStop = False
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(312, 498)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CanxButton
        '
        Me.CanxButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CanxButton.Location = New System.Drawing.Point(421, 498)
        Me.CanxButton.Name = "CanxButton"
        Me.CanxButton.Size = New System.Drawing.Size(75, 23)
        Me.CanxButton.TabIndex = 2
        Me.CanxButton.Text = "Cancel"
        Me.CanxButton.UseVisualStyleBackColor = True
        '
        'MLTextBox
        '
        Me.MLTextBox.Location = New System.Drawing.Point(390, 472)
        Me.MLTextBox.Name = "MLTextBox"
        Me.MLTextBox.Size = New System.Drawing.Size(190, 20)
        Me.MLTextBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(238, 475)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Enter your MasterLink Code:"
        '
        'MasterLinkForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(797, 538)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MLTextBox)
        Me.Controls.Add(Me.CanxButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.WebBrowser1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MasterLinkForm"
        Me.Text = "Telmevio MasterLink"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CanxButton As System.Windows.Forms.Button
    Friend WithEvents MLTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
