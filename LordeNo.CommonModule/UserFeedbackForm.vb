' A form that shows the prompt passed to Initialize in a text box and closes when OK is clicked.
Imports LordeNo.WinLibrary

Public Class UserFeedbackForm

    Sub Initialize(ByVal Prompt As String)
        Me.PromptTextBox.Text = Prompt
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
