' A dialog for choosing between an SoF and a Laytime workspace. Both buttons hide the form rather
' than close it, so the caller can read Canceled and then GetWorkspaceType afterwards.
Imports LordeNo.Library
Imports LordeNo.WinLibrary

Public Class NewWorkspace

    Public Canceled As Boolean = False
    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CanxButton.Click
        Try
            Me.Canceled = True
            Me.Hide()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            ' OK keeps the dialog open until one option is chosen, so a later GetWorkspaceType
            ' call does not throw.
            If Not Me.rbSoF.Checked AndAlso Not Me.rbLaytime.Checked Then
                MsgBox("Please select a workspace type.", MsgBoxStyle.Exclamation, "Workspace Type")
                Return
            End If

            Me.Canceled = False
            Me.Hide()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Public Function GetWorkspaceType() As LordeNoWorkspace.WorkspaceTypes
        If Me.rbSoF.Checked Then
            Return LordeNoWorkspace.WorkspaceTypes.SoF
        ElseIf Me.rbLaytime.Checked Then
            Return LordeNoWorkspace.WorkspaceTypes.Laytime
        Else
            ' Reached only when neither option is checked.
            Throw New Exception("No workspace type selected.")
        End If
    End Function
End Class
