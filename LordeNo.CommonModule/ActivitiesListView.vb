Imports LordeNo.Library
Imports CslaC
Imports Microsoft.Practices.ObjectBuilder
Imports Microsoft.Practices.CompositeUI.SmartParts
Public Class ActivitiesListController
    Inherits Microsoft.Practices.CompositeUI.Controller

    Public Shadows ReadOnly Property WorkItem() As CommonWorkItem
        Get
            Return TryCast(MyBase.WorkItem, CommonWorkItem)
        End Get
    End Property
End Class

<SmartPart()> _
Public Class ActivitiesListView
    Private mController As ActivitiesListController
    Private mObject As LordeNo.Library.Application
    Private mView As BindingListView(Of Activity)

    <CreateNew()> _
    Public WriteOnly Property Controller() As ActivitiesListController
        Set(ByVal value As ActivitiesListController)
            mController = value
        End Set
    End Property

    Public Sub Initialize(ByVal obj As LordeNo.Library.Application)
        Me.Dock = DockStyle.Fill
        mObject = obj
        mView = New BindingListView(Of Activity)(mObject.Activitys)
        ' Sorts on the Activity property, the same name the grid column binds to.
        mView.Sort = "Activity ASC"
        Me.ActivitysBindingSource.DataSource = mView
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Disposing raises Disposed, which notifies the work item.
        Me.Dispose()
    End Sub

    Private Sub ActivitysDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles ActivitysDataGridView.CellEndEdit
        ' Ends the add of a typed new row at once. Mono's grid does not end it when it moves on to
        ' a fresh new row, and on the way cancels the typed row.
        Me.ActivitysBindingSource.EndEdit()
    End Sub

    Private Sub ActivitiesListView_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Mono's grid adds an item as soon as its new row is entered; those left blank are dropped
        ' once the list is no longer bound.
        Me.ActivitysBindingSource.DataSource = Nothing
        For Each blank As Activity In mObject.Activitys.Where(Function(a) a.IsNew AndAlso a.Activity = "").ToList
            mObject.Activitys.Remove(blank)
        Next
        ' Runs on every disposal, not only OK, and fails if the controller was never injected or
        ' its work item is not a CommonWorkItem.
        mController.WorkItem.ActivitiesListDisposed()
    End Sub
End Class
