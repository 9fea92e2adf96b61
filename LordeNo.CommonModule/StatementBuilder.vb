' Builds a statement in two TXTextControl editors. TextControl1 holds the editable statement, and
' TextControl2 holds a template copy of the table with ID 32000, which lists time rows. SetText
' loads both editors from Base64 strings and switches the toolbar between field-editing mode and
' merge mode, while Document and Template serialize them back. Render rebuilds the statement from
' a workspace: it restores the template table into the document, appends one row per display time,
' fills every text field in the body and in headers and footers, and rewrites the footer with a
' fixed field and an optional link. Changes to TextControl1 are reported once to the controller's
' WorkItem, until the next render resets the flag.
Imports System.Text
Imports LordeNo.WinLibrary
<Microsoft.Practices.CompositeUI.SmartParts.SmartPart()> _
Public Class StatementBuilder
    Implements IStatementUI

#Region "Property Declarations"

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The CreateNew attribute has ObjectBuilder build a new controller and inject it here.
    ''' mController must be set before Render, the Changed handler or the merge buttons run, since
    ''' they all call through its WorkItem.
    ''' </summary>
    <Microsoft.Practices.ObjectBuilder.CreateNew()> _
    Public WriteOnly Property Controller() As StatementBuilderController
        Set(ByVal value As StatementBuilderController)
            mController = value
        End Set
    End Property

    Private mController As StatementBuilderController
    ''' <summary>
    ''' Copied from the workspace during Render and read by AddSFMFooter; an empty value means no
    ''' link line is added to the footer.
    ''' </summary>
    Private mPublicKey As String = ""
    ''' <summary>
    ''' True once TextControl1 has raised Changed since the last render, so the WorkItem is told
    ''' only once rather than on every keystroke.
    ''' </summary>
    Private mDocumentChanged As Boolean = False

#End Region

#Region "Implementation of IStatementUI"

    Public ReadOnly Property Document() As String Implements IStatementUI.Document
        Get
            ' Serializes TextControl1 in the control's internal Unicode format into the byte
            ' array, then Base64-encodes it so the whole document travels as a string; SetText
            ' reverses this.
            Dim b() As Byte = New Byte() {}
            TextControl1.Save(b, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
            Return Convert.ToBase64String(b)
        End Get
    End Property

    Public ReadOnly Property Template() As String Implements IStatementUI.Template
        Get
            ' Same round trip as Document, but for the template editor TextControl2.
            Dim b() As Byte = New Byte() {}
            TextControl2.Save(b, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
            Return Convert.ToBase64String(b)
        End Get
    End Property

    Public Sub SetText(ByVal Document As String, _
    ByVal Template As String) Implements IStatementUI.SetText
        Try

            ' Document is expected to be Base64; if decoding or loading fails, the raw string is
            ' loaded as UTF-16 bytes instead, so a string that is not Base64 is still tried as
            ' internal-format content.
            Try
                TextControl1.Load(Convert.FromBase64String(Document), TXTextControl.BinaryStreamType.InternalUnicodeFormat)

            Catch ex As Exception
                TextControl1.Load(Encoding.Unicode.GetBytes(Document), TXTextControl.BinaryStreamType.InternalUnicodeFormat)

            End Try

            ' The literal "NA" means no template: merge buttons are hidden and the field insert
            ' and delete tools are shown, so fields are designed directly in the document.
            If Template = "NA" Then
                Me.AutoMergeTsb.Visible = False
                Me.MergeStatementTsb.Visible = False
                Me.MergeTss.Visible = False
                Me.InsertFieldTsb.Visible = True
                Me.FieldListComboBox.Visible = True
                Me.DeleteFieldTsb.Visible = True
                Me.FieldsToolStripSeparator.Visible = True

            Else 'If template or automerge
                ' An empty template is seeded by copying table 32000 out of the document just
                ' loaded; a non-empty one uses the same Base64-then-UTF-16 fallback as the
                ' document.
                If Len(Template) > 0 Then
                    Try
                        TextControl2.Load(Convert.FromBase64String(Template), TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                    Catch ex As Exception
                        TextControl2.Load(Encoding.Unicode.GetBytes(Template), TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                    End Try
                Else
                    InitializeTemplate()
                End If
                Me.AutoMergeTsb.Visible = True
                Me.MergeStatementTsb.Visible = True
                Me.MergeTss.Visible = True
                Me.InsertFieldTsb.Visible = False
                Me.FieldListComboBox.Visible = False
                Me.DeleteFieldTsb.Visible = False
                Me.FieldsToolStripSeparator.Visible = False
            End If
            TextControl1.Focus()
        Catch ex As Exception
            TextControl1.Clear()
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets one text field's displayed value from the workspace, chosen by the field's Name. Both
    ''' five-character codes, as InsertFieldTsb creates them, and longer descriptive names are
    ''' accepted. Codes ending in 02 give an upper-cased caption or a six-decimal number; for
    ''' example, a TimeUsed of 2.5 becomes "2.500000".
    ''' </summary>
    Private Sub PopulateField(ByVal fld As TXTextControl.TextField, ByVal LordeNoWorkspace As Library.LordeNoWorkspace)
        Dim cf As Library.CommonField
        Select Case fld.Name
            Case "FTA01" : fld.Text = LordeNoWorkspace.FreeTimeAllowedText
            Case "FTA02" : fld.Text = Format(LordeNoWorkspace.FreeTimeAllowed, "0.000000")
            Case "LGC01" : fld.Text = LordeNoWorkspace.TimeLostCaption
            Case "LGC02" : fld.Text = LordeNoWorkspace.TimeLostCaption.ToUpper
            Case "LGQ01" : fld.Text = LordeNoWorkspace.TimeLostText
            Case "LGQ02" : fld.Text = Format(LordeNoWorkspace.TimeLostDecimal, "0.000000")
            Case "ADC01" : fld.Text = LordeNoWorkspace.AmountDueCaption
            Case "ADC02" : fld.Text = LordeNoWorkspace.AmountDueCaption.ToUpper
            Case "ADU01" : fld.Text = LordeNoWorkspace.AmountDue
                'Default Fields
            Case "TUS01" : fld.Text = LordeNoWorkspace.TimeUsedText
            Case "TUS02" : fld.Text = Format(LordeNoWorkspace.TimeUsed, "0.000000")
            Case "TAL01" : fld.Text = LordeNoWorkspace.TimeAllowedText
            Case "TAL02" : fld.Text = Format(LordeNoWorkspace.TimeAllowed, "0.000000")
            ' "#,##0.##" keeps up to two decimals with thousands separators, e.g. 12345.678
            ' becomes "12,345.68". The descriptive names further down use "#,##0" instead and
            ' would show "12,346".
            Case "CAQ01" : fld.Text = Format(LordeNoWorkspace.CargoQuantity, "#,##0.##")
            Case "CAR01" : fld.Text = Format(LordeNoWorkspace.CargoRate, "#,##0.##")
            Case "DMR01" : fld.Text = Format(LordeNoWorkspace.DemurrageRate, "#,##0.##")
            Case "DSR01" : fld.Text = Format(LordeNoWorkspace.DespatchRate, "#,##0.##")
            Case "SLC01" : fld.Text = LordeNoWorkspace.TimeSavedLostCaption
            Case "SLC02" : fld.Text = LordeNoWorkspace.TimeSavedLostCaption.ToUpper
            Case "DDC01" : fld.Text = LordeNoWorkspace.DesDemCaption
            Case "DDC02" : fld.Text = LordeNoWorkspace.DesDemCaption.ToUpper
            Case "DDR01" : fld.Text = Format(LordeNoWorkspace.DesDemRate, "#,##0.##")
                'Statement Builder 
            Case "Free Time Allowed" : fld.Text = LordeNoWorkspace.FreeTimeAllowedText
            Case "Time Lost/Gained Caption" : fld.Text = LordeNoWorkspace.TimeLostCaption
            Case "Time Lost/Gained" : fld.Text = LordeNoWorkspace.TimeLostText
            Case "Amount Due Caption" : fld.Text = LordeNoWorkspace.AmountDueCaption
            Case "Amount Due" : fld.Text = LordeNoWorkspace.AmountDue

            Case "Time Used" : fld.Text = LordeNoWorkspace.TimeUsedText
            Case "Time Allowed" : fld.Text = LordeNoWorkspace.TimeAllowedText
            Case "Cargo Quantity" : fld.Text = Format(LordeNoWorkspace.CargoQuantity, "#,##0")
            Case "Cargo Rate" : fld.Text = Format(LordeNoWorkspace.CargoRate, "#,##0")
            Case "Demurrage Rate" : fld.Text = Format(LordeNoWorkspace.DemurrageRate, "#,##0")
            Case "Despatch Rate" : fld.Text = Format(LordeNoWorkspace.DespatchRate, "#,##0")
            Case "SoFFooter" : fld.Text = ""

            ' Any other name is looked up in the workspace's common fields; a miss writes "NOT
            ' FOUND", which AddSFMFooter later strips from the footer.
            Case Else
                cf = LordeNoWorkspace.CommonFields.GetItem(fld.Name)
                If cf Is Nothing Then
                    fld.Text = "NOT FOUND"
                Else
                    fld.Text = cf.Value
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Merges the workspace into TextControl1 in place: the time table first, then all text fields,
    ''' then the footer. Any failure is rethrown wrapped with advice to reload the template, and the
    ''' outer Finally hides the progress panel in every case.
    ''' </summary>
    Public Function Render(ByVal LordeNoWorkspace As Library.LordeNoWorkspace, _
        ByVal ShowMasterLink As Boolean) As Boolean Implements IStatementUI.Render
        Try
            Dim fld As TXTextControl.TextField
            Dim tbl As TXTextControl.Table
            Dim r As Integer
            Try
                ProgressBar1.Value = 0
                Panel2.Visible = True
                ' Lets the progress panel paint before the long merge runs on the UI thread.
                Application.DoEvents()
                TextControl1.Selection = New TXTextControl.Selection(0, 0)

                ' Guarantees a header and footer exist, because AddSFMFooter falls back to the
                ' regular footer and would have nothing to write into otherwise. Only the header
                ' is checked; each place in this class that adds one of the pair adds the other
                ' too.
                If TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header) Is Nothing Then
                    TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.Header)
                    TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.Footer)
                End If
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header).Activate()
                TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header).Deactivate()

                ' With times to merge, the document's table 32000 is replaced by a fresh copy from
                ' TextControl2. Earlier merged rows are thus discarded, and each render starts
                ' from the template's heading and key rows.
                If LordeNoWorkspace.DisplayTimes.Count > 0 Then
                    TextControl2.Focus()
                    TextControl2.Tables.GetItem(32000).Select()
                    Dim b() As Byte = New Byte() {}
                    TextControl2.Selection.Save(b, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                    TextControl1.Focus()
                    TextControl1.Tables.GetItem(32000).Select()
                    ' The old table is removed at the selection, and the saved template table is
                    ' loaded at the same place.
                    TextControl1.Tables.Remove()
                    TextControl1.Selection.Load(b, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                    TextControl1.Selection = New TXTextControl.Selection(0, 0)

                    ' Uses whatever Step the bar already has; the per-row step is only set below.
                    ProgressBar1.PerformStep()


                    tbl = TextControl1.Tables.GetItem(32000)
                    If Not tbl Is Nothing Then
                        ' Rows are appended below the current last row. r starts as the row count
                        ' and is then updated from the row reported at the input position after
                        ' each add, so each time follows the previous one.
                        r = tbl.Rows.Count

                        ' The rows share about 90 units of progress: 7 times give a step of Int(90
                        ' / 7) = 12, or 84 in total. More than 90 times give a step of 0, and the
                        ' bar stays put.
                        ProgressBar1.Step = Int(90 / LordeNoWorkspace.DisplayTimes.Count)
                        For i As Integer = 0 To LordeNoWorkspace.DisplayTimes.Count - 1
                            ' The caret is placed in the first cell of row r, so that Rows.Add
                            ' inserts relative to that row.
                            TextControl1.Selection.Start = tbl.Cells.GetItem(r, 1).Start
                            tbl.Rows.Add(TXTextControl.TableAddPosition.After, 1)
                            r = tbl.Rows.GetItem.Row
                            ' Row 2 of the template holds a key in each column, compared
                            ' lower-cased, that picks the display-time property for that column.
                            ' Descriptive keys such as "start date" and short codes such as "sd01"
                            ' both work; a blank key leaves the cell empty and an unknown key
                            ' writes "Not found".
                            For c As Integer = 1 To tbl.Columns.Count
                                Select Case tbl.Cells.GetItem(2, c).Text.ToLower
                                    Case "start date" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).StartDateText
                                    Case "sd01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).StartDateText
                                    Case "sd02" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).SD02
                                    Case "sh01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).StartHours
                                    Case "sh02" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).SH02
                                    Case "ed01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).EndDateText
                                    Case "ed02" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).ED02
                                    Case "eh01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).EndHours
                                    Case "eh02" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).EH02
                                    Case "day" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Day
                                    Case "longday" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).LongDay
                                    Case "dy01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Day
                                    Case "dy02" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).LongDay
                                    Case "hours" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Hours
                                    Case "hr01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Hours
                                    ' AllCaps upper-cases only the activity and remarks columns.
                                    Case "activity"
                                        If LordeNoWorkspace.AllCaps Then
                                            tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Activity.ToUpper
                                        Else
                                            tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Activity()
                                        End If
                                    Case "ac01"
                                        If LordeNoWorkspace.AllCaps Then
                                            tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Activity.ToUpper
                                        Else
                                            tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Activity()
                                        End If
                                    Case "rm01"
                                        If LordeNoWorkspace.AllCaps Then
                                            tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Remarks.ToUpper
                                        Else
                                            tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).Remarks()
                                        End If
                                    Case "% to count" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).PercentToCount
                                    Case "pc01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).PercentToCount
                                    Case "time used" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).TimeUsed
                                    Case "tu01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).TimeUsed
                                    Case "total time" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).TotalTimeUsed
                                    Case "tt01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).TotalTimeUsed
                                    Case "tr01" : tbl.Cells.GetItem(r, c).Text = LordeNoWorkspace.DisplayTimes(i).TimeRemaining
                                    Case "" : tbl.Cells.GetItem(r, c).Text = ""
                                    Case Else : tbl.Cells.GetItem(r, c).Text = "Not found"
                                End Select
                            Next
                            ProgressBar1.PerformStep()
                        Next
                        ' The key row is removed once all rows are filled, so it never appears in
                        ' the merged statement.
                        tbl.Rows.GetItem(2).Select()
                        tbl.Rows.Remove()
                    End If
                End If

                ' Fields in the body and in every header and footer are filled; headers and
                ' footers are walked separately through each HeaderFooter's own TextFields.
                For Each fld In TextControl1.TextFields
                    PopulateField(fld, LordeNoWorkspace)
                Next

                For Each hf As TXTextControl.HeaderFooter In TextControl1.HeadersAndFooters
                    For Each fld In hf.TextFields
                        PopulateField(fld, LordeNoWorkspace)
                    Next
                Next

                ' Stored before AddSFMFooter runs, since that method reads it to decide on the
                ' link line.
                mPublicKey = LordeNoWorkspace.SoFReportPublicKey
                AddSFMFooter(ShowMasterLink)
                ' The flag is cleared after the merge and footer edits, so those programmatic
                ' edits are not left counted as user changes and the WorkItem sees an unchanged
                ' document.
                mDocumentChanged = False
                mController.WorkItem.SetDocumentChanged(False)
            Catch ex As Exception
                Throw New Exception("The statement cannot be merged. Reloading the template might solve this problem." & vbCr & ex.Message)
            End Try
        Finally
            Panel2.Visible = False
        End Try
    End Function

    ''' <summary>
    ''' Binds the button, ruler and status bars to TextControl1 and creates both controls before
    ''' SetText or Render use them. The combo box and insert button are shown only when the field
    ''' list has entries; then the auto-merge button and toolbar states are synchronized.
    ''' </summary>
    Public Sub Initialize(ByVal FieldList As List(Of String), ByVal AutoMergeOn As Boolean) Implements IStatementUI.Initialize
        TextControl1.ButtonBar = Me.ButtonBar1
        TextControl1.RulerBar = Me.RulerBar1
        TextControl1.StatusBar = Me.StatusBar1
        TextControl1.CreateControl()
        TextControl2.CreateControl()

        Me.FieldListComboBox.Items.Clear()
        For Each s As String In FieldList
            Me.FieldListComboBox.Items.Add(s)
        Next
        If Me.FieldListComboBox.Items.Count > 0 Then
            Me.FieldListComboBox.Visible = True
            Me.InsertFieldTsb.Visible = True
        Else
            Me.FieldListComboBox.Visible = False
            Me.InsertFieldTsb.Visible = False
        End If
        SetAutoMerge(AutoMergeOn)
        EnableToolbarButtons()
    End Sub

    Public Sub PageSetup()
        Dim ps As New PageSetup
        ps.ShowDialog(TextControl1)
    End Sub

    ''' <summary>
    ''' Keeps the toolbar enable states in line with the caret; for example, the table buttons
    ''' follow whether the caret is inside a table.
    ''' </summary>
    Private Sub TextControl1_InputPositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextControl1.InputPositionChanged
        Try
            EnableToolbarButtons()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first change after a render notifies the WorkItem; later changes are absorbed until
    ''' Render clears the flag.
    ''' </summary>
    Private Sub TextControl1_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextControl1.Changed
        Try
            If Not mDocumentChanged Then
                mDocumentChanged = True
                mController.WorkItem.SetDocumentChanged(True)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a field selects its full span, so it can be cut or replaced as one piece.
    ''' </summary>
    Private Sub TextControl1_TextFieldDoubleClicked(ByVal sender As Object, ByVal e As TXTextControl.TextFieldEventArgs) Handles TextControl1.TextFieldDoubleClicked
        Try
            e.TextField.ShowActivated = True
            TextControl1.Select(e.TextField.Start, e.TextField.Length)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

#End Region

#Region "Other Public Methods"

    ''' <summary>
    ''' Copies table 32000 from the document into TextControl2 after clearing that control's tables,
    ''' giving it a template that matches the current document. TextControl1 must contain that
    ''' table; otherwise GetItem returns Nothing and the Select call raises an error.
    ''' </summary>
    Friend Sub InitializeTemplate()
        TextControl1.Focus()
        TextControl1.Tables.GetItem(32000).Select()
        Dim b() As Byte = New Byte() {}
        TextControl1.Selection.Save(b, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
        TextControl1.Selection = New TXTextControl.Selection(0, 0)

        TextControl2.Tables.Clear()
        TextControl2.Selection = New TXTextControl.Selection(0, 0)
        TextControl2.Selection.Load(b, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
    End Sub

    ''' <summary>
    ''' Inserts a read-only field at the caret, named after the first five characters of the chosen
    ''' list entry. For example, an entry "TUS01 Time Used" gives Name "TUS01" and visible text
    ''' "{TUS01}", matching a code PopulateField knows. An empty selection and the "--Activity
    ''' Fields--" separator entry are rejected with a message.
    ''' </summary>
    Private Sub InsertFieldTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertFieldTsb.Click
        Try
            If Me.FieldListComboBox.SelectedText = "" _
            OrElse Me.FieldListComboBox.SelectedText = "--Activity Fields--" Then
                Throw New Exception("Please select an item from the Field List.")
            End If


            Dim fld As New TXTextControl.TextField(Me.FieldListComboBox.SelectedText)
            fld.DoubledInputPosition = True
            ' The ID is the field count before the add, so IDs run 0, 1, 2 in insertion order as
            ' long as no fields are deleted.
            fld.ID = TextControl1.TextFields.Count
            fld.Name = Microsoft.VisualBasic.Left(Me.FieldListComboBox.SelectedText, 5)
            fld.Text = "{" & Microsoft.VisualBasic.Left(Me.FieldListComboBox.SelectedText, 5) & "}"
            fld.Editable = False
            fld.ShowActivated = True
            TextControl1.TextFields.Add(fld)
            ' Clearing the selection forces a fresh choice before the next insert.
            Me.FieldListComboBox.SelectedIndex = -1
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub DeleteFieldTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFieldTsb.Click
        Try
            ' GetItem with no argument looks at the field under the caret; no field there means
            ' nothing to delete.
            If TextControl1.TextFields.GetItem Is Nothing Then
                Throw New Exception("Please click on a field in the document prior to clicking the Delete Field button.")
            End If
            TextControl1.TextFields.Remove(TextControl1.TextFields.GetItem)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printing and the exports act on TextControl1 only; the template editor is never output.
    ''' </summary>
    Friend Sub PrintDocument()
        TextControl1.Print("Statement")
    End Sub
    Friend Sub ExportPDF()
        TextControl1.Save(TXTextControl.StreamType.AdobePDF)
    End Sub
    Friend Sub ExportDOC()
        TextControl1.Save(TXTextControl.StreamType.MSWord)
    End Sub
    Friend Sub ExportRTF()
        TextControl1.Save(TXTextControl.StreamType.RichTextFormat)
    End Sub

    ''' <summary>
    ''' The table at the caret, if any, decides the table buttons; the other buttons follow
    ''' TextControl1's own capability flags and selection length.
    ''' </summary>
    Public Sub EnableToolbarButtons()
        Dim tbl As TXTextControl.Table
        tbl = TextControl1.Tables.GetItem
        CutTsb.Enabled = TextControl1.Selection.Length <> 0
        FindTsb.Enabled = TextControl1.Text <> ""
        CopyTsb.Enabled = TextControl1.CanCopy
        PasteTsb.Enabled = TextControl1.CanPaste
        UndoTsb.Enabled = TextControl1.CanUndo
        RedoTsb.Enabled = TextControl1.CanRedo
        AddTableTsb.Enabled = TextControl1.Tables.CanAdd
        If Not tbl Is Nothing Then
            TablePropertiesTsb.Enabled = True
            InsertRowAboveTsb.Enabled = tbl.Rows.CanAdd
            InsertRowBelowTsb.Enabled = tbl.Rows.CanAdd
            InsertColumnLeftTsb.Enabled = tbl.Columns.CanAdd
            InsertColumnRightTsb.Enabled = tbl.Columns.CanAdd
            DeleteRowTsb.Enabled = tbl.Rows.CanRemove
            DeleteColumnTsb.Enabled = tbl.Columns.CanRemove
        Else
            TablePropertiesTsb.Enabled = False
            InsertRowAboveTsb.Enabled = False
            InsertRowBelowTsb.Enabled = False
            InsertColumnLeftTsb.Enabled = False
            InsertColumnRightTsb.Enabled = False
            DeleteColumnTsb.Enabled = False
            DeleteRowTsb.Enabled = False
        End If
    End Sub

#End Region

#Region "Private Methods"

    Private Sub CutTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutTsb.Click
        Try
            TextControl1.Cut()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub CopyTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyTsb.Click
        Try
            TextControl1.Copy()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub PasteTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteTsb.Click
        Try
            TextControl1.Paste()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub FindTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindTsb.Click
        Try
            TextControl1.Replace()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub UndoTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoTsb.Click
        Try
            TextControl1.Undo()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub RedoTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoTsb.Click
        Try
            TextControl1.Redo()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub FontColorTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FontColorTsb.Click
        Try
            If Me.ColorDialog1.ShowDialog() = DialogResult.OK Then TextControl1.Selection.ForeColor = Me.ColorDialog1.Color
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The dialog's filter list comes from the control's supported import formats, and the filter
    ''' index the user ends on is passed to the Image constructor as the chosen format.
    ''' </summary>
    Private Sub InsertImageTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertImageTsb.Click
        Try
            Dim dlg As New OpenFileDialog
            dlg.CheckFileExists = True
            dlg.Filter = TextControl1.Images.ImportFilters
            dlg.FilterIndex = 5

            If dlg.ShowDialog = DialogResult.OK AndAlso dlg.FileName.Length > 0 Then
                Dim img As New TXTextControl.Image(dlg.FileName, dlg.FilterIndex)
                img.SaveMode = CType(0, TXTextControl.ImageSaveMode)
                TextControl1.Images.Add(img, -1)
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub TablePropertiesTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TablePropertiesTsb.Click
        Try
            TextControl1.TableFormatDialog()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' InsertTableForm works directly on TextControl1 through its tx field, and it is disposed
    ''' after the modal dialog closes.
    ''' </summary>
    Private Sub AddTableTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddTableTsb.Click
        Try
            Dim f As New InsertTableForm
            f.tx = TextControl1
            f.ShowDialog()
            f.Dispose()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub
    ''' <summary>
    ''' These row and column buttons act on the table at the caret. EnableToolbarButtons disables
    ''' them when there is no such table, and any error that still occurs is shown by DisplayError.
    ''' </summary>
    Private Sub InsertColumnLeftTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertColumnLeftTsb.Click
        Try
            TextControl1.Tables.GetItem.Columns.Add(TXTextControl.TableAddPosition.Before)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub InsertColumnRightTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertColumnRightTsb.Click
        Try
            TextControl1.Tables.GetItem.Columns.Add(TXTextControl.TableAddPosition.After)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub InsertRowAboveTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertRowAboveTsb.Click
        Try
            TextControl1.Tables.GetItem.Rows.Add(TXTextControl.TableAddPosition.Before, 1)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub InsertRowBelowTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertRowBelowTsb.Click
        Try
            TextControl1.Tables.GetItem.Rows.Add(TXTextControl.TableAddPosition.After, 1)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub DeleteColumnTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteColumnTsb.Click
        Try
            TextControl1.Tables.GetItem.Columns.Remove()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub DeleteRowTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteRowTsb.Click
        Try
            TextControl1.Tables.GetItem.Rows.Remove()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub HeaderFooterPropertiesTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeaderFooterPropertiesTsb.Click
        Try
            Dim f As New HeaderSettingsForm
            f.tx = TextControl1
            f.ShowDialog()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The first-page header and footer are created together only after the user agrees; declining
    ''' leaves the document unchanged and returns.
    ''' </summary>
    Private Sub FirstPageHeaderTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstPageHeaderTsb.Click
        Try
            If IsNothing(TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageHeader)) Then
                If System.Windows.Forms.MessageBox.Show( _
                "This document does not have a different header/footer for the first page. " & _
                "Do you want to create them now?" & Chr(13) & Chr(13) & _
                "If you do not want a different header/footer on the first page, click 'No' here and then click the 'Edit Page Header' button on the toolbar.", _
                "First page header/footer?", System.Windows.Forms.MessageBoxButtons.YesNo, _
                System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.FirstPageHeader)
                    TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.FirstPageFooter)
                    TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageHeader).Activate()
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the first-page header button, but it opens the first-page footer for editing.
    ''' </summary>
    Private Sub FirstPageFooterTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstPageFooterTsb.Click
        Try
            If IsNothing(TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageHeader)) Then
                If System.Windows.Forms.MessageBox.Show( _
                "This document does not have a different header/footer for the first page. " & _
                "Do you want to create them now?" & Chr(13) & Chr(13) & _
                "If you do not want a different header/footer on the first page, click 'No' here and then click the 'Edit Page Header' button on the toolbar.", _
                "First page header/footer?", System.Windows.Forms.MessageBoxButtons.YesNo, _
                System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                Else
                    TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.FirstPageHeader)
                    TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.FirstPageFooter)
                    TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageFooter).Activate()
                End If
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the regular header and footer as a pair if they are missing, then opens the header
    ''' for editing.
    ''' </summary>
    Private Sub PageHeaderTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageHeaderTsb.Click
        Try
            If IsNothing(TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header)) Then
                TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.Header)
                TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.Footer)
            End If
            TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header).Activate()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub PageFooterTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageFooterTsb.Click
        Try
            If IsNothing(TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Header)) Then
                TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.Header)
                TextControl1.HeadersAndFooters.Add(TXTextControl.HeaderFooterType.Footer)
            End If
            TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Footer).Activate()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Merging is requested through the WorkItem rather than by calling Render directly.
    ''' </summary>
    Private Sub MergeStatementTsb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MergeStatementTsb.Click
        Try
            mController.WorkItem.RenderPreview(False)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SetAutoMerge runs first, so the Tag already holds the new state when it is read back for the
    ''' WorkItem; for example, Tag "OFF" becomes "ON" and True is sent.
    ''' </summary>
    Private Sub AutoMergeTsb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AutoMergeTsb.Click
        Try
            SetAutoMerge(AutoMergeTsb.Tag <> "ON")
            mController.WorkItem.SetAutoMerge(AutoMergeTsb.Tag = "ON")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The button's Tag is this class's only record of the auto-merge state: "ON" or "OFF", with a
    ''' matching image and caption.
    ''' </summary>
    Private Sub SetAutoMerge(ByVal TurnOn As Boolean)
        If TurnOn Then
            Me.AutoMergeTsb.Image = My.Resources.AutoMergeOn
            Me.AutoMergeTsb.Text = "Auto Merge is ON"
            Me.AutoMergeTsb.Tag = "ON"
        Else
            Me.AutoMergeTsb.Image = My.Resources.AutoMergeOff
            Me.AutoMergeTsb.Text = "Auto Merge is OFF"
            Me.AutoMergeTsb.Tag = "OFF"
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the first-page footer, or the regular footer if no first-page one exists, so that
    ''' it ends with field 32000 and, when a public key is set, a link line. The previous copy of
    ''' that field marks where the old appended block starts, so repeated renders replace the block
    ''' instead of stacking it. A footer must exist; Render creates one beforehand.
    ''' </summary>
    Private Sub AddSFMFooter(ByVal ShowMasterLink As Boolean)
        Dim hf As TXTextControl.HeaderFooter
        Dim fld As TXTextControl.TextField
        Dim fieldEnumerator As System.Collections.IEnumerator
        hf = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.FirstPageFooter)
        If hf Is Nothing Then
            hf = TextControl1.HeadersAndFooters.GetItem(TXTextControl.HeaderFooterType.Footer)
        End If

        hf.Activate()

        'Delete the fields from the SofFooter on and any field that is empty or whose text = "NOT FOUND"
        fld = hf.TextFields.GetItem(32000)
        ' The cut point is one before the old field's Start, or the footer's length when no such
        ' field exists yet.
        Dim sofFooterStart As Integer = 0
        If fld Is Nothing Then
            sofFooterStart = hf.TextChars.Count
        Else
            sofFooterStart = fld.Start - 1
        End If

        fieldEnumerator = hf.TextFields.GetEnumerator
        While fieldEnumerator.MoveNext()
            fld = fieldEnumerator.Current
            ' Fields past the cut point belong to the old block, and "NOT FOUND" or blank fields
            ' are unmatched merges. Removing a field before the cut also removes its text, so the
            ' cut moves back by its length; e.g. a cut at 50 and a 9-character "NOT FOUND" field
            ' at 10 give 41.
            If fld.Start > sofFooterStart OrElse fld.Text = "NOT FOUND" OrElse Len(Trim(fld.Text)) = 0 Then
                If fld.Start <= sofFooterStart Then sofFooterStart -= fld.Length
                hf.TextFields.Remove(fld)
            End If
        End While
        'delete everything after the end of the SofFooter field
        If sofFooterStart <> hf.TextChars.Count Then
            hf.Selection.Start = sofFooterStart
            hf.Selection.Length = hf.TextChars.Count - sofFooterStart
            hf.Selection.Text = ""
        End If


        ' When the footer has content before the cut, a separator is placed between that content
        ' and the new block.
        If sofFooterStart > 0 Then
            'Make the existing footer end with \r or \n === PUT \n\ at the end of the SofFooter.
            'The footer will end with \n if it currently end with \r
            'The footer will end with \r is it currently end with any char other than \r
            Dim isX As Boolean = False
            hf.Selection.Start = sofFooterStart - 1
            hf.Selection.Length = 0

            Dim t As TXTextControl.Table
            t = hf.Tables.GetItem()
            ' A table at the position before the cut gets an "x" typed right after it, and the
            ' field check below is then skipped.
            If Not t Is Nothing Then
                'There is a table just before the SofFooter. 
                'It would be nice to check wheather the table ends at the end of column 1 but...
                hf.Selection.Start = sofFooterStart
                hf.Selection.Length = 0
                hf.Selection.Text = "x"
                isX = True
            End If

            ' When a field sits at the cut, it is recreated with the same properties after a space
            ' and line feed are typed, and the cut moves forward by those two characters.
            If Not isX Then
                'delete the next field if the first charecter in the footer is a field e.g. the case closed No
                hf.Selection.Start = sofFooterStart
                hf.Selection.Length = 0
                Dim newFld As TXTextControl.TextField
                Dim fld2 As TXTextControl.TextField
                fld2 = hf.TextFields.GetItem()
                If Not fld2 Is Nothing Then
                    newFld = New TXTextControl.TextField
                    newFld.Name = fld2.Name
                    newFld.DoubledInputPosition = fld2.DoubledInputPosition
                    newFld.Editable = fld2.Editable
                    newFld.Text = fld2.Text
                    newFld.ID = fld2.ID
                    newFld.ShowActivated = fld2.ShowActivated
                    hf.TextFields.Remove(fld2)
                    hf.Selection.Text = " " & vbLf
                    hf.Selection.Start = hf.Selection.Start - 1
                    hf.TextFields.Add(newFld)
                    sofFooterStart += 2
                End If
            End If

            hf.Selection.Start = sofFooterStart
            hf.Selection.Length = 0

            ' Removes each link GetItem reports at the current position until none is left, so the
            ' link added below does not pile up on repeated renders.
            Dim hl As TXTextControl.HypertextLink
            hl = TextControl1.HypertextLinks.GetItem()
            While Not hl Is Nothing
                TextControl1.HypertextLinks.Remove(hl)
                hl = TextControl1.HypertextLinks.GetItem()
            End While

            ' Adds a line feed unless the character at the cut is already a carriage return, then
            ' advances the cut past it.
            If hf.TextChars.Item(sofFooterStart).[Char] <> ControlChars.Cr Then
                hf.Selection.Start = sofFooterStart
                hf.Selection.Length = 0
                hf.Selection.Text = Chr(10)
                sofFooterStart += 1
            End If
        End If


        'remove everything at the end of the footer
        hf.Selection.Start = sofFooterStart
        ' Whatever follows the cut is replaced with a single space, giving the new field a fixed
        ' anchor at the cut.
        hf.Selection.Length = hf.TextChars.Count - sofFooterStart
        hf.Selection.Text = " "
        'Put the cursor at the start of the footer text
        hf.Selection.Start = sofFooterStart
        hf.Selection.Length = 0
        'add the SoF field

        fld = New TXTextControl.TextField
        ' ID 32000 is what the search at the top of this method looks for on the next render.
        fld.ID = 32000
        fld.Name = "SofFooter"
        fld.Editable = False
        fld.DoubledInputPosition = True
        fld.Text = "Created with Telmevio Master SuiteTM" & vbLf & " www.telmevio.example"
        hf.TextFields.Add(fld)


        'Add public key hyperlink

        If Len(mPublicKey) > 0 Then
            hf.Selection.Start = hf.TextChars.Count
            hf.Selection.Text = vbLf
            Dim link As TXTextControl.HypertextLink
            ' Dots are removed from the key before use, e.g. "AB.12.CD" becomes "AB12CD". With
            ' ShowMasterLink, both the link text and its address include the key; otherwise a link
            ' with blank text is added.
            Dim key As String = mPublicKey.Replace(".", "")
            If ShowMasterLink Then
                link = New TXTextControl.HypertextLink("MasterLink: " & key, "http://downloads.telmevio.example/masterlink.asp?k=" & key)
                TextControl1.HypertextLinks.Add(link)
            Else
                link = New TXTextControl.HypertextLink(" ", "http://www.telmevio.example")
                TextControl1.HypertextLinks.Add(link)
            End If
        End If

        Dim p As Integer = sofFooterStart
        'Set the font leght to the length of the footer to avoid problems.
        hf.Selection.Start = p
        ' Int32.MaxValue as the length selects everything from p to the end of the footer, so the
        ' whole new block gets one size and colour before the two characters at p + 37 are
        ' restyled.
        hf.Selection.Length = Int32.MaxValue
        hf.Selection.FontSize = 200
        hf.Selection.ForeColor = System.Drawing.Color.Black

        hf.Selection.Start = p + 37
        hf.Selection.Length = 2
        hf.Selection.Baseline = 100
        hf.Selection.FontSize = 100

        hf.Deactivate()

        ' Resets the vertical scroll to the top while keeping the horizontal position, after the
        ' footer editing.
        TextControl1.ScrollLocation = New Point(TextControl1.ScrollLocation.X, 0)

    End Sub

#End Region

End Class
