' Smart part view that lists a workspace's CommonFields through a binding source. The builder
' injects a newly created controller through the write-only Controller property, and Initialize
' supplies the workspace whose list is bound.
Option Explicit On
Option Strict On
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder

Imports LordeNo.Library


<SmartPart()> _
Public Class CommonFieldsListView

#Region " Class level declarations "
    <CreateNew()> _
    Public WriteOnly Property Controller() As CommonFieldsListController
        Set(ByVal value As CommonFieldsListController)
            mController = value
        End Set
    End Property
    Private mController As CommonFieldsListController
    Private mObject As LordeNoWorkspace
#End Region

#Region " Constructor "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

    Public Sub Initialize(ByVal obj As LordeNoWorkspace)
        mObject = obj
        ' Clearing the data source first makes the binding source rebind even when the same list
        ' instance is assigned again.
        Me.CommonFieldBindingSource.DataSource = Nothing
        Me.CommonFieldBindingSource.DataSource = mObject.CommonFields
    End Sub

End Class
