''' <summary>
''' The shared Edit menu and the interface the edit-capable controls answer it through.
''' </summary>
Public NotInheritable Class MenuManagers

    ''' <summary>
    ''' Implemented by controls that take the Edit menu's commands.
    ''' </summary>
    Public Interface ISupportsEdit
        ''' <summary>
        ''' The Can* answers set which Edit items are enabled, and UndoVisible and RedoVisible set
        ''' whether Undo and Redo are shown; they are read afresh each time the menu opens.
        ''' </summary>
        ReadOnly Property CanUndo() As Boolean
        ReadOnly Property CanRedo() As Boolean
        ReadOnly Property CanCut() As Boolean
        ReadOnly Property CanCopy() As Boolean
        ReadOnly Property CanPaste() As Boolean
        ReadOnly Property CanDelete() As Boolean
        ReadOnly Property CanSelectAll() As Boolean
        ReadOnly Property CanShowProperties() As Boolean
        ReadOnly Property UndoVisible() As Boolean
        ReadOnly Property RedoVisible() As Boolean
        Sub Undo()
        Sub Redo()
        Sub Cut()
        Sub Copy()
        Sub Paste()
        Sub Delete()
        Sub SelectAll()
        Sub ShowProperties()
    End Interface

    ''' <summary>
    ''' Fills an Edit menu with the edit commands, enables them from the focused control's
    ''' ISupportsEdit answers when the menu opens and runs the chosen one on that control.
    ''' </summary>
    Public Class EditMenuManager

        ''' <summary>
        ''' ConnectMenus sets this field, and FocusedEditControl reads mEditMenu.Owner, so
        ''' ConnectMenus must run before the menu is opened or an item clicked.
        ''' </summary>
        Private mEditMenu As ToolStripMenuItem
        ''' <summary>
        ''' The items are WithEvents, so OnItemClick receives the clicks of all eight.
        ''' </summary>
        Private WithEvents mUndo As New ToolStripMenuItem("&Undo")
        Private WithEvents mRedo As New ToolStripMenuItem("&Redo")
        Private WithEvents mCut As New ToolStripMenuItem("Cu&t")
        Private WithEvents mCopy As New ToolStripMenuItem("&Copy")
        Private WithEvents mPaste As New ToolStripMenuItem("&Paste")
        Private WithEvents mDelete As New ToolStripMenuItem("&Delete")
        Private WithEvents mSelectAll As New ToolStripMenuItem("Select &All")
        Private WithEvents mProperties As New ToolStripMenuItem("P&roperties")

        Public Sub ConnectMenus(ByVal editMenu As ToolStripMenuItem)
            mEditMenu = editMenu
            ' The order is the undo group, the clipboard group, Select All, then Properties, with
            ' a separator between each group.
            editMenu.DropDownItems.AddRange(New ToolStripItem() {mUndo, mRedo, New ToolStripSeparator, _
                mCut, mCopy, mPaste, mDelete, New ToolStripSeparator, mSelectAll, New ToolStripSeparator, mProperties})
            ' The items' state is refreshed only when the drop-down opens, not as focus moves.
            AddHandler editMenu.DropDownOpening, AddressOf OnDropDownOpening
            ' Before the first opening there is no target, so Undo and Redo are shown and every
            ' item is disabled.
            UpdateItems(Nothing)
        End Sub

        ''' <summary>
        ''' The focused control of the menu's form, or the nearest parent of it, that supports edit.
        ''' </summary>
        Private Function FocusedEditControl() As ISupportsEdit
            Dim owner As Form = Nothing
            ' The menu item's Owner is its ToolStrip, and FindForm gives the form holding it;
            ' Form.ActiveForm is the fallback when the item has no owner yet or the strip is on no
            ' form.
            If mEditMenu.Owner IsNot Nothing Then owner = mEditMenu.Owner.FindForm()
            If owner Is Nothing Then owner = Form.ActiveForm
            If owner Is Nothing Then Return Nothing
            Dim ctl As Control = owner
            ' This descends the ActiveControl chain to the innermost focused control, for example
            ' form, then split container, then user control, then text box.
            Do While TypeOf ctl Is ContainerControl AndAlso CType(ctl, ContainerControl).ActiveControl IsNot Nothing
                ctl = CType(ctl, ContainerControl).ActiveControl
            Loop
            ' Climbing the parents means a focused child, such as a text box inside an
            ' ISupportsEdit user control, routes to that control; the innermost match wins.
            Do While ctl IsNot Nothing
                If TypeOf ctl Is ISupportsEdit Then Return CType(ctl, ISupportsEdit)
                ctl = ctl.Parent
            Loop
            Return Nothing
        End Function

        Private Sub OnDropDownOpening(ByVal sender As Object, ByVal e As EventArgs)
            UpdateItems(FocusedEditControl())
        End Sub

        Private Sub UpdateItems(ByVal target As ISupportsEdit)
            Dim has As Boolean = target IsNot Nothing
            ' With no target, Undo and Redo stay visible but disabled; a target can hide them.
            mUndo.Visible = Not has OrElse target.UndoVisible
            mRedo.Visible = Not has OrElse target.RedoVisible
            ' AndAlso short-circuits, so target is never touched when it is Nothing.
            mUndo.Enabled = has AndAlso target.CanUndo
            mRedo.Enabled = has AndAlso target.CanRedo
            mCut.Enabled = has AndAlso target.CanCut
            mCopy.Enabled = has AndAlso target.CanCopy
            mPaste.Enabled = has AndAlso target.CanPaste
            mDelete.Enabled = has AndAlso target.CanDelete
            mSelectAll.Enabled = has AndAlso target.CanSelectAll
            mProperties.Enabled = has AndAlso target.CanShowProperties
        End Sub

        Private Sub OnItemClick(ByVal sender As Object, ByVal e As EventArgs) Handles mUndo.Click, mRedo.Click, _
                mCut.Click, mCopy.Click, mPaste.Click, mDelete.Click, mSelectAll.Click, mProperties.Click
            ' The target is looked up again at click time, so the command goes to whatever is
            ' focused then; with no such control the click does nothing.
            Dim target As ISupportsEdit = FocusedEditControl()
            If target Is Nothing Then Exit Sub
            If sender Is mUndo Then
                target.Undo()
            ElseIf sender Is mRedo Then
                target.Redo()
            ElseIf sender Is mCut Then
                target.Cut()
            ElseIf sender Is mCopy Then
                target.Copy()
            ElseIf sender Is mPaste Then
                target.Paste()
            ElseIf sender Is mDelete Then
                target.Delete()
            ElseIf sender Is mSelectAll Then
                target.SelectAll()
            Else
                target.ShowProperties()
            End If
        End Sub
    End Class

End Class
