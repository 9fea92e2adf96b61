' Fills the standard page setup dialog with a TX Text Control document's page size and margins,
' then writes the user's choices back to the control. Orientation comes from comparing width with
' height. GetTxPaperSize matches the portrait size against the default printer's paper sizes. Any
' failure is reported in a message box.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports TXTextControl

Public Class PageSetup
    Public Sub ShowDialog(ByVal tx As TXTextControl.TextControl)

        ' A square page counts as portrait.
        Dim Landscape As Boolean = tx.PageSize.Width > tx.PageSize.Height() 'Tx Page size always portrait

        'Load the Tx page size into the standard PageSetupDialog
        Dim myPageSetupDialog As New PageSetupDialog
        Try
            Dim myPageSettings As New PageSettings
            myPageSettings.PaperSize = GetTxPaperSize(tx.PageSize, Landscape)
            If System.Globalization.RegionInfo.CurrentRegion.IsMetric Then
                ' In metric regions each margin is scaled and rounded, e.g. 100 becomes 254.
                myPageSettings.Margins = New System.Drawing.Printing.Margins(CInt(tx.PageMargins.Left * 2.54), CInt(tx.PageMargins.Right * 2.54), CInt(tx.PageMargins.Top * 2.54), CInt(tx.PageMargins.Bottom * 2.54))
            Else
                myPageSettings.Margins = New System.Drawing.Printing.Margins(tx.PageMargins.Left, tx.PageMargins.Right, tx.PageMargins.Top, tx.PageMargins.Bottom)
            End If
            myPageSetupDialog.PageSettings = myPageSettings
            myPageSetupDialog.PageSettings.Landscape = Landscape
            If Not myPageSetupDialog.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                Landscape = myPageSetupDialog.PageSettings.Landscape()
                If Landscape Then
                    ' Landscape swaps the portrait paper size so the control gets a wide page.
                    tx.PageSize = New System.Drawing.Size(myPageSetupDialog.PageSettings.PaperSize.Height, myPageSetupDialog.PageSettings.PaperSize.Width)
                Else
                    tx.PageSize = New System.Drawing.Size(myPageSetupDialog.PageSettings.PaperSize.Width, myPageSetupDialog.PageSettings.PaperSize.Height)
                End If
                ' PageMargins takes left, top, right, bottom, not the Margins order of left,
                ' right, top, bottom.
                tx.PageMargins = New PageMargins(myPageSetupDialog.PageSettings.Margins.Left, myPageSetupDialog.PageSettings.Margins.Top, myPageSetupDialog.PageSettings.Margins.Right, myPageSetupDialog.PageSettings.Margins.Bottom)
            End If
        Catch ex As Exception
            MsgBox("Error setting page size or margins.")
        End Try
    End Sub
    Private Function GetTxPaperSize(ByVal DocSize As System.Drawing.Size, ByVal Landscape As Boolean) As System.Drawing.Printing.PaperSize
        Dim myPaperSize As New System.Drawing.Printing.PaperSize
        Dim myprintdoc As New System.Drawing.Printing.PrintDocument
        If Landscape Then
            ' Swapped back to portrait before matching printer sizes.
            DocSize = New System.Drawing.Size(DocSize.Height, DocSize.Width)
        End If

        For Each myPaperSize In myprintdoc.PrinterSettings.PaperSizes
            ' Only an exact match in both dimensions is accepted.
            If Math.Abs(myPaperSize.Height - DocSize.Height) = 0 And Math.Abs(myPaperSize.Width - DocSize.Width) = 0 Then
                Return myPaperSize
            End If
        Next

        ' With no match, a custom paper size named Document is built.
        Return New System.Drawing.Printing.PaperSize("Document", DocSize.Width, DocSize.Height)
    End Function

End Class
