''' <summary>
''' Lets the user switch the page header and the first-page header of the text control in tx on or
''' off. Load reads tx at once and ticks each box when that header exists. OK hands each box to
''' SetPair, which changes a header and its footer only when the box differs from the current state.
''' Cancel closes without touching tx, and any exception from a handler is shown through the error
''' display instead of being thrown.
''' </summary>
Public Class HeaderSettingsForm
    ''' <summary>
    ''' Must be set before the form is shown; its headers and footers are edited.
    ''' </summary>
    Public tx As TXTextControl.TextControl

    Private Sub HeaderSettingsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            PageHeaderCheckBox.Checked = Not IsNothing(tx.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header))
            FirstPageCheckBox.Checked = Not IsNothing(tx.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageHeader))
        Catch ex As Exception
            WinLibrary.ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            ' Each header is added or removed together with its footer, as the toolbar buttons do.
            SetPair(TXTextControl.HeaderFooterType.Header, TXTextControl.HeaderFooterType.Footer, PageHeaderCheckBox.Checked)
            SetPair(TXTextControl.HeaderFooterType.FirstPageHeader, TXTextControl.HeaderFooterType.FirstPageFooter, FirstPageCheckBox.Checked)
            ' Reached only when both SetPair calls succeeded; if the second throws, the form stays
            ' open and the change made by the first is kept.
            Close()
        Catch ex As Exception
            WinLibrary.ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub SetPair(ByVal header As TXTextControl.HeaderFooterType, ByVal footer As TXTextControl.HeaderFooterType, ByVal present As Boolean)
        ' Only the header is tested: with the box ticked and a header already present it returns
        ' at once, whether or not a footer exists.
        If present = Not IsNothing(tx.HeadersAndFooters.GetItem(header)) Then Exit Sub
        If present Then
            tx.HeadersAndFooters.Add(header)
            tx.HeadersAndFooters.Add(footer)
        Else
            tx.HeadersAndFooters.Remove(header)
            tx.HeadersAndFooters.Remove(footer)
        End If
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CanxButton.Click
        Try
            Close()
        Catch ex As Exception
            WinLibrary.ErrorHandling.DisplayError(ex)
        End Try
    End Sub

End Class
