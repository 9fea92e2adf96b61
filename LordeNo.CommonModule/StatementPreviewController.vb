' A Composite UI controller for the statement preview. Its WorkItem property returns the base work
' item cast to CommonWorkItem, or Nothing.
Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.WinForms
Imports LordeNo.Library

Public Class StatementPreviewController
    Inherits Controller

    Public Shadows ReadOnly Property WorkItem() As CommonWorkItem
        Get
            Return TryCast(MyBase.WorkItem, CommonWorkItem)
        End Get
    End Property

End Class
