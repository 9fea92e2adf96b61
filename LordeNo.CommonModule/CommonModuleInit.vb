' Module initializer that creates a child CommonWorkItem under the injected root work item and
' runs it when the module loads.
Option Strict On
Option Explicit On

Imports Microsoft.Practices.CompositeUI


Public Class CommonModuleInit
    Inherits ModuleInit

    Private mWorkItem As WorkItem
    ''' <summary>
    ''' The root work item is injected here, so it is set before Load reads it.
    ''' </summary>
    <ServiceDependency()> _
    Public WriteOnly Property RootWorkItem() As WorkItem
        Set(ByVal Value As WorkItem)
            mWorkItem = Value
        End Set
    End Property

    Public Overrides Sub Load()
        MyBase.Load()

        Dim cwi As CommonWorkItem
        ' The child is registered under the ID "CommonWorkItem".
        cwi = mWorkItem.WorkItems.AddNew(Of CommonWorkItem)("CommonWorkItem")

        cwi.Run()

    End Sub

End Class
