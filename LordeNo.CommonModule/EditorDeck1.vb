' A smart part view that fills its host on load. When a StatementBuilder tab in its tab workspace
' becomes active with its auto-merge button tagged "ON", it asks the controller's work item to
' render the preview again. The controller comes in through the CreateNew injection property, and
' the view reaches it only through that work item.
Imports Microsoft.Practices.CompositeUI.WinForms
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports LordeNo.Library
Imports LordeNo.WinLibrary

<SmartPart()> _
Partial Public Class EditorDeck1

    Private mController As EditorDeck1Controller


    <CreateNew()> _
    Public WriteOnly Property MyController() As EditorDeck1Controller
        Set(ByVal value As EditorDeck1Controller)
            Me.mController = value
        End Set
    End Property


    Private Sub EditorDeck1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Dock = DockStyle.Fill
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    Private Sub TabWorkspace1_SmartPartActivated(ByVal sender As Object, ByVal e As Microsoft.Practices.CompositeUI.SmartParts.WorkspaceEventArgs) Handles TabWorkspace1.SmartPartActivated
        Try
            If TypeOf e.SmartPart Is StatementBuilder Then
                With CType(e.SmartPart, StatementBuilder)
                    ' The auto-merge setting is carried by the tag string, not by a checked state.
                    If .AutoMergeTsb.Tag = "ON" Then
                        Me.mController.WorkItem.RenderPreview(False)
                    End If
                End With
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

End Class
