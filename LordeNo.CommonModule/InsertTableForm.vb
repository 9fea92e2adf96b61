''' <summary>
''' Dialog that inserts a table, sized by the two up-down values, into the text control held in tx;
''' cancel only closes it, and exceptions are displayed instead of propagating.
''' </summary>
Public Class InsertTableForm
    ''' <summary>
    ''' Must be assigned before OK is clicked.
    ''' </summary>
    Public tx As TXTextControl.TextControl

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            tx.Tables.Add(CInt(RowsUpDown.Value), CInt(ColumnsUpDown.Value))
            Close()
        Catch ex As Exception
            WinLibrary.ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanxButton.Click
        Try
            Close()
        Catch ex As Exception
            WinLibrary.ErrorHandling.DisplayError(ex)
        End Try
    End Sub

End Class
