Option Strict On


Public Class MessageViewer

#Region " Constructors "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub
#End Region

#Region " Event Handlers "
    Private Sub OK_Button_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles OKButton.Click

        ' Set explicitly so that ShowDialog returns OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' HTML is placed inside body tags, so pass a body fragment, not a full document. The page
    ''' loads asynchronously.
    ''' </summary>
    Public Sub Initialize(ByVal Title As String, ByVal HTML As String)

        Me.Text = Title
        Me.WebBrowser1.DocumentText = "<html><head></head><body>" & _
                                        HTML & _
                                        "</body></html>"

    End Sub
#End Region

End Class
