' Update notice dialog that appends the installed and update versions to its labels. It shows
' either a mandatory notice marked "Expired" or an optional notice with the expiration date. The
' Now button closes it with OK and the Later button with Cancel, which the caller reads as the
' dialog result.
Option Explicit On
Option Strict On

Public Class UpdatePrompt

    ''' <summary>
    ''' Being private, this constructor leaves the one taking version details as the only public way
    ''' to build the dialog.
    ''' </summary>
    Private Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Sub New(ByVal InstalledVersion As String, ByVal UpdateVersion As String, _
            ByVal Expiration As Date, ByVal Expired As Boolean)
        InitializeComponent()

        ' The values are appended to the designer's label text, so each label keeps its caption
        ' followed by a space and the value.
        Me.InstalledVersionLabel.Text &= " " & InstalledVersion
        Me.UpdateVersionLabel.Text &= " " & UpdateVersion
        ' When Expired is True, the Expiration date is not shown at all.
        If Expired Then
            Me.MandatoryLabel.Visible = True
            Me.OptionalLabel.Visible = False
            Me.ExpirationLabel.Text &= " Expired"
        Else
            Me.MandatoryLabel.Visible = False
            Me.OptionalLabel.Visible = True
            ' The date uses the current culture's short date format.
            Me.ExpirationLabel.Text &= " " & Expiration.ToShortDateString
        End If
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NowButton.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LaterButton.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
