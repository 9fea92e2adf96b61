''' <summary>
''' Exposes the text control's edit commands to the shared edit menu through ISupportsEdit.
''' </summary>
Public Class MyTXTextControl
    Inherits TXTextControl.TextControl
    Implements MenuManagers.ISupportsEdit

#Region " ISupportsEdit Implementation "

    ''' <summary>
    ''' Property CanCopy.
    ''' </summary>
    ''' <value>Boolean value indicating whether the Copy 
    ''' operation is enabled and available.</value>
    Public ReadOnly Property CanCopy() As Boolean Implements MenuManagers.ISupportsEdit.CanCopy
        Get
            ' Copy only reads the document, so it is offered in any edit mode.
            Return MyBase.CanCopy
        End Get
    End Property

    ''' <summary>
    ''' Property CanCut.
    ''' </summary>
    ''' <value>Boolean value indicating whether the Cut
    ''' operation is enabled and available.</value>
    Public ReadOnly Property CanCut() As Boolean Implements MenuManagers.ISupportsEdit.CanCut
        Get
            ' Cut changes the document, so it needs both a selection and read-write mode.
            Return (MyBase.CanCopy AndAlso (MyBase.EditMode = TXTextControl.EditMode.ReadWrite))
        End Get
    End Property

    ''' <summary>
    ''' Property CanDelete.
    ''' </summary>
    ''' <value>Boolean value indicating whether the Delete
    ''' operation is enabled and available.</value>
    Public ReadOnly Property CanDelete() As Boolean Implements MenuManagers.ISupportsEdit.CanDelete
        Get
            ' Same rule as CanCut, since a delete also removes the selection.
            Return (MyBase.CanCopy AndAlso (MyBase.EditMode = TXTextControl.EditMode.ReadWrite))
        End Get
    End Property

    ''' <summary>
    ''' Property CanPaste.
    ''' </summary>
    ''' <value>Boolean value indicating whether the Paste
    ''' operation is enabled and available.</value>
    Public ReadOnly Property CanPaste() As Boolean Implements MenuManagers.ISupportsEdit.CanPaste
        Get
            ' Paste, undo and redo all change the document, so each is offered only in read-write
            ' mode.
            Return MyBase.CanPaste AndAlso MyBase.EditMode = TXTextControl.EditMode.ReadWrite
        End Get
    End Property

    ''' <summary>
    ''' Property CanRedo.
    ''' </summary>
    ''' <value>Boolean value indicating whether the Redo
    ''' operation is enabled and available.</value>
    Public ReadOnly Property CanRedo() As Boolean Implements MenuManagers.ISupportsEdit.CanRedo
        Get
            Return MyBase.CanRedo AndAlso MyBase.EditMode = TXTextControl.EditMode.ReadWrite
        End Get
    End Property

    ''' <summary>
    ''' Property CanSelectAll.
    ''' </summary>
    ''' <value>Boolean value indicating whether the Select All
    ''' operation is enabled and available.</value>
    Public ReadOnly Property CanSelectAll() As Boolean Implements MenuManagers.ISupportsEdit.CanSelectAll
        Get
            ' Select All only changes the selection, so it is always offered.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Property CanShowProperties.
    ''' </summary>
    ''' <value>Boolean value indicating whether the Properties
    ''' dialog option is enabled and available.</value>
    Public ReadOnly Property CanShowProperties() As Boolean Implements MenuManagers.ISupportsEdit.CanShowProperties
        Get
            ' This control has no properties dialog, and ShowProperties does nothing.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Property CanUndo.
    ''' </summary>
    ''' <value>Boolean value indicating whether the Undo
    ''' operation is enabled and available.</value>
    Public ReadOnly Property CanUndo() As Boolean Implements MenuManagers.ISupportsEdit.CanUndo
        Get
            Return MyBase.CanUndo AndAlso MyBase.EditMode = TXTextControl.EditMode.ReadWrite
        End Get
    End Property

    ''' <summary>
    ''' Sub Copy.
    ''' </summary>
    Public Sub Copy() Implements MenuManagers.ISupportsEdit.Copy
        MyBase.Copy()
    End Sub

    ''' <summary>
    ''' Sub Cut.
    ''' </summary>
    Public Sub Cut() Implements MenuManagers.ISupportsEdit.Cut
        MyBase.Cut()
    End Sub

    ''' <summary>
    ''' Sub Delete.
    ''' </summary>
    Public Sub Delete() Implements MenuManagers.ISupportsEdit.Delete
        ' Sends a Delete keystroke instead of calling a method, so the key goes to whatever
        ' control has focus when it is processed.
        SendKeys.Send("{DELETE}")
    End Sub

    ''' <summary>
    ''' Sub Paste.
    ''' </summary>
    Public Sub Paste() Implements MenuManagers.ISupportsEdit.Paste
        MyBase.Paste()
    End Sub

    ''' <summary>
    ''' Sub Redo.
    ''' </summary>
    Public Sub Redo() Implements MenuManagers.ISupportsEdit.Redo
        MyBase.Redo()
    End Sub

    ''' <summary>
    ''' Property RedoVisible.
    ''' </summary>
    ''' <value>Boolean value indicating whether the item which
    ''' executes the next Redo operation should be visible, or not.</value>
    Public ReadOnly Property RedoVisible() As Boolean Implements MenuManagers.ISupportsEdit.RedoVisible
        Get
            ' The Redo item always stays visible; CanRedo alone decides whether it is enabled.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Sub SelectAll.
    ''' </summary>
    Public Sub SelectAll() Implements MenuManagers.ISupportsEdit.SelectAll
        MyBase.SelectAll()
    End Sub

    ''' <summary>
    ''' Sub ShowProperties.
    ''' </summary>
    Public Sub ShowProperties() Implements MenuManagers.ISupportsEdit.ShowProperties
    End Sub

    ''' <summary>
    ''' Sub Undo.
    ''' </summary>
    Public Sub Undo() Implements MenuManagers.ISupportsEdit.Undo
        MyBase.Undo()
    End Sub

    ''' <summary>
    ''' Property UndoVisible.
    ''' </summary>
    ''' <value>Boolean value indicating whether the item which
    ''' executes the next Undo operation should be visible, or not.</value>
    Public ReadOnly Property UndoVisible() As Boolean Implements MenuManagers.ISupportsEdit.UndoVisible
        Get
            ' The Undo item always stays visible; CanUndo alone decides whether it is enabled.
            Return True
        End Get
    End Property

#End Region

End Class
