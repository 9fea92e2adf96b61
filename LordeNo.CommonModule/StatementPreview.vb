' Renders a statement in a TX Text Control from a template body and a LordeNoWorkspace.
' RenderPreview loads the body, then fills every named text field in the body and in the headers
' and footers, and expands a marked table with one row per display time. The workspace is stored
' in a field before any field is filled, because PopulateField reads it from there. The print and
' export methods act on whatever the control holds at the time.
Imports LordeNo.Library
Imports LordeNo.WinLibrary
Imports TXTextControl
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.ObjectBuilder

Public Class StatementPreview

    Private mController As StatementPreviewController

    ''' <summary>
    ''' ObjectBuilder injects a newly built StatementPreviewController here when this view is
    ''' created.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property MyController() As StatementPreviewController
        Set(ByVal Value As StatementPreviewController)
            mController = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by RenderPreview and read by PopulateField; Nothing until the first render.
    ''' </summary>
    Private mLordeNoWorkspace As LordeNoWorkspace

    Sub Initialize()
        Me.TextControl1.CreateControl()
    End Sub

    Sub PrintDocument()
        Me.TextControl1.Print("Statement")
    End Sub

    Sub ExportPDF()
        Me.TextControl1.Save(StreamType.AdobePDF)
    End Sub

    Sub ExportDOC()
        Me.TextControl1.Save(StreamType.WordprocessingML)
    End Sub

    Sub ExportRTF()
        Me.TextControl1.Save(StreamType.RichTextFormat)
    End Sub

    ''' <summary>
    ''' Matches the field name exactly and case-sensitively. Listed names take preformatted
    ''' workspace text, and any other name is resolved through CommonFields.
    ''' </summary>
    Private Sub PopulateField(ByVal fld As TextField)

        'select the particular fld and replace with the
        'correct value
        Select Case fld.Name
            Case "Free Time Allowed"
                fld.Text = mLordeNoWorkspace.FreeTimeAllowedText
            Case "Time Lost/Gained Caption"
                fld.Text = mLordeNoWorkspace.TimeLostCaption
            Case "Time Lost/Gained"
                fld.Text = mLordeNoWorkspace.TimeLostText
            Case "Amount Due Caption"
                fld.Text = mLordeNoWorkspace.AmountDueCaption
            Case "Amount Due"
                fld.Text = mLordeNoWorkspace.AmountDue
            Case "Time Used"
                fld.Text = mLordeNoWorkspace.TimeUsedText
            Case "Time Allowed"
                fld.Text = mLordeNoWorkspace.TimeAllowedText
            Case "Cargo Quantity"
                ' The "#,##0" pattern rounds to a whole number and groups thousands, so 12345.6
                ' becomes "12,346".
                fld.Text = Format(mLordeNoWorkspace.CargoQuantity, "#,##0")
            Case "Cargo Rate"
                fld.Text = Format(mLordeNoWorkspace.CargoRate, "#,##0")
            Case "Demurrage Rate"
                fld.Text = Format(mLordeNoWorkspace.DemurrageRate, "#,##0")
            Case "Despatch Rate"
                fld.Text = Format(mLordeNoWorkspace.DespatchRate, "#,##0")
            Case Else
                ' The field's own name is the lookup key, so template field names must match
                ' CommonFields entries.
                fld.Text = mLordeNoWorkspace.CommonFields.GetItem(fld.Name).Value
        End Select

    End Sub


    Sub RenderPreview(ByVal Body As String, ByVal LordeNoWorkspace As LordeNoWorkspace)

        ' Clears the previous statement so a new load never mixes with old content.
        Me.TextControl1.Clear()

        Try
            ' The body is encoded as UTF-16 bytes, so it must already be in the control's internal
            ' Unicode format.
            Me.TextControl1.Load(System.Text.Encoding.Unicode.GetBytes(Body), TXTextControl.BinaryStreamType.InternalUnicodeFormat)
        Catch ex As Exception
            ' On a load failure the control is left empty and the error is shown, but the method
            ' still runs on with no fields to fill.
            Me.TextControl1.Clear()
            ErrorHandling.DisplayError(ex)
        End Try

        ' Must be stored before the PopulateField calls below, which read this field.
        mLordeNoWorkspace = LordeNoWorkspace

        Dim TextField As TextField

        'Populate controls within body of the page

        For Each TextField In Me.TextControl1.TextFields
            ' Body fields and header/footer fields are separate collections, so both loops are
            ' needed.
            PopulateField(TextField)
        Next

        'Populate header/footer fields

        Dim hf As HeaderFooter

        For Each hf In Me.TextControl1.HeadersAndFooters
            For Each TextField In hf.TextFields
                PopulateField(TextField)
            Next
        Next

        'now iterate through table, if there is a table in here

        If mLordeNoWorkspace.DisplayTimes.Count > 0 Then

            ' Find the table with the marker already inserted
            Dim tabItem As Table = Me.TextControl1.Tables.GetItem(32000)

            ' Without a table carrying ID 32000, the display times are not rendered at all.
            If Not tabItem Is Nothing Then
                'get the number of rows
                Dim lastRow As Integer = tabItem.Rows.Count
                Dim i As Integer
                For i = 0 To mLordeNoWorkspace.DisplayTimes.Count - 1

                    ' Set cursor to the end of the row
                    Me.TextControl1.Selection.Start = tabItem.Cells.GetItem(lastRow, 1).Start

                    ' Add a new table row
                    tabItem.Rows.Add(TableAddPosition.After, 1)
                    ' Rows.GetItem() with no argument gives the row at the input position. Its
                    ' number is where this item's cells go and where the next row is added.
                    lastRow = tabItem.Rows.GetItem.Row

                    ' iterate through the marked columns and fill the values
                    Dim j As Integer

                    ' Row 2 is the template's marker row. Each of its cell texts, lowercased,
                    ' chooses which DisplayTimes property fills that column.
                    For j = 1 To tabItem.Columns.Count
                        ' ToLower makes the match case-insensitive, so a marker "Start Date" fills
                        ' StartDate. Spacing and symbols must still match exactly.
                        Select Case tabItem.Cells.GetItem(2, j).Text.ToLower
                            Case "longday"
                                tabItem.Cells.GetItem(lastRow, j).Text = mLordeNoWorkspace.DisplayTimes.Item(i).LongDay
                            Case "day"
                                tabItem.Cells.GetItem(lastRow, j).Text = mLordeNoWorkspace.DisplayTimes.Item(i).Day
                            Case "hours"
                                tabItem.Cells.GetItem(lastRow, j).Text = mLordeNoWorkspace.DisplayTimes.Item(i).Hours
                            Case "start date"
                                tabItem.Cells.GetItem(lastRow, j).Text = mLordeNoWorkspace.DisplayTimes.Item(i).StartDate
                            Case "activity"
                                tabItem.Cells.GetItem(lastRow, j).Text = mLordeNoWorkspace.DisplayTimes.Item(i).Activity
                            Case "% to count"
                                tabItem.Cells.GetItem(lastRow, j).Text = mLordeNoWorkspace.DisplayTimes.Item(i).PercentToCount
                            Case "time used"
                                tabItem.Cells.GetItem(lastRow, j).Text = mLordeNoWorkspace.DisplayTimes.Item(i).TimeUsed
                            Case "total time"
                                tabItem.Cells.GetItem(lastRow, j).Text = mLordeNoWorkspace.DisplayTimes.Item(i).TotalTimeUsed
                            Case Else
                                ' Unrecognised markers show "Not found" rather than leaving the
                                ' cell empty.
                                tabItem.Cells.GetItem(lastRow, j).Text = "Not found"
                        End Select
                    Next

                Next

                ' Select and delete the marked table row
                tabItem.Rows.GetItem(2).Select()
                ' Removing the marker row must come after the loop, because every new row reads
                ' its column markers from row 2.
                tabItem.Rows.Remove()


            End If

        End If
    End Sub

End Class
