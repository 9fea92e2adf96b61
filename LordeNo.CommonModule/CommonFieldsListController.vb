' Controller whose WorkItem property re-exposes the base work item cast to CommonWorkItem,
' returning Nothing when the base holds another type.
Option Explicit On
Option Strict On
Imports Microsoft.Practices.CompositeUI
Imports LordeNo.Library

Public Class CommonFieldsListController
    Inherits Controller

    Public Shadows ReadOnly Property WorkItem() As CommonWorkItem
        Get
            Return TryCast(MyBase.WorkItem, CommonWorkItem)
        End Get
    End Property

End Class
