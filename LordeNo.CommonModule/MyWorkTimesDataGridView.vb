' A DataGridView for work times that takes every key as input, shows each bound item's
' IDataErrorInfo.Error in its row header, and answers an edit menu through ISupportsEdit. Copy and
' Delete fake keystrokes so the grid's own key handling does the work. Cut, Paste, Undo, Redo and
' ShowProperties do nothing, and the matching Can properties report False.
Imports MenuManagers

Public Class MyWorkTimesDataGridView
    Inherits DataGridView
    Implements ISupportsEdit

    ''' <summary>
    ''' Returning True for every key keeps arrows, Tab, Enter and Escape in the grid instead of
    ''' letting the form use them for navigation or default buttons.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Mono's grid does not ask the bound WorkTime for its broken rules (IDataErrorInfo), so they
    ''' are put on the row, whose header then shows them, each time the row is drawn.
    ''' </summary>
    Protected Overrides Sub OnRowPrePaint(ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs)
        ' TryCast gives Nothing for rows whose item lacks IDataErrorInfo, and also for rows with
        ' no bound item, such as the new-row placeholder; ErrorText is then left unchanged.
        Dim info As System.ComponentModel.IDataErrorInfo = TryCast(Rows(e.RowIndex).DataBoundItem, System.ComponentModel.IDataErrorInfo)
        ' The text is read again on every paint, so the header follows the item's current state
        ' once the row is redrawn.
        If info IsNot Nothing Then Rows(e.RowIndex).ErrorText = info.Error
        MyBase.OnRowPrePaint(e)
    End Sub

#Region " ISupportsEdit Implementation "

    Public ReadOnly Property CanCopy() As Boolean Implements MenuManagers.ISupportsEdit.CanCopy
        Get
            ' SelectedRows lists only fully selected rows, so selecting single cells does not
            ' enable Copy.
            If SelectedRows.Count > 0 Then Return True Else Return False
        End Get
    End Property

    Public ReadOnly Property CanCut() As Boolean Implements MenuManagers.ISupportsEdit.CanCut
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property CanDelete() As Boolean Implements MenuManagers.ISupportsEdit.CanDelete
        Get
            ' Uses the same whole-row rule as CanCopy.
            If SelectedRows.Count > 0 Then Return True Else Return False
        End Get
    End Property

    Public ReadOnly Property CanPaste() As Boolean Implements MenuManagers.ISupportsEdit.CanPaste
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean Implements MenuManagers.ISupportsEdit.CanRedo
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property CanSelectAll() As Boolean Implements MenuManagers.ISupportsEdit.CanSelectAll
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property CanShowProperties() As Boolean Implements MenuManagers.ISupportsEdit.CanShowProperties
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property CanUndo() As Boolean Implements MenuManagers.ISupportsEdit.CanUndo
        Get
            Return False
        End Get
    End Property

    Public Sub Copy() Implements MenuManagers.ISupportsEdit.Copy
        ' SendKeys sends the keystroke to whichever control has focus, so this copies only while
        ' the grid is focused.
        SendKeys.Send("^c")
    End Sub

    Public Sub Cut() Implements MenuManagers.ISupportsEdit.Cut
        ' not implemented
    End Sub

    Public Sub Delete() Implements MenuManagers.ISupportsEdit.Delete
        ' Like Copy, this relies on the focused grid handling the Delete key itself.
        SendKeys.Send("{DELETE}")
    End Sub

    Public Sub Paste() Implements MenuManagers.ISupportsEdit.Paste
        ' not implemented
    End Sub

    Public Sub Redo() Implements MenuManagers.ISupportsEdit.Redo
        ' not implemented
    End Sub

    Public ReadOnly Property RedoVisible() As Boolean Implements MenuManagers.ISupportsEdit.RedoVisible
        Get
            ' Reported visible even though CanRedo is always False.
            Return True
        End Get
    End Property

    Public Sub SelectAll() Implements MenuManagers.ISupportsEdit.SelectAll
        MyBase.SelectAll()
    End Sub

    Public Sub ShowProperties() Implements MenuManagers.ISupportsEdit.ShowProperties
        ' not implemented
    End Sub

    Public Sub Undo() Implements MenuManagers.ISupportsEdit.Undo
        ' not implemented
    End Sub

    Public ReadOnly Property UndoVisible() As Boolean Implements MenuManagers.ISupportsEdit.UndoVisible
        Get
            Return True
        End Get
    End Property

#End Region
End Class
