''' <summary>
''' Exposes the base work item typed as CommonWorkItem, or Nothing when it is another type.
''' </summary>
Public Class EditorDeck1Controller
    Inherits Microsoft.Practices.CompositeUI.Controller


    Public ReadOnly Property WorkItem() As CommonWorkItem
        Get
            Return TryCast(MyBase.WorkItem, CommonWorkItem)
        End Get
    End Property

End Class
