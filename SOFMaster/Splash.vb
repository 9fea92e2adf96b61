''' <summary>
''' The plain splash form shown while the shell and the module load.
''' </summary>
Public Class Splash
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form is built wholly in code: one label fills a borderless 360x180 client area that is
    ''' centred on screen and kept off the taskbar.
    ''' </summary>
    Public Sub New()
        Dim TitleLabel As New System.Windows.Forms.Label
        TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold)
        ' vbCrLf puts "Loading..." on its own line, and MiddleCenter centres both lines.
        TitleLabel.Text = "SOF Master" & vbCrLf & "Loading..."
        TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Controls.Add(TitleLabel)
        Me.ClientSize = New System.Drawing.Size(360, 180)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SOF Master"
    End Sub
End Class
