' Exposes the inherited work item typed as CommonWorkItem, giving Nothing when it has another
' type.
Imports Microsoft.Practices.CompositeUI

Public Class WorkTimesListController
    Inherits Controller

    Public ReadOnly Property WorkItem() As CommonWorkItem
        Get
            Return TryCast(MyBase.WorkItem, CommonWorkItem)
        End Get
    End Property

End Class
