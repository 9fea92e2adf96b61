''' <summary>
''' Shows errors to the user.
''' </summary>
Public NotInheritable Class ErrorHandling

    ''' <summary>
    ''' Shows only ex.Message in a modal OK box titled "Error!"; DisplayAltErrorMsg shows caller
    ''' text in the same box.
    ''' </summary>
    Public Shared Sub DisplayError(ByVal ex As Exception)
        MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    Public Shared Sub DisplayAltErrorMsg(ByVal text As String)
        MessageBox.Show(text, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

End Class
