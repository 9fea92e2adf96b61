' Asks the user to type a MasterLink code while an embedded browser shows an explanatory page
' loaded on each Load. OK checks the text against a fixed pattern: six ASCII letters or digits, a
' dot, then one or more digits. For example, "ab12CD.7" passes and "ab12C.7" fails. Only a passing
' code is stored and the form closed, so the caller reads MasterLink after the form closes, and an
' empty value means the form was closed another way.
Option Strict On
Imports System.Text.RegularExpressions


Public Class MasterLinkForm

#Region " Vars "
    Private mMasterLink As String = ""
#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub
#End Region

#Region " Public Methods "
    Public ReadOnly Property MasterLink() As String
        Get
            Return mMasterLink
        End Get
    End Property
#End Region

#Region " Public Methods "
    Private Sub MasterLinkForm_Load(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles MyBase.Load
        WebBrowser1.Navigate("http://downloads.telmevio.example/aboutmasterlink.htm")
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, _
                               ByVal e As System.EventArgs) Handles OKButton.Click

        Try

            ' The throw sends the message through the catch to DisplayError and skips both storing
            ' the text and closing, so the user can correct it.
            If Not Regex.IsMatch(Me.MLTextBox.Text, "^[0-9a-zA-Z]{6}\.\d{1,}$") Then Throw New Exception("Invalid MasterLink code format.")
            ' The text is stored exactly as typed.
            Me.mMasterLink = Me.MLTextBox.Text
            Me.Close()

        Catch ex As Exception

            LordeNo.WinLibrary.ErrorHandling.DisplayError(ex)

        End Try

    End Sub

#End Region

End Class
