Imports System.Runtime.InteropServices
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Services
Imports Microsoft.Practices.ObjectBuilder
Imports Microsoft.Practices.CompositeUI.Commands
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports LordeNo.WinLibrary


''' <summary>
''' The main application form.
''' </summary>
Public Class MainForm
    Private workItem As WorkItem
    Private workItemTypeCatalog As IWorkItemTypeCatalogService

    ''' <summary>
    ''' Gates FormClosing. While False, every close attempt is cancelled and turned into a shutdown
    ''' request. Only the applicationshutdown and modulefailed subscriptions and the expiry check set it to True.
    ''' </summary>
    Private mOkToShutdown As Boolean = False

    ''' <summary>
    ''' Initializes a new instance of this class. Note that
    ''' Visual Studio uses this constructor when UI designing
    ''' this form.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Initializes a new instance of this class and passes in
    ''' some services.
    ''' </summary>
    ''' <param name="workItem">The main work item object.</param>
    ''' <param name="workItemTypeCatalog">The work item type catalog service.</param>
    <InjectionConstructor()> _
    Public Sub New(ByVal workItem As WorkItem, _
                   ByVal workItemTypeCatalog As IWorkItemTypeCatalogService)
        ' InitializeComponent runs before the services are stored.
        Me.New()

        Me.workItem = workItem
        Me.workItemTypeCatalog = workItemTypeCatalog
    End Sub

    ''' <summary>
    ''' This is the handler for the FileExit command.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">A EventArgs that contains the event data.</param>
    <CommandHandler("FileExit")> _
    Public Sub OnFileExit(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Exit goes through FormClosing, so it becomes a shutdown request rather than an
            ' immediate close.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' This is the handler for the HelpAbout command.
    ''' </summary>
    ''' <param name="sender">The sender.</param>
    ''' <param name="e">A EventArgs that contains the event data.</param>
    <CommandHandler("HelpAbout")> _
    Public Sub OnHelpAbout(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim AboutDialog As New AboutBox1()
            AboutDialog.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' This is the handler for the title update event
    ''' </summary>
    ''' <param name="e">A EventArgs that contains the event data.</param>
    <EventSubscription("topic://LordeNoWin/titleupdate", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnTitleUpdate(ByVal sender As Object, ByVal e As TitleEventArgs)
        Try
            'Catch a title update and update the window text with it
            Me.Text = e.TitleText
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' We want to wait for the application shutdown event before we close this form
    ''' </summary>
    ''' <param name="e">A EventArgs that contains the event data.</param>
    <EventSubscription("topic://LordeNoWin/applicationshutdown", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnApplicationShutdown(ByVal sender As Object, ByVal e As System.EventArgs)
        mOkToShutdown = True
        ' Close re-enters FormClosing, which now lets it through because the flag is already set.
        Me.Close()
    End Sub

    <EventSubscription("topic://LordeNoWin/modulefailed", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnModuleFailed(ByVal sender As Object, ByVal e As EventArgs)
        ' This does not close the form. It only lets the next Close skip the shutdown request,
        ' including the check in Load.
        mOkToShutdown = True
    End Sub

    ''' <summary>
    ''' Global scope lets subscribers in any work item receive the request.
    ''' </summary>
    <EventPublication("topic://LordeNoWin/applicationshutdownrequested", PublicationScope.Global)> _
    Public Event ApplicationShutdownRequestedEvent As EventHandler(Of System.EventArgs)

    ''' <summary>
    ''' ensure application shutdown is requested
    ''' </summary>
    Protected Overridable Sub OnApplicationShutdownRequested()
        RaiseEvent ApplicationShutdownRequestedEvent(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' This is the handler for the status update event
    ''' </summary>
    ''' <param name="e">A EventArgs that contains the event data.</param>
    <EventSubscription("topic://LordeNoWin/statusupdate", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnStatusUpdate(ByVal sender As Object, ByVal e As StatusEventArgs)
        Try
            'Catch a status update and update the status bar with it
            Me.ToolStripStatusLabel1.Text = e.StatusText
            Me.Cursor = e.Cursor
            ' This repaints the label and cursor while the UI thread is busy. Other queued
            ' messages also run here, so handlers may be re-entered.
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The first close is always vetoed so modules can shut down their workspaces. The form
        ' closes only when applicationshutdown comes back and calls Close again.
        If mOkToShutdown = False Then
            'stay around to shutdown workspaces and such
            e.Cancel = True
            OnApplicationShutdownRequested()
        End If
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Today > ApplicationConstants.ExpirationDate Then
            MessageBox.Show("This version of Telmevio Master Suite has expired. Please obtain the latest version at www.telmevio.com.")
            ' This Close also passes through FormClosing. With the flag False it is cancelled and
            ' a shutdown request is published instead, so the module can save or discard.
            Me.Close()
            ' Whatever the answer to that request, the expired shell closes below.
            mOkToShutdown = True
        End If

        ' A module failure signalled before Load, or the expiry, closes the form straight away.
        If mOkToShutdown Then
            Me.Close()
        End If
    End Sub
End Class
