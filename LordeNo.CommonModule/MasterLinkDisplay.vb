''' <summary>
''' Shows a MasterLink code passed to the constructor in a label and closes when either button is
''' clicked; one button also copies the code to the clipboard first. The parameterless constructor
''' is private, so callers must supply a code. Any exception from closing or copying is shown
''' through the shared error display instead of escaping the handler.
''' </summary>
Public Class MasterLinkDisplay

#Region " Vars "
    Private mMasterLink As String = ""
#End Region

#Region " Public Properties "
    Public ReadOnly Property MasterLink() As String
        Get
            Return mMasterLink
        End Get
    End Property
#End Region

#Region " Constructors "
    Public Sub New(ByVal MasterLink As String)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mMasterLink = MasterLink
        Me.MasterLinkLabel.Text = mMasterLink
    End Sub

    ''' <summary>
    ''' Runs the designer setup but leaves mMasterLink empty and the label at its designer text.
    ''' </summary>
    Private Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
#End Region

#Region " OK Button Handlers "
    Private Sub OKButton_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles OKButton.Click

        Try

            Me.Close()

        Catch ex As Exception

            LordeNo.WinLibrary.ErrorHandling.DisplayError(ex)

        End Try

    End Sub

    Private Sub OKCopyButton_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles OKCopyButton.Click

        Try

            ' If SetText throws, Close is skipped, so the form stays open after the error is
            ' shown.
            System.Windows.Forms.Clipboard.SetText(Me.mMasterLink)
            Me.Close()

        Catch ex As Exception

            LordeNo.WinLibrary.ErrorHandling.DisplayError(ex)

        End Try

    End Sub
#End Region

End Class
