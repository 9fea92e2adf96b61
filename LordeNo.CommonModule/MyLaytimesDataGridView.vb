' Extends the grid so it can serve the menu edit commands. Copy and Delete are enabled only while
' at least one whole row is selected, and they work by sending keystrokes so the grid's own key
' handling does the work. Cut, Paste, Undo, Redo and ShowProperties do nothing and report
' disabled, though Undo and Redo still report visible. The grid also claims every key as input and
' copies each bound item's error text onto its row before the row is painted.
Option Strict On
Imports System.Windows.Forms


Public Class MyLaytimesDataGridView
    Inherits System.Windows.Forms.DataGridView
    Implements MenuManagers.ISupportsEdit

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Returning True for every key keeps arrows, Tab and Enter in the grid's own handling instead
    ''' of letting the form treat them as dialog navigation keys.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Mono's grid does not ask the bound WorkTime for its broken rules (IDataErrorInfo), so they
    ''' are put on the row, whose header then shows them, each time the row is drawn.
    ''' </summary>
    Protected Overrides Sub OnRowPrePaint(ByVal e As System.Windows.Forms.DataGridViewRowPrePaintEventArgs)
        ' Rows with no bound item, or whose item lacks IDataErrorInfo, get Nothing here and keep
        ' their previous ErrorText.
        Dim info As System.ComponentModel.IDataErrorInfo = TryCast(Rows(e.RowIndex).DataBoundItem, System.ComponentModel.IDataErrorInfo)
        If info IsNot Nothing Then Rows(e.RowIndex).ErrorText = info.Error
        ' The error text is set before the base call, so the paint that follows already uses it.
        MyBase.OnRowPrePaint(e)
    End Sub

    Public ReadOnly Property CanCopy() As Boolean Implements MenuManagers.ISupportsEdit.CanCopy
        Get
            ' SelectedRows counts only fully selected rows, so selecting single cells leaves Copy
            ' disabled.
            If Me.SelectedRows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property CanCut() As Boolean Implements MenuManagers.ISupportsEdit.CanCut
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property CanDelete() As Boolean Implements MenuManagers.ISupportsEdit.CanDelete
        Get
            If Me.SelectedRows.Count > 0 Then
                Return True
            Else
                Return False
            End If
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
        ' Ctrl+C goes to whichever control has focus, so this copies from the grid only while it
        ' is focused.
        SendKeys.Send("^c")
    End Sub

    Public Sub Cut() Implements MenuManagers.ISupportsEdit.Cut
    End Sub

    Public Sub Delete() Implements MenuManagers.ISupportsEdit.Delete
        SendKeys.Send("{DELETE}")
    End Sub

    Public Sub Paste() Implements MenuManagers.ISupportsEdit.Paste
    End Sub

    Public Sub Redo() Implements MenuManagers.ISupportsEdit.Redo
    End Sub

    Public ReadOnly Property RedoVisible() As Boolean Implements MenuManagers.ISupportsEdit.RedoVisible
        Get
            Return True
        End Get
    End Property

    Public Sub SelectAll() Implements MenuManagers.ISupportsEdit.SelectAll
        ' MyBase is needed because this SelectAll shares the base method's name, and calling it
        ' unqualified would recurse.
        MyBase.SelectAll()
    End Sub

    Public Sub ShowProperties() Implements MenuManagers.ISupportsEdit.ShowProperties
    End Sub

    Public Sub Undo() Implements MenuManagers.ISupportsEdit.Undo
    End Sub

    ''' <summary>
    ''' Visible while CanUndo is False, so the menu item shows but stays disabled.
    ''' </summary>
    Public ReadOnly Property UndoVisible() As Boolean Implements MenuManagers.ISupportsEdit.UndoVisible
        Get
            Return True
        End Get
    End Property

End Class
