<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditorDeck1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TabWorkspace1 = New Microsoft.Practices.CompositeUI.WinForms.TabWorkspace
        Me.SuspendLayout()
        '
        'TabWorkspace1
        '
        Me.TabWorkspace1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabWorkspace1.Location = New System.Drawing.Point(0, 0)
        Me.TabWorkspace1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabWorkspace1.Name = "TabWorkspace1"
        Me.TabWorkspace1.Padding = New System.Drawing.Point(0, 0)
        Me.TabWorkspace1.SelectedIndex = 0
        Me.TabWorkspace1.Size = New System.Drawing.Size(826, 624)
        Me.TabWorkspace1.TabIndex = 0
        Me.TabWorkspace1.TabStop = False
        Me.TabWorkspace1.Visible = False
        '
        'EditorDeck1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabWorkspace1)
        Me.MinimumSize = New System.Drawing.Size(100, 100)
        Me.Name = "EditorDeck1"
        Me.Size = New System.Drawing.Size(826, 624)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabWorkspace1 As Microsoft.Practices.CompositeUI.WinForms.TabWorkspace

End Class
