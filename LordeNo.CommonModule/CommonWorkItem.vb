Imports System.Text
Imports LordeNo.Library
Imports LordeNo.WinLibrary
Imports LordeNo.CommonModule.com.telmevio.downloads
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Threading
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.Commands
Imports Microsoft.Practices.CompositeUI.EventBroker

''' <summary>
''' Work item that runs one editing session over a single statement or template. At run start it
''' loads application options, chooses SOF or Laytime mode from the assembly name, builds menus
''' bound to named commands, checks for updates and opens a file. Command handlers then create,
''' open, save, close, merge, export and upload the workspace held in mLordeNoWorkspace.
''' BirthWorkspace and KillWorkspace switch the command states to match whether a workspace is open.
''' </summary>
Public Class CommonWorkItem
    Inherits WorkItem

#Region " Properties "
    ''' <summary>
    ''' Main shell workspace, looked up in OnRunStarted. BirthWorkspace activates the editor deck in
    ''' it, so it must be set before any workspace is opened.
    ''' </summary>
    Private mWorkspace As Microsoft.Practices.CompositeUI.SmartParts.IWorkspace
    ''' <summary>
    ''' The one open statement or template, or Nothing when none is open. EndAllEdits, SaveWorkspace
    ''' and similar methods read it without a check, so they rely on KillWorkspace disabling their
    ''' commands while it is Nothing.
    ''' </summary>
    Private mLordeNoWorkspace As LordeNoWorkspace
    ''' <summary>
    ''' Result of the last WelcomeForm run. GetSubscriptionType reads its Status, and Nothing counts
    ''' as no subscription.
    ''' </summary>
    Private mSubscription As Subscription
    ''' <summary>
    ''' Persisted application object holding options, the activity list, common fields, default
    ''' templates and the email address. StoreApplication writes it back to file after each change
    ''' that must outlast the session.
    ''' </summary>
    Private mApplication As LordeNo.Library.Application
    ''' <summary>
    ''' Set once in OnRunStarted. Menus, dialogs, saving and subscription checks all read it to
    ''' choose between SOF and Laytime behaviour.
    ''' </summary>
    Private mApplicationMode As ApplicationModes
    ''' <summary>
    ''' Path of the open template file. It is empty for a new or closed template, which makes
    ''' OnSaveTemplate ask for a name.
    ''' </summary>
    Private mTemplateFilename As String = ""
    ''' <summary>
    ''' Path chosen by OnSaveWorkspace or OnSaveTemplate and consumed by StoreStatement or
    ''' StoreTemplate, which clear it after writing.
    ''' </summary>
    Private mProposedFilename As String = ""
#End Region

#Region " Methods - Base "
    ''' <summary>
    ''' Startup sequence. Every later step reads mApplication, so the first block must succeed
    ''' before anything else runs; if it fails, the handler reports the step recorded in CurrentStep
    ''' and raises the module-failed event.
    ''' </summary>
    Protected Overrides Sub OnRunStarted()
        Try
            ' Holds the last step begun or finished, so the error handler can say how far the load
            ' got.
            Dim CurrentStep As String = ""
            Try
                CurrentStep = "Reading application object from file."
                mApplication = LordeNo.Library.Application.GetApplication

                CurrentStep = "Application object successfully read from file."
                ' Exactly "SOF Master" selects SOF mode; any other assembly name selects Laytime
                ' mode.
                If My.Application.Info.AssemblyName = "SOF Master" Then
                    mApplicationMode = ApplicationModes.SOF
                Else
                    mApplicationMode = ApplicationModes.Laytime
                End If

                ' Each of these four options is given a default while it is still blank, so later
                ' code can read them without checking for blank values.
                If mApplication.AppOptions.GetItem("AutoMergeOn").Value = "" Then
                    mApplication.AppOptions.GetItem("AutoMergeOn").Value = True
                End If

                If mApplication.AppOptions.GetItem("InstallationGUID").Value = "" Then
                    ' A random GUID identifies this installation in every service call made by
                    ' LogActivity, OnEditUserFeedback and OnGetNotices.
                    mApplication.AppOptions.GetItem("InstallationGUID").Value = Guid.NewGuid().ToString
                End If

                If mApplication.AppOptions.GetItem("VersionExpires").Value = "" Then
                    ' On first run the expiry is set 15 days from today and stored as a long date
                    ' string; a first launch on the 1st of a month stores the 16th.
                    ' CheckForUpdates later converts this text back to a Date.
                    mApplication.AppOptions.GetItem("VersionExpires").Value = DateAdd(DateInterval.Day, 15, Today).ToLongDateString
                End If

                If mApplication.AppOptions.GetItem("AvailableVersion").Value = "" Then
                    ' Placeholder version until CheckForUpdates records the server's number.
                    mApplication.AppOptions.GetItem("AvailableVersion").Value = "1.0.0.0"
                End If

                CurrentStep = "Storing application object to file."
                ' The defaults are written before menus and network calls run, so they are kept
                ' even if a later step fails.
                StoreApplication()
                CurrentStep = "Application object successfully stored to file."
            Catch ex As Exception
                ErrorHandling.DisplayError(ex)
                ErrorHandling.DisplayAltErrorMsg(CurrentStep)
                ErrorHandling.DisplayAltErrorMsg(ex.StackTrace)
                ' Tells listeners the module could not start, then stops; no menus or workspace
                ' have been created yet.
                OnModuleFailed()
                Exit Sub
            End Try

            'Add menu items
            AddMenuItems()

            ' Options are stored before and after the update check. That way both the startup
            ' state and the available version, expiry date and expired flag set by CheckForUpdates
            ' reach the file.
            StoreApplication()
            ' Background mode with prompting: a dialog appears only if the server is unreachable
            ' or reports a different version, and no "no updates" message is shown at startup.
            CheckForUpdates(False, True, True)
            StoreApplication()
            LogActivity("Program launched")

            ' CheckForUpdates has just written VersionExpired, so this check sees the result of
            ' the current launch. An expired version shows the details and stops the module before
            ' any file is opened.
            If mApplication.AppOptions.GetItem("VersionExpired").Value = "True" Then
                MessageBox.Show("This version of the program has expired. You must install the latest version." & _
                    vbCr & vbCr & "Visit www.telmevio.com or be sure you are connected to the internet and re-launch the program in order to install the latest version." & _
                    vbCr & vbCr & "The program will shutdown now." & vbCr & vbCr & "Available version: " & _
                     mApplication.AppOptions.GetItem("AvailableVersion").Value & vbCr & "Your version: " & _
                    My.Application.Info.Version.ToString & _
                    vbCr & "Your version expired on: " & mApplication.AppOptions.GetItem("VersionExpires").Value, _
                "Expired Version", MessageBoxButtons.OK)

                OnModuleFailed()
                Exit Sub
            End If

            ' The editor deck is shown in the main workspace before any file is loaded, because
            ' BirthWorkspace adds tabs to it and activates it.
            mWorkspace = RootWorkItem.Workspaces.Item(LordeNo.WinLibrary.WorkspaceConstants.MAIN)
            mWorkspace.Show(GetEditorDeck)

            'Open a file at startup if we have been passed one in the command line...
            Dim FilePathArray() As String = System.Environment.GetCommandLineArgs
            Try
                ' GetCommandLineArgs puts the executable path at index 0, so a length of 2 means
                ' exactly one argument. More arguments fall through to the no-file branch.
                If FilePathArray.Length = 2 Then
                    'We have a file...try to open it...
                    Dim LoadPath As String = Right(FilePathArray(1), Len(FilePathArray(1)) - 4)
                    Dim PathType As String = Left(FilePathArray(1), 3)
                    Dim FileExtension As String = Utilities.ParseFileExtension(LoadPath)
                    Dim NewInstance As Boolean = False
                    ' The extension selects the workspace type and which recent-file option is set
                    ' or cleared.
                    Select Case FileExtension
                        Case "sfd"
                            ' An sfd file does not open a document. A blank Laytime statement is
                            ' created, and its data are fetched using the public key found in the
                            ' file.
                            SetLordeNoWorkspace("", LordeNoWorkspace.WorkspaceTypes.Laytime)
                            'Assume that the file coming in is a standardized xml weathr facts file for now...
                            Dim ds As New dsSoFDataLoader
                            ds.ReadXml(LoadPath)
                            ' Only the first row of the loaded data set is used. A file with no
                            ' rows throws here, and since that message lacks the load-error
                            ' prefix, the outer handler displays it.
                            Dim DataRow As dsSoFDataLoader.SoFDataLoaderRow = DirectCast(ds.SoFDataLoader.Rows(0), dsSoFDataLoader.SoFDataLoaderRow)
                            Dim MasterLink As String = DataRow.SoFReportPublicKey
                            mLordeNoWorkspace.UpdateSoFReport(MasterLink)
                            ' No file exists yet for this statement, so the recent laytime path is
                            ' cleared and the first save asks for a name.
                            mApplication.AppOptions.GetItem("RecentLaytimeFile").Value = ""
                        Case "sfm"
                            SetLordeNoWorkspace(LoadPath, LordeNoWorkspace.WorkspaceTypes.SOF)
                            ' Recording the path lets a plain Save write back to this file and
                            ' lets the title show its name.
                            mApplication.AppOptions.GetItem("RecentSOFFile").Value = LoadPath
                        Case "sft"
                            Select Case PathType
                                ' "ope" opens the template itself for editing; "new" starts an
                                ' unsaved statement from it.
                                Case "ope"
                                    SetLordeNoWorkspace(LoadPath, LordeNoWorkspace.WorkspaceTypes.SOFTemplate)
                                    mTemplateFilename = LoadPath
                                Case "new"
                                    SetLordeNoWorkspace("", LordeNoWorkspace.WorkspaceTypes.SOF)
                                    ' ReLoadTemplate replaces the default statement text, which
                                    ' SetLordeNoWorkspace put in for a new document, with the
                                    ' template from the file.
                                    mLordeNoWorkspace.ReLoadTemplate(LoadPath)
                                    NewInstance = True
                                    ' New statements start with one empty activity row, as in
                                    ' NewWorkspace.
                                    mLordeNoWorkspace.WorkTimes.AddNew()
                            End Select
                            ' Cleared in both cases: an opened template is tracked in
                            ' mTemplateFilename, and a new statement has no file yet.
                            mApplication.AppOptions.GetItem("RecentSOFFile").Value = ""
                        Case "lym"
                            SetLordeNoWorkspace(LoadPath, LordeNoWorkspace.WorkspaceTypes.Laytime)
                            mApplication.AppOptions.GetItem("RecentLaytimeFile").Value = LoadPath
                        Case "lyt"
                            Select Case PathType
                                Case "ope"
                                    SetLordeNoWorkspace(LoadPath, LordeNoWorkspace.WorkspaceTypes.LaytimeTemplate)
                                    mTemplateFilename = LoadPath
                                Case "new"
                                    SetLordeNoWorkspace("", LordeNoWorkspace.WorkspaceTypes.Laytime)
                                    mLordeNoWorkspace.ReLoadTemplate(LoadPath)
                                    NewInstance = True
                                    mLordeNoWorkspace.WorkTimes.AddNew()
                            End Select
                            mApplication.AppOptions.GetItem("RecentLaytimeFile").Value = ""
                    End Select

                    ' Builds the tabs and sets command states for the workspace just loaded.
                    BirthWorkspace()
                    ' A statement started from a template on the command line makes that
                    ' template's text the default for later new statements. The builder's document
                    ' is read after BirthWorkspace has set its text.
                    If NewInstance Then
                        If mApplicationMode = ApplicationModes.SOF Then
                            mApplication.SoFTemplate = GetStatementBuilder.Document
                        Else
                            mApplication.LaytimeTemplate = GetStatementBuilder.Document
                        End If
                    End If
                Else
                    'There is no file in the command line.
                    'What do we do now?  Existing behavior is open the most recent
                    'statement, or template if no statement in the most recent list
                    'of statements is found.
                    Select Case mApplicationMode
                        Case ApplicationModes.Laytime
                            ' With no argument, the last statement file of the current mode is
                            ' reopened. If none is recorded, the workspace area is closed and the
                            ' commands are left in their no-document state.
                            If Len(mApplication.AppOptions.GetItem("RecentLaytimeFile").Value) > 0 Then
                                SetLordeNoWorkspace(mApplication.AppOptions.GetItem("RecentLaytimeFile").Value, LordeNoWorkspace.WorkspaceTypes.Laytime)
                                BirthWorkspace()
                            Else
                                ' KillWorkspace also clears both recent-file options and stores
                                ' the application.
                                KillWorkspace()
                            End If
                        Case ApplicationModes.SOF
                            If Len(mApplication.AppOptions.GetItem("RecentSOFFile").Value) > 0 Then
                                SetLordeNoWorkspace(mApplication.AppOptions.GetItem("RecentSOFFile").Value, LordeNoWorkspace.WorkspaceTypes.SOF)
                                BirthWorkspace()
                            Else
                                KillWorkspace()
                            End If
                    End Select
                End If

                ' Notices are fetched quietly: a message box appears only when the server returns
                ' a notice or the request fails.
                OnGetNotices(False)

                ' Laytime mode validates the subscription after the document is open. A level of 0
                ' (no subscription, or a status other than "New" or "Active") stops the module.
                If mApplicationMode = ApplicationModes.Laytime Then
                    ValidateSubscription()
                    If GetSubscriptionType() = 0 Then
                        OnModuleFailed()
                        Exit Sub
                    End If
                End If

            Catch ex As Exception
                ' Any failure here closes whatever was partly opened. A message beginning "Error
                ' loading file" comes from SetLordeNoWorkspace, whose prefix is exactly these 18
                ' characters. Startup then ends quietly with no document open; every other
                ' exception goes to the outer handler, which displays it.
                KillWorkspace()
                If Left(ex.Message, 18) = "Error loading file" Then
                    Exit Sub
                Else
                    Throw ex
                End If
            End Try
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
            Exit Sub
        Finally
            ' Runs on every exit path, including the early returns, so the wait cursor set during
            ' loading is always reset.
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    'Status text and title text handling.
    <EventPublication("topic://LordeNoWin/statusupdate", PublicationScope.Global)> _
    Public Event UpdateStatusTextEvent As EventHandler(Of StatusEventArgs)
    ''' <summary>
    ''' Raised by OnTitleTextUpdate. Global publication scope lets subscribers anywhere in the
    ''' application receive the new title.
    ''' </summary>
    <EventPublication("topic://LordeNoWin/titleupdate", PublicationScope.Global)> _
    Public Event UpdateTitleTextEvent As EventHandler(Of TitleEventArgs)

    ''' <summary>
    ''' Runs on the UI thread and appends the text of an activity added elsewhere to the
    ''' application's master activity list. The list reaches disk only on the next StoreApplication.
    ''' </summary>
    <EventSubscription("topic://LordeNoWin/activityadded", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnActivityAdded(ByVal sender As Object, ByVal e As ActivityAddedEventArgs)
        'This text is being raised from the activities list.  It would be nice
        'if control never leaves the core for that but hey.
        mApplication.Activitys.Add(e.ActivityAddedText)
    End Sub

    ''' <summary>
    ''' Raised by OnApplicationShutdown once the save prompt has been passed and the workspace
    ''' closed. PurchaseSubscription also raises it directly when no subscription is validated.
    ''' </summary>
    <EventPublication("topic://LordeNoWin/applicationshutdown", PublicationScope.Global)> _
    Public Event ApplicationShutdownEvent As EventHandler(Of EventArgs)
    ''' <summary>
    ''' Raised when startup cannot continue: the application object fails to load, the version has
    ''' expired, or a Laytime run has no valid subscription.
    ''' </summary>
    <EventPublication("topic://LordeNoWin/modulefailed", PublicationScope.Global)> _
    Public Event ModuleFailedEvent As EventHandler(Of EventArgs)

    Protected Overridable Sub OnApplicationShutdown()
        RaiseEvent ApplicationShutdownEvent(Me, New EventArgs)
    End Sub

    Protected Overridable Sub OnModuleFailed()
        RaiseEvent ModuleFailedEvent(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Handles a shutdown request on the UI thread. Edits are committed first so IsDirty reflects
    ''' typed values. No discards changes; Cancel, or a cancelled save dialog, returns without
    ''' raising the shutdown event, so the program keeps running.
    ''' </summary>
    <EventSubscription("topic://LordeNoWin/applicationshutdownrequested", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnApplicationShutdownRequested(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If Not mLordeNoWorkspace Is Nothing Then
                EndAllEdits()
                If mLordeNoWorkspace.IsDirty Then
                    'Save?
                    Select Case MessageBox.Show("Do you want to save your changes?", "Save changes?", MessageBoxButtons.YesNoCancel)
                        Case DialogResult.Yes
                            ' Templates and statements are saved by different routines, and each
                            ' returns False only when the user cancels its file dialog.
                            If Not If(mLordeNoWorkspace.IsTemplate, OnSaveTemplate(False), OnSaveWorkspace(False)) Then
                                Exit Sub 'Exit if no file is selected
                            End If
                        Case DialogResult.Cancel
                            Exit Sub
                    End Select
                End If
                ' KillWorkspace clears both recent-file options and stores them, so the file
                ' closed here is not reopened automatically at the next launch.
                KillWorkspace()
            End If
            ' The exit feedback prompt runs before shutdown is announced, and it swallows its own
            ' errors.
            OnEditUserFeedback("Program Exit")
            OnApplicationShutdown()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Each status update carries a cursor. Callers pass WaitCursor at the start of long work, then
    ''' an empty text with Cursors.Default to clear it.
    ''' </summary>
    Protected Overridable Sub OnStatusTextUpdate(ByVal newText As String, ByVal cursor As System.Windows.Forms.Cursor)
        RaiseEvent UpdateStatusTextEvent(Me, New StatusEventArgs(newText, cursor))
    End Sub

    Protected Overridable Sub OnTitleTextUpdate(ByVal newText As String)
        RaiseEvent UpdateTitleTextEvent(Me, New TitleEventArgs(newText))
    End Sub

    ''' <summary>
    ''' The title depends on the workspace type. Statements show the file name from the recent-file
    ''' option of their type, templates use mTemplateFilename, and ParseFilename returns "Untitled"
    ''' for an empty name.
    ''' </summary>
    Private Sub SetTitleText()
        If mLordeNoWorkspace Is Nothing Then
            OnTitleTextUpdate(My.Application.Info.AssemblyName)
        Else
            Select Case mLordeNoWorkspace.WorkspaceType
                Case LordeNoWorkspace.WorkspaceTypes.Laytime
                    OnTitleTextUpdate("Laytime Master - Laytime Statement - " & ParseFilename(mApplication.AppOptions.GetItem("RecentLaytimeFile").Value))
                Case LordeNoWorkspace.WorkspaceTypes.SOF
                    OnTitleTextUpdate("SOF Master - Statement of Facts - " & ParseFilename(mApplication.AppOptions.GetItem("RecentSOFFile").Value))
                Case LordeNoWorkspace.WorkspaceTypes.LaytimeTemplate
                    OnTitleTextUpdate("Laytime Master - Laytime Template - " & ParseFilename(mTemplateFilename))
                Case LordeNoWorkspace.WorkspaceTypes.SOFTemplate
                    OnTitleTextUpdate("SOF Master - Statement of Facts Template - " & ParseFilename(mTemplateFilename))
                Case Else
                    OnTitleTextUpdate(My.Application.Info.AssemblyName)
            End Select
        End If
    End Sub

    Public Sub SetStatusText(ByVal newText As String, ByVal cursor As System.Windows.Forms.Cursor)
        OnStatusTextUpdate(newText, cursor)
    End Sub

    Public Sub SetTitleText(ByVal newText As String)
        OnTitleTextUpdate(newText)
    End Sub

    ''' <summary>
    ''' Each menu item and toolbar button is bound to a named command through AddInvoker. Changing
    ''' that command's status in BirthWorkspace or KillWorkspace therefore changes every item bound
    ''' to it.
    ''' </summary>
    Private Sub AddMenuItems()
        'This routine starts the menus for the program.  Popups get a _
        'command source, all else gets a command.

        'Help menu
        UIExtensionSites(UIExtConstants.HELPDD).Add(New ToolStripSeparator)

        Dim Mni As ToolStripMenuItem
        Mni = New ToolStripMenuItem("&Quickstart Video")
        Mni.Enabled = True
        Mni.Name = "HelpQuickstart"
        UIExtensionSites(UIExtConstants.HELPDD).Add(Mni)
        Commands("Quickstart").AddInvoker(Mni, "Click")

        UIExtensionSites(UIExtConstants.HELPDD).Add(New ToolStripSeparator)

        Mni = New ToolStripMenuItem("Send &Feedback to Telmevio")
        Mni.Enabled = True
        Mni.Name = "HelpFeedback"
        UIExtensionSites(UIExtConstants.HELPDD).Add(Mni)
        Commands("Feedback").AddInvoker(Mni, "Click")

        Mni = New ToolStripMenuItem("Check for &Notices")
        Mni.Enabled = True
        Mni.Name = "HelpNotices"
        UIExtensionSites(UIExtConstants.HELPDD).Add(Mni)
        Commands("GetNotices").AddInvoker(Mni, "Click")

        ' Purchase and download items exist only in Laytime mode, and upload items only in SOF
        ' mode; Master mode gets neither.
        If mApplicationMode = ApplicationModes.Laytime Then
            Mni = New ToolStripMenuItem("&Purchase Subscription")
            Mni.Name = "HelpPurchaseSubscription"
            UIExtensionSites(UIExtConstants.HELPDD).Add(Mni)
            Commands("PurchaseSubscription").AddInvoker(Mni, "Click")
        End If

        'Web Tools Menu
        Mni = New ToolStripMenuItem("&Web Tools") 'Lazy way to get around display problems with a dropdown button.
        Mni.Name = "WebToolsMenu"
        UIExtensionSites(UIExtConstants.EDIT).Add(Mni)
        ' The new item's drop-down list is registered as a site so later items can be added to it
        ' by name. Registration must come before the first Add to that site.
        UIExtensionSites.RegisterSite(UIExtConstants.WebToolsDD, Mni.DropDownItems)

        Mni = New ToolStripMenuItem("&Visit Website")
        Mni.Enabled = True
        Mni.Name = "WebToolsVisitWebsite"
        UIExtensionSites(UIExtConstants.WebToolsDD).Add(Mni)
        Commands("VisitWebsite").AddInvoker(Mni, "Click")
        If mApplicationMode = ApplicationModes.Laytime Then
            Mni = New ToolStripMenuItem("&Get Shared Statement Data")
            Mni.Name = "WebToolsUpdate"
            UIExtensionSites(UIExtConstants.WebToolsDD).Add(Mni)
            Commands("UpdateData").AddInvoker(Mni, "Click")
        End If
        If mApplicationMode = ApplicationModes.SOF Then
            Mni = New ToolStripMenuItem("&Send Statement Data for Sharing")
            Mni.Name = "WebToolsUpload"
            UIExtensionSites(UIExtConstants.WebToolsDD).Add(Mni)
            Commands("UploadData").AddInvoker(Mni, "Click")
        End If
        Mni = New ToolStripMenuItem("&Check for Program Update")
        Mni.Enabled = True
        Mni.Name = "WebToolsProgramUpdate"
        UIExtensionSites(UIExtConstants.WebToolsDD).Add(Mni)
        Commands("UpdateProgram").AddInvoker(Mni, "Click")

        'Statement menu
        Mni = New ToolStripMenuItem("&Statement")
        Mni.Name = "StatementMenu"
        UIExtensionSites(UIExtConstants.EDIT).Add(Mni)
        ' Same pattern for the Statement menu, registered under the literal name "StatementMenu".
        UIExtensionSites.RegisterSite("StatementMenu", Mni.DropDownItems)

        Mni = New ToolStripMenuItem("S&witch Template...", My.Resources.LoadTemplate)
        Mni.Enabled = True
        Mni.Name = "StatementSwitchTemplate"
        UIExtensionSites("StatementMenu").Add(Mni)
        Commands("SwitchTemplate").AddInvoker(Mni, "Click")

        'File...View/Manage subitems
        UIExtensionSites(UIExtConstants.FILEDD).Add(New ToolStripSeparator)

        Mni = New ToolStripMenuItem("Edit Master Activity List")
        Mni.Name = "FileEditActivitiesList"
        UIExtensionSites(UIExtConstants.FILEDD).Add(Mni)
        Commands("EditActivitiesList").AddInvoker(Mni, "Click")

        UIExtensionSites(UIExtConstants.FILEDD).Add(New ToolStripSeparator)

        Mni = New ToolStripMenuItem("E&xport")
        Mni.Name = "FileExportMni"
        UIExtensionSites(UIExtConstants.FILEDD).Add(Mni)

        ' Export sub-items go straight into the Export item's drop-down rather than through a
        ' site.
        Dim Mni1 As ToolStripMenuItem
        Mni1 = New ToolStripMenuItem("&PDF Format", My.Resources.ExportPDF)
        Mni1.Name = "FileExportPDF"
        Mni.DropDownItems.Add(Mni1)
        Commands("ExportPDF").AddInvoker(Mni1, "Click")

        Mni1 = New ToolStripMenuItem("&DOC Format", My.Resources.ExportDOC)
        Mni1.Name = "FileExportDOC"
        Mni.DropDownItems.Add(Mni1)
        Commands("ExportDOC").AddInvoker(Mni1, "Click")

        Mni1 = New ToolStripMenuItem("&Rich Text Format", My.Resources.ExportRTF)
        Mni1.Name = "FileExportRTF"
        Mni.DropDownItems.Add(Mni1)
        Commands("ExportRTF").AddInvoker(Mni1, "Click")

        Mni = New ToolStripMenuItem("Page Set&up")
        Mni.Name = "FilePageSetupMni"
        UIExtensionSites(UIExtConstants.FILEDD).Add(Mni)
        Commands("PageSetup").AddInvoker(Mni, "Click")

        Mni = New ToolStripMenuItem("&Print", My.Resources.PrintHS)
        Mni.Name = "FilePrintMni"
        UIExtensionSites(UIExtConstants.FILEDD).Add(Mni)
        Commands("PrintStatement").AddInvoker(Mni, "Click")

        UIExtensionSites(UIExtConstants.FILEDD).Add(New ToolStripSeparator)

        Mni = New ToolStripMenuItem("Save &As...")
        Mni.Name = "FileSaveAs"
        UIExtensionSites(UIExtConstants.FILEDD).Add(Mni)
        Commands("SaveAsWorkspace").AddInvoker(Mni, "Click")

        Mni = New ToolStripMenuItem("&Save", My.Resources.saveHS)
        Mni.Name = "FileSaveMni"
        ' The Ctrl+S, Ctrl+O and Ctrl+N shortcuts fire the same commands as the Save, Open and New
        ' items.
        Mni.ShortcutKeys = Keys.Control Or Keys.S
        UIExtensionSites(UIExtConstants.FILEDD).Add(Mni)
        Commands("SaveWorkspace").AddInvoker(Mni, "Click")

        UIExtensionSites(UIExtConstants.FILEDD).Add(New ToolStripSeparator)

        Mni = New ToolStripMenuItem("&Close")
        Mni.Name = "FileClose"
        UIExtensionSites(UIExtConstants.FILEDD).Add(Mni)
        Commands("CloseWorkspace").AddInvoker(Mni, "Click")

        Mni = New ToolStripMenuItem("&Open", My.Resources.openHS)
        Mni.Name = "FileOpenMni"
        Mni.ShortcutKeys = Keys.Control Or Keys.O
        UIExtensionSites(UIExtConstants.FILEDD).Add(Mni)
        Commands("OpenWorkspace").AddInvoker(Mni, "Click")

        Mni = New ToolStripMenuItem("&New Statement", My.Resources.NewDocumentHS)
        Mni.Name = "FileNewMni"
        Mni.ShortcutKeys = Keys.Control Or Keys.N
        UIExtensionSites(UIExtConstants.FILEDD).Add(Mni)
        Commands("NewWorkspace").AddInvoker(Mni, "Click")

        'Add our toolbar buttons
        Dim TSB As ToolStripButton
        ' Toolbar buttons reuse the menu items' command names, so each button and its menu item
        ' are enabled and disabled together.
        TSB = New ToolStripButton(My.Resources.NewDocumentHS)
        TSB.Name = "FileNewTsb"
        TSB.ToolTipText = "New Statement"
        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
        Commands("NewWorkspace").AddInvoker(TSB, "Click")

        TSB = New ToolStripButton(My.Resources.openHS)
        TSB.Name = "FileOpenTsb"
        TSB.ToolTipText = "Open"
        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
        Commands("OpenWorkspace").AddInvoker(TSB, "Click")

        TSB = New ToolStripButton(My.Resources.saveHS)
        TSB.Name = "FileSaveTsb"
        TSB.ToolTipText = "Save"
        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(New ToolStripSeparator)
        Commands("SaveWorkspace").AddInvoker(TSB, "Click")

        TSB = New ToolStripButton(My.Resources.PrintHS)
        TSB.Name = "FilePrintTsb"
        TSB.ToolTipText = "Print"
        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
        Commands("PrintStatement").AddInvoker(TSB, "Click")

        TSB = New ToolStripButton(My.Resources.ExportPDF)
        TSB.Name = "FileExportPDF"
        TSB.ToolTipText = "Export to PDF"
        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
        Commands("ExportPDF").AddInvoker(TSB, "Click")

        TSB = New ToolStripButton(My.Resources.ExportDOC)
        TSB.Name = "FileExportDOC"
        TSB.ToolTipText = "Export to DOC Format"
        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
        Commands("ExportDOC").AddInvoker(TSB, "Click")

        TSB = New ToolStripButton(My.Resources.ExportRTF)
        TSB.Name = "FileExportRTF"
        TSB.ToolTipText = "Export to Rich Text Format"
        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
        Commands("ExportRTF").AddInvoker(TSB, "Click")

        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(New ToolStripSeparator)

        TSB = New ToolStripButton(My.Resources.LoadTemplate)
        TSB.Name = "StatementSwitchTemplate"
        TSB.ToolTipText = "Switch Template..."
        UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
        Commands("SwitchTemplate").AddInvoker(TSB, "Click")

        ' The MasterLink button follows the same mode split as the Web Tools items.
        If mApplicationMode = ApplicationModes.Laytime Then
            TSB = New ToolStripButton(My.Resources.UploadData)
            TSB.Name = "UpdateData"
            TSB.ToolTipText = "Get Shared Statement Data"
            TSB.Text = "MasterLink: Download Shared Statement Data"
            UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
            Commands("UpdateData").AddInvoker(TSB, "Click")
        End If
        If mApplicationMode = ApplicationModes.SOF Then
            TSB = New ToolStripButton(My.Resources.UploadData)
            TSB.Name = "UploadData"
            TSB.ToolTipText = "Send Statement Data for Sharing"
            TSB.Text = "MasterLink: Upload Statement Data for Sharing"
            UIExtensionSites(UIExtConstants.TOOLSTRIP).Add(TSB)
            Commands("UploadData").AddInvoker(TSB, "Click")
        End If
    End Sub

    ''' <summary>
    ''' Requires an open workspace. It flags the statement text as changed, so the next export shows
    ''' the re-merge notice.
    ''' </summary>
    Public Sub SetDocumentChanged(ByVal Changed As Boolean)
        mLordeNoWorkspace.DocumentChanged = Changed
    End Sub

    ''' <summary>
    ''' Commits pending grid edits and copies the builder's text into the workspace, so IsDirty
    ''' checks and saves see what is on screen. Requires mLordeNoWorkspace to be set. Template
    ''' workspaces have no grid, so for them only the builder text is copied.
    ''' </summary>
    Private Sub EndAllEdits()

        Select Case mLordeNoWorkspace.WorkspaceType
            Case LordeNoWorkspace.WorkspaceTypes.Laytime
                ' The grid commits its current cell before the binding source commits the current
                ' row.
                GetLayTimesListView.WorkTimeDataGridView.EndEdit()
                GetLayTimesListView.LordeNoWorkspaceBindingSource.EndEdit()
            Case LordeNoWorkspace.WorkspaceTypes.SOF
                GetWorkTimesListView.WorkTimeDataGridView.EndEdit()
        End Select

        mLordeNoWorkspace.StatementDocument = GetStatementBuilder.Document
        mLordeNoWorkspace.StatementTemplate = GetStatementBuilder.Template
    End Sub

    ''' <summary>
    ''' A dirty workspace is offered for saving first; Cancel, or a cancelled save, leaves the open
    ''' document untouched. Once KillWorkspace has run, cancelling the file dialog leaves no
    ''' document open.
    ''' </summary>
    Private Sub OnOpenWorkspace()
        If Not mLordeNoWorkspace Is Nothing Then
            EndAllEdits()
            If mLordeNoWorkspace.IsDirty Then
                'Save?
                Select Case MessageBox.Show("Do you want to save your changes?", "Save changes?", MessageBoxButtons.YesNoCancel)
                    Case DialogResult.Yes
                        If Not If(mLordeNoWorkspace.IsTemplate, OnSaveTemplate(False), OnSaveWorkspace(False)) Then
                            Exit Sub 'Exit if no file is selected
                        End If
                    Case DialogResult.Cancel
                        Exit Sub
                End Select
            End If
            KillWorkspace()
        End If
        Dim ofd As New OpenFileDialog
        Select Case mApplicationMode
            Case ApplicationModes.SOF
                ' Both the suffixed and plain extensions are accepted in SOF mode. KillWorkspace
                ' has already cleared the recent path when a document was open, so the preselected
                ' name is then empty.
                ofd.Filter = "SOF Master Statements and Templates|*.sfm-hdstx;*.sfm;*.sft-hdstx;*.sft"
                ofd.FilterIndex = 1
                ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Telmevio Master Suite"
                ofd.FileName = mApplication.AppOptions.GetItem("RecentSOFFile").Value
                If ofd.ShowDialog() = DialogResult.OK Then
                    ' Routing is by extension: a statement is tracked in the recent-file option, a
                    ' template in mTemplateFilename. Any other extension throws, and OpenWorkspace
                    ' displays the error.
                    Dim FileType As String = Utilities.ParseFileExtension(ofd.FileName)
                    Select Case FileType
                        Case "sfm"
                            SetLordeNoWorkspace(ofd.FileName, LordeNoWorkspace.WorkspaceTypes.SOF)
                            mApplication.AppOptions.GetItem("RecentSOFFile").Value = ofd.FileName
                        Case "sft"
                            SetLordeNoWorkspace(ofd.FileName, LordeNoWorkspace.WorkspaceTypes.SOFTemplate)
                            mTemplateFilename = ofd.FileName
                        Case Else
                            Throw New Exception("Invalid file extension.")
                    End Select
                    BirthWorkspace()
                End If
            Case ApplicationModes.Laytime
                ' Laytime mode accepts only the suffixed extensions.
                ofd.Filter = "Laytime Master Statements and Templates|*.lym-hdstx;*.lyt-hdstx"
                ofd.FilterIndex = 1
                ofd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Telmevio Master Suite"
                ofd.FileName = mApplication.AppOptions.GetItem("RecentLaytimeFile").Value
                If ofd.ShowDialog() = DialogResult.OK Then
                    Dim FileType As String = Utilities.ParseFileExtension(ofd.FileName)
                    Select Case FileType
                        Case "lym"
                            SetLordeNoWorkspace(ofd.FileName, LordeNoWorkspace.WorkspaceTypes.Laytime)
                            mApplication.AppOptions.GetItem("RecentLaytimeFile").Value = ofd.FileName
                        Case "lyt"
                            SetLordeNoWorkspace(ofd.FileName, LordeNoWorkspace.WorkspaceTypes.LaytimeTemplate)
                            mTemplateFilename = ofd.FileName
                        Case Else
                            Throw New Exception("Invalid file extension.")
                    End Select
                    BirthWorkspace()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Returns False only when the user cancels the save dialog. A plain save reuses the recent
    ''' statement path of the current mode, and an empty path turns it into Save As. The mode, not
    ''' the workspace type, picks the dialog and the option key.
    ''' </summary>
    Private Function OnSaveWorkspace(ByVal SaveAs As Boolean) As Boolean
        EndAllEdits()

        If Not SaveAs Then
            If mApplicationMode = ApplicationModes.SOF Then
                If mApplication.AppOptions.GetItem("RecentSOFFile").Value = "" Then
                    SaveAs = True
                Else
                    mProposedFilename = mApplication.AppOptions.GetItem("RecentSOFFile").Value
                End If
            Else
                If mApplication.AppOptions.GetItem("RecentLaytimeFile").Value = "" Then
                    SaveAs = True
                Else
                    mProposedFilename = mApplication.AppOptions.GetItem("RecentLaytimeFile").Value
                End If
            End If
        End If

        ' Each dialog starts in a fixed folder under the user's Personal folder. Cancelling
        ' returns False before anything is written.
        If SaveAs Then
            If mApplicationMode = ApplicationModes.SOF Then
                Dim sfd As New SaveFileDialog
                sfd.Filter = "SOF Master Statement File (*.sfm-hdstx)|*.sfm-hdstx;*.sfm"
                sfd.FilterIndex = 1
                sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Telmevio Master Suite"
                Select Case sfd.ShowDialog
                    Case DialogResult.OK
                        mProposedFilename = sfd.FileName
                    Case Else
                        Return False
                End Select
            Else
                Dim sfd As New SaveFileDialog
                sfd.Filter = "Laytime Master Statement File (*.lym-hdstx)|*.lym-hdstx"
                sfd.FilterIndex = 1
                sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Telmevio Master Suite"
                Select Case sfd.ShowDialog
                    Case DialogResult.OK
                        mProposedFilename = sfd.FileName
                    Case Else
                        Return False
                End Select
            End If
        End If
        ' StoreStatement writes the file and records its path in the options; StoreApplication
        ' then persists that path.
        StoreStatement()
        StoreApplication()
        LogActivity("Document saved")

        Return True
    End Function

    ''' <summary>
    ''' Same contract as OnSaveWorkspace, for templates. A template path inside the program's own
    ''' directory counts as having no name, so such a template is always saved through the dialog.
    ''' </summary>
    Private Function OnSaveTemplate(ByVal SaveAs As Boolean) As Boolean
        EndAllEdits()

        If Not SaveAs Then
            If mTemplateFilename = "" OrElse mTemplateFilename.Contains(My.Application.Info.DirectoryPath) Then
                'We do not have a valid filename
                SaveAs = True
            Else
                mProposedFilename = mTemplateFilename
            End If
        End If

        If SaveAs Then
            If mApplicationMode = ApplicationModes.SOF Then
                Dim sfd As New SaveFileDialog
                sfd.Filter = "SOF Master Template (*.sft-hdstx)|*.sft-hdstx;*.sft"
                sfd.FilterIndex = 1
                sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Telmevio Master Suite"
                Select Case sfd.ShowDialog
                    Case DialogResult.OK
                        mProposedFilename = sfd.FileName
                    Case Else
                        Return False
                End Select
            Else
                Dim sfd As New SaveFileDialog
                sfd.Filter = "Laytime Master Template (*.lyt-hdstx)|*.lyt-hdstx"
                sfd.FilterIndex = 1
                sfd.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "\Telmevio Master Suite"
                Select Case sfd.ShowDialog
                    Case DialogResult.OK
                        mProposedFilename = sfd.FileName
                    Case Else
                        Return False
                End Select
            End If
        End If
        ' StoreTemplate sets mTemplateFilename, so the title is refreshed after it;
        ' StoreApplication then keeps the new default template.
        StoreTemplate()
        SetTitleText()
        StoreApplication()
        LogActivity("Template saved")

        Return True
    End Function

    ''' <summary>
    ''' Same save prompt as the shutdown handler, followed by KillWorkspace. Nothing happens when no
    ''' workspace is open.
    ''' </summary>
    Private Sub OnCloseWorkspace()
        If Not mLordeNoWorkspace Is Nothing Then
            EndAllEdits()
            If mLordeNoWorkspace.IsDirty Then
                'Save?  Somehow similar to OnExitApplication.
                Select Case MessageBox.Show("Do you want to save your changes?", "Save changes?", MessageBoxButtons.YesNoCancel)
                    Case DialogResult.Yes
                        If mLordeNoWorkspace.IsTemplate Then
                            If Not OnSaveTemplate(False) Then
                                Exit Sub 'Exit if no file is selected
                            End If
                        Else
                            If Not OnSaveWorkspace(False) Then
                                Exit Sub 'Exit if no file is selected
                            End If
                        End If
                    Case DialogResult.Cancel
                        Exit Sub
                End Select
            End If
            KillWorkspace()
        End If
    End Sub

    ''' <summary>
    ''' Commits edits and uploads the statement data. Background mode, used by PreExport, shows no
    ''' dialog; otherwise the public key is displayed. Exceptions reach the caller, and the caller's
    ''' Finally resets the wait cursor.
    ''' </summary>
    Private Sub OnUploadData(ByVal BackgroundMode As Boolean)
        EndAllEdits()
        OnStatusTextUpdate("Uploading data to the web...", Cursors.WaitCursor)
        mLordeNoWorkspace.UploadSoFReport()
        If Not BackgroundMode Then
            ' The key shown here is the same kind of value that UpdateSoFReport takes, both in
            ' UpdateData and in the sfd startup path.
            Dim mld As New MasterLinkDisplay(mLordeNoWorkspace.SoFReportPublicKey)
            mld.ShowDialog()
        End If
        LogActivity("Data uploaded")
    End Sub

    ''' <summary>
    ''' The template editor edits the builder's document text, so that text is what gets saved as
    ''' the template. It also becomes the application's default for new statements of the same kind,
    ''' which SetLordeNoWorkspace uses.
    ''' </summary>
    Private Sub StoreTemplate()
        OnStatusTextUpdate("Saving template file...", Cursors.WaitCursor)
        mLordeNoWorkspace.StatementTemplate = GetStatementBuilder.Document
        mLordeNoWorkspace.SaveToFile(mProposedFilename)
        mTemplateFilename = mProposedFilename
        mProposedFilename = ""

        If mLordeNoWorkspace.IsLaytime Then
            mApplication.LaytimeTemplate = GetStatementBuilder.Document
        Else
            mApplication.SoFTemplate = GetStatementBuilder.Document
        End If

        OnStatusTextUpdate("", Cursors.Default)
    End Sub

    ''' <summary>
    ''' Copies both builder texts into the workspace, writes to mProposedFilename and records that
    ''' path as the recent file of the current mode, so a following plain save reuses it without a
    ''' dialog.
    ''' </summary>
    Private Sub StoreStatement()
        OnStatusTextUpdate("Saving statement file...", Cursors.WaitCursor)
        mLordeNoWorkspace.StatementTemplate = GetStatementBuilder.Template
        mLordeNoWorkspace.StatementDocument = GetStatementBuilder.Document
        If mApplicationMode = ApplicationModes.SOF Then
            mLordeNoWorkspace.SaveToFile(mProposedFilename)
            mApplication.AppOptions.GetItem("RecentSOFFile").Value = mProposedFilename
        Else
            mLordeNoWorkspace.SaveToFile(mProposedFilename)
            mApplication.AppOptions.GetItem("RecentLaytimeFile").Value = mProposedFilename
        End If
        mProposedFilename = ""
        SetTitleText()
        OnStatusTextUpdate("", Cursors.Default)
    End Sub

    ''' <summary>
    ''' Writes the whole application object, bracketed by a wait-cursor status message.
    ''' </summary>
    Private Sub StoreApplication()
        OnStatusTextUpdate("Saving application settings...", Cursors.WaitCursor)
        mApplication.SaveToFile()
        OnStatusTextUpdate("", Cursors.Default)
    End Sub

    ''' <summary>
    ''' Returns the file name without its extension, or "Untitled" for an empty path. Forward
    ''' slashes become backslashes before splitting, so either separator works. A name ending in
    ''' "stx" loses ten characters, the length of ".sfm-hdstx"; others lose four.
    ''' "C:\Docs\Voyage12.sfm-hdstx" and "C:\Docs\Voyage12.sfm" both give "Voyage12".
    ''' </summary>
    Private Function ParseFilename(ByVal FilePath As String) As String
        Dim s() As String
        Dim sTemp As String = ""
        If Len(FilePath) = 0 Then
            Return "Untitled"
        Else
            sTemp = FilePath
            s = Split(Replace(sTemp, "/", "\"), "\")
            sTemp = s(s.Length - 1)
            If Microsoft.VisualBasic.Right(sTemp, 3) = "stx" Then
                sTemp = Microsoft.VisualBasic.Left(sTemp, Len(sTemp) - 10)
            Else
                sTemp = Microsoft.VisualBasic.Left(sTemp, Len(sTemp) - 4)
            End If
            Return sTemp
        End If
    End Function

    ''' <summary>
    ''' Only sets the option in memory; it reaches the file on the next StoreApplication.
    ''' BirthWorkspace reads it back through CBool when a statement opens.
    ''' </summary>
    Public Sub SetAutoMerge(ByVal IsOn As Boolean)
        mApplication.AppOptions.GetItem("AutoMergeOn").Value = IsOn
    End Sub

    ''' <summary>
    ''' Commits edits before calculating so the calculation sees typed values. Errors are displayed
    ''' rather than thrown.
    ''' </summary>
    Public Sub CalculateDemurrage()
        Try
            OnStatusTextUpdate("Calculating laytime...", Cursors.WaitCursor)
            EndAllEdits()
            mLordeNoWorkspace.CalculateDemurrage()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Requires mLordeNoWorkspace (set by SetLordeNoWorkspace) and mWorkspace. Builds the editor
    ''' tabs for the workspace type, then sets every command status for that type; KillWorkspace is
    ''' its counterpart.
    ''' </summary>
    Private Sub BirthWorkspace()
        Dim EnumList As New List(Of String)

        ' Merge field codes are offered to the builder only for Laytime workspaces; others pass an
        ' empty list. Each entry is a five-character code, a colon and a description.
        If mLordeNoWorkspace.IsLaytime Then
            EnumList.Add("ADC01: Amount Due Caption (Demurrage Due or Despatch Receivable)")
            EnumList.Add("ADC02: Amount Due Caption (DEMURRAGE DUE or DESPATCH RECEIVABLE)")
            EnumList.Add("ADU01: Amount Due (#,###.##)")
            EnumList.Add("CAQ01: Cargo Quantity (#,###.##)")
            EnumList.Add("CAR01: Cargo Rate (#,###.##)")
            EnumList.Add("DDC01: Despatch/Demurrage Caption (Despatch or Demurrage)")
            EnumList.Add("DDC02: Despatch/Demurrage Caption (DESPATCH or DEMURRAGE)")
            EnumList.Add("DDR01: Despatch/Demurrage Rate (#,###.##)")
            EnumList.Add("DMR01: Demurrage Rate (#,###.##)")
            EnumList.Add("DSR01: Despatch Rate (#,###.##)")
            EnumList.Add("FTA01: Free Time Allowed (d hh:mm)")
            EnumList.Add("FTA02: Free Time Allowed (#.######)")
            EnumList.Add("LGC01: Time Lost/Gained Caption (Time Lost or Time Gained)")
            EnumList.Add("LGC02: Time Lost/Gained Caption (TIME LOST or TIME GAINED)")
            EnumList.Add("LGQ01: Time Lost/Gained (d hh:mm)")
            EnumList.Add("LGQ02: Time Lost/Gained (#.######)")
            EnumList.Add("SLC01: Time Saved/Lost Caption (Saved or Lost)")
            EnumList.Add("SLC02: Time Saved/Lost Caption (SAVED or LOST)")
            EnumList.Add("TAL01: Time Allowed (d hh:mm)")
            EnumList.Add("TAL02: Time Allowed (#.######)")
            EnumList.Add("TUS01: Time Used (d hh:mm)")
            EnumList.Add("TUS02: Time Used (#.######)")
        End If

        ' Template branch: one tab and auto-merge off. New is disabled, and Switch Template and
        ' both MasterLink commands are unavailable.
        If mLordeNoWorkspace.IsTemplate Then
            OnStatusTextUpdate("Loading template editor...", Cursors.WaitCursor)
            Dim tsi As New Microsoft.Practices.CompositeUI.WinForms.TabSmartPartInfo
            tsi.Position = Microsoft.Practices.CompositeUI.WinForms.TabPosition.Beginning
            tsi.ActivateTab = True
            tsi.Title = "Template Editor"
            tsi.Description = ""
            GetStatementBuilder.Initialize(EnumList, False)
            GetStatementBuilder.SetText(mLordeNoWorkspace.StatementDocument, mLordeNoWorkspace.StatementTemplate)
            GetEditorDeck.TabWorkspace1.Show(GetStatementBuilder, tsi)
            mWorkspace.Activate(GetEditorDeck) 'Must set active for copy and paste
            Commands("NewWorkspace").Status = CommandStatus.Disabled
            Commands("OpenWorkspace").Status = CommandStatus.Enabled
            Commands("SaveWorkspace").Status = CommandStatus.Enabled
            Commands("SaveAsWorkspace").Status = CommandStatus.Enabled
            Commands("CloseWorkspace").Status = CommandStatus.Enabled
            Commands("PageSetup").Status = CommandStatus.Enabled
            Commands("PrintStatement").Status = CommandStatus.Enabled
            Commands("ExportPDF").Status = CommandStatus.Enabled
            Commands("ExportDOC").Status = CommandStatus.Enabled
            Commands("ExportRTF").Status = CommandStatus.Enabled
            Commands("SwitchTemplate").Status = CommandStatus.Unavailable
            Commands("UpdateData").Status = CommandStatus.Unavailable
            Commands("UploadData").Status = CommandStatus.Unavailable
            Commands("EditActivitiesList").Status = CommandStatus.Enabled
            SetTitleText()
        Else
            OnStatusTextUpdate("Loading statement...", Cursors.WaitCursor)
            Dim tsi As New Microsoft.Practices.CompositeUI.WinForms.TabSmartPartInfo
            tsi.Position = Microsoft.Practices.CompositeUI.WinForms.TabPosition.Beginning
            tsi.ActivateTab = True
            ' Statement branch: the activities tab goes first and is activated, while the builder
            ' tab goes last and stays in the background.
            Select Case mLordeNoWorkspace.WorkspaceType
                Case LordeNoWorkspace.WorkspaceTypes.Laytime
                    GetLayTimesListView.Initialize(mLordeNoWorkspace, mApplication.Activitys)
                    tsi.Title = "Laytime Activities"
                    tsi.Description = "Input laytime activities."
                    GetEditorDeck.TabWorkspace1.Show(GetLayTimesListView, tsi)
                    ' Keeps the lower pane 225 pixels tall; for a container 700 pixels high the
                    ' splitter sits at 475.
                    GetLayTimesListView.SplitContainer1.SplitterDistance = GetLayTimesListView.SplitContainer1.Height - 225
                Case LordeNoWorkspace.WorkspaceTypes.SOF
                    GetWorkTimesListView.Initialize(mLordeNoWorkspace, mApplication.Activitys)
                    tsi.Title = "SOF Activities"
                    tsi.Description = "Input SOF activities."
                    GetEditorDeck.TabWorkspace1.Show(GetWorkTimesListView, tsi)
            End Select
            ' The auto-merge option string goes through CBool. It is seeded in OnRunStarted and
            ' changed by SetAutoMerge.
            GetStatementBuilder.Initialize(EnumList, CBool(mApplication.AppOptions.GetItem("AutoMergeOn").Value))
            tsi = New Microsoft.Practices.CompositeUI.WinForms.TabSmartPartInfo
            tsi.ActivateTab = False
            tsi.Position = Microsoft.Practices.CompositeUI.WinForms.TabPosition.End
            tsi.Title = "View/Edit/Print Statement"
            tsi.Description = "View, edit, and pring the statement."
            GetEditorDeck.TabWorkspace1.Show(GetStatementBuilder, tsi)
            GetStatementBuilder.SetText(mLordeNoWorkspace.StatementDocument, mLordeNoWorkspace.StatementTemplate)
            mWorkspace.Activate(GetEditorDeck) 'Must set active for copy and paste
            Commands("NewWorkspace").Status = CommandStatus.Enabled
            Commands("OpenWorkspace").Status = CommandStatus.Enabled
            Commands("SaveWorkspace").Status = CommandStatus.Enabled
            Commands("SaveAsWorkspace").Status = CommandStatus.Enabled
            Commands("CloseWorkspace").Status = CommandStatus.Enabled
            Commands("PageSetup").Status = CommandStatus.Enabled
            Commands("PrintStatement").Status = CommandStatus.Enabled
            Commands("ExportPDF").Status = CommandStatus.Enabled
            Commands("ExportDOC").Status = CommandStatus.Enabled
            Commands("ExportRTF").Status = CommandStatus.Enabled
            Commands("SwitchTemplate").Status = CommandStatus.Enabled
            ' SOF statements can upload and Laytime statements can download; the other MasterLink
            ' command is hidden.
            If mLordeNoWorkspace.WorkspaceType = LordeNoWorkspace.WorkspaceTypes.SOF Then
                Commands("UploadData").Status = CommandStatus.Enabled
                Commands("UpdateData").Status = CommandStatus.Unavailable
            End If
            If mLordeNoWorkspace.WorkspaceType = LordeNoWorkspace.WorkspaceTypes.Laytime Then
                Commands("UploadData").Status = CommandStatus.Unavailable
                Commands("UpdateData").Status = CommandStatus.Enabled
            End If
            Commands("EditActivitiesList").Status = CommandStatus.Enabled
            SetTitleText()
        End If
        ' Made visible only after all tabs are added, undoing the hide done by KillWorkspace.
        GetEditorDeck.TabWorkspace1.Visible = True
        OnStatusTextUpdate("", Cursors.Default)
    End Sub

    ''' <summary>
    ''' Tears down the current workspace without any save prompt, so callers must prompt first. Each
    ''' Close has its own Try because a part may not exist, such as the lay times view in SOF mode,
    ''' and one failure must not skip the rest.
    ''' </summary>
    Private Sub KillWorkspace()
        OnStatusTextUpdate("Closing statement...", Cursors.WaitCursor)
        GetEditorDeck.TabWorkspace1.Visible = False
        Try
            GetEditorDeck.TabWorkspace1.Close(SmartParts.Item("StatementBuilder"))
        Catch ex As Exception
        End Try
        Try
            GetEditorDeck.TabWorkspace1.Close(SmartParts.Item("WorkTimesListView"))
        Catch ex As Exception
        End Try
        Try
            GetEditorDeck.TabWorkspace1.Close(SmartParts.Item("LayTimesListView"))
        Catch ex As Exception
        End Try
        ' With no workspace, the command statuses below keep the features that need one disabled
        ' or hidden.
        mLordeNoWorkspace = Nothing
        Commands("NewWorkspace").Status = CommandStatus.Enabled
        Commands("OpenWorkspace").Status = CommandStatus.Enabled
        Commands("SaveWorkspace").Status = CommandStatus.Disabled
        Commands("SaveAsWorkspace").Status = CommandStatus.Disabled
        Commands("CloseWorkspace").Status = CommandStatus.Disabled
        Commands("PageSetup").Status = CommandStatus.Disabled
        Commands("PrintStatement").Status = CommandStatus.Disabled
        Commands("ExportPDF").Status = CommandStatus.Disabled
        Commands("ExportDOC").Status = CommandStatus.Disabled
        Commands("ExportRTF").Status = CommandStatus.Disabled
        Commands("SwitchTemplate").Status = CommandStatus.Disabled
        Commands("UploadData").Status = CommandStatus.Unavailable
        Commands("UpdateData").Status = CommandStatus.Unavailable
        ' Activity list editing stays enabled because it works on the application, not on a
        ' workspace.
        Commands("EditActivitiesList").Status = CommandStatus.Enabled
        ' Both recent-file options and the template path are cleared and stored. The next launch
        ' therefore opens nothing, and the next save of a new statement asks for a name.
        mApplication.AppOptions.GetItem("RecentLaytimeFile").Value = "" 'We are destroying the workspace.
        mApplication.AppOptions.GetItem("RecentSOFFile").Value = ""
        mTemplateFilename = ""
        SetTitleText()
        StoreApplication()
        OnStatusTextUpdate("", Cursors.Default)
    End Sub

    ''' <summary>
    ''' Offers to save a dirty workspace, closes it, then creates a blank one for the current mode.
    ''' Only OnSaveWorkspace is used for the save; this command is disabled while a template is
    ''' open, so a template does not reach that branch through the menu.
    ''' </summary>
    <CommandHandler("NewWorkspace")> _
    Public Sub NewWorkspace(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not mLordeNoWorkspace Is Nothing Then
                EndAllEdits()
                If mLordeNoWorkspace.IsDirty Then
                    'Save?
                    Select Case MessageBox.Show("Do you want to save your changes?", "Save changes?", MessageBoxButtons.YesNoCancel)
                        Case DialogResult.Yes
                            If Not OnSaveWorkspace(False) Then
                                Exit Sub 'Exit if no file is selected
                            End If
                        Case DialogResult.Cancel
                            Exit Sub
                    End Select
                End If
                KillWorkspace()
            End If
            Select Case mApplicationMode
                Case ApplicationModes.SOF
                    SetLordeNoWorkspace("", LordeNoWorkspace.WorkspaceTypes.SOF)
                    mApplication.AppOptions.GetItem("RecentSOFFile").Value = ""
                Case ApplicationModes.Laytime
                    SetLordeNoWorkspace("", LordeNoWorkspace.WorkspaceTypes.Laytime)
                    mApplication.AppOptions.GetItem("RecentLaytimeFile").Value = ""
                ' Master mode asks for the type. If that dialog is cancelled, mLordeNoWorkspace
                ' stays Nothing and no tabs are built.
                Case Else
                    Dim nw As New NewWorkspace
                    nw.ShowDialog()
                    If Not nw.Canceled Then
                        SetLordeNoWorkspace("", nw.GetWorkspaceType)
                        nw.Dispose()
                    End If
            End Select

            If Not mLordeNoWorkspace Is Nothing Then
                mLordeNoWorkspace.WorkTimes.AddNew() 'Always start with one activity.
                BirthWorkspace()
            End If

            LogActivity("New document or template created")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("OpenWorkspace")> _
    Public Sub OpenWorkspace(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OnOpenWorkspace()
            ' Logged even when the open dialog was cancelled.
            LogActivity("Existing document or template opened")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' The Boolean result of the save routines is ignored; a cancelled dialog just leaves the
    ''' document dirty.
    ''' </summary>
    <CommandHandler("SaveWorkspace")> _
    Public Sub SaveWorkspace(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If mLordeNoWorkspace.IsTemplate Then
                OnSaveTemplate(False)
            Else
                OnSaveWorkspace(False)
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("SaveAsWorkspace")> _
    Public Sub SaveAsWorkspace(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If mLordeNoWorkspace.IsTemplate Then
                OnSaveTemplate(True)
            Else
                OnSaveWorkspace(True)
            End If
            ' The title is refreshed here in both cases, although OnSaveTemplate and
            ' StoreStatement already refresh it after a successful write.
            SetTitleText()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("CloseWorkspace")> _
    Public Sub CloseWorkspace(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OnCloseWorkspace()
            ' Logged even when the user cancelled the save prompt and the document stayed open.
            LogActivity("Document or template closed")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("PageSetup")> _
    Public Sub PageSetup(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Page setup goes straight to the builder; no merge is needed.
            GetStatementBuilder.PageSetup()
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Merges the workspace data into the statement text. It does nothing for templates or when no
    ''' workspace is open. Invalid activity data stop the merge with an instruction message.
    ''' ShowMasterLink is passed on to the builder's Render.
    ''' </summary>
    Public Sub RenderPreview(ByVal ShowMasterLink As Boolean)
        Try
            OnStatusTextUpdate("Merging statement...", Cursors.WaitCursor)
            If Not mLordeNoWorkspace Is Nothing Then
                If mLordeNoWorkspace.IsStatement Then
                    If Not mLordeNoWorkspace.IsValid Then
                        Throw New Exception("Cannot merge data into statement. Please fix all errors" & _
                                            " on the Activities tab and try again." & vbCr _
                                            & vbCr & "You can turn off Auto Merge on the toolbar until you are ready to merge.")
                    End If
                    mLordeNoWorkspace.GetDisplayTimes(True)
                    GetStatementBuilder.Render(mLordeNoWorkspace, ShowMasterLink)
                    ' Clearing both change flags after a successful merge stops PreExport from
                    ' announcing a re-merge until the data change again.
                    mLordeNoWorkspace.DocumentChanged = False
                    mLordeNoWorkspace.CalculationChanged = False
                End If
            End If
        Catch ex As Exception
            ' This exact message from the calculation is replaced by a warning that the merge did
            ' not happen; any other exception is rethrown.
            If ex.Message = "You must calculate laytime before performing this function." Then
                Throw New Exception("WARNING: The statement was NOT merged with the new activity/laytime data." _
                                    & vbCr & vbCr & "You must calculate laytime due to recent changes.")
            Else
                Throw ex
            End If
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares a statement for print or export: validates it, uploads SOF data when needed, and
    ''' always merges. A template gets none of this and is printed or exported as it stands. A
    ''' validation failure throws, so the caller's export does not run.
    ''' </summary>
    Private Sub PreExport()
        Dim UploadSuccessful As Boolean = False
        Dim ErrMsg As String = ""
        If Not mLordeNoWorkspace Is Nothing Then
            If mLordeNoWorkspace.IsStatement Then
                If Not mLordeNoWorkspace.IsValid Then
                    Throw New Exception("Cannot merge data into statement. Please fix all errors" & _
                                        " on the Activities tab and try again." & vbCr _
                                        & vbCr & "You can turn off Auto Merge on the toolbar until you are ready to merge.")
                End If
                Select Case mApplicationMode
                    Case ApplicationModes.SOF
                        ' SOF activities changed since the last upload are uploaded in background
                        ' mode. A failure does not stop the export; it is remembered, and the
                        ' merge then runs with ShowMasterLink False.
                        If mLordeNoWorkspace.WorkTimesChanged Then
                            'If a SoF file is saved and changed, auto-upload the data
                            'Must be out of sync as uploading will update this.
                            Try
                                OnUploadData(True) 'Automatically upload this data.  We can not export a statement without uploading data to the web.
                                UploadSuccessful = True
                            Catch ex As Exception
                                ErrMsg = "Error communicating with the Telmevio Repository. The MasterLink code for this data will not be available. Please correct the issue and try again." & vbCr & vbCr & ex.Message
                                UploadSuccessful = False
                            End Try
                        Else
                            UploadSuccessful = True
                        End If
                        ' The notice is informational only; the merge below runs either way.
                        If mLordeNoWorkspace.DocumentChanged Then
                            MessageBox.Show("Due to recent changes, the statement will be re-merged prior to exporting.", _
                                "Merging and Exporting Statement...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                        RenderPreview(UploadSuccessful)
                        ' The upload error is shown after the merge, so the export can still
                        ' proceed with an up-to-date statement.
                        If Len(ErrMsg) > 0 Then
                            ErrorHandling.DisplayAltErrorMsg(ErrMsg)
                        End If
                    Case ApplicationModes.Laytime
                        If mLordeNoWorkspace.DocumentChanged OrElse mLordeNoWorkspace.CalculationChanged Then
                            MessageBox.Show("Due to recent changes, statement will be re-merged prior to exporting.", _
                                "Merging and Exporting Statement...", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                        ' Laytime statements always merge with ShowMasterLink True and never
                        ' upload.
                        RenderPreview(True)
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Print and the three exports share one pattern: subscription check, PreExport, builder
    ''' action, log. An exception from PreExport skips the builder action and is displayed.
    ''' </summary>
    <CommandHandler("PrintStatement")> _
    Public Sub PrintStatement(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' In SOF mode RequireSubscription always passes; in Laytime mode a trial subscription
            ' is refused here.
            If Not RequireSubscription() Then Exit Sub
            PreExport()
            GetStatementBuilder.PrintDocument()
            LogActivity("Statement printed")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("ExportPDF")> _
    Public Sub ExportPDF(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not RequireSubscription() Then Exit Sub
            PreExport()
            GetStatementBuilder.ExportPDF()
            LogActivity("Statement exported to PDF")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("ExportDOC")> _
    Public Sub ExportDOC(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not RequireSubscription() Then Exit Sub
            PreExport()
            GetStatementBuilder.ExportDOC()
            LogActivity("Statement exported to DOC")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("ExportRTF")> _
    Public Sub ExportRTF(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If Not RequireSubscription() Then Exit Sub
            PreExport()
            GetStatementBuilder.ExportRTF()
            LogActivity("Statement exported to RTF")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Reruns the welcome form. If it still yields no subscription, the shutdown event is raised
    ''' directly, without the save prompt of OnApplicationShutdownRequested.
    ''' </summary>
    <CommandHandler("PurchaseSubscription")> _
    Public Sub PurchaseSubscription(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ValidateSubscription()
            If GetSubscriptionType() = 0 Then
                OnApplicationShutdown()
            End If
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the statement text with a chosen template while keeping the activities. The
    ''' workspace must be a statement; this command is unavailable for templates and disabled when
    ''' nothing is open.
    ''' </summary>
    <CommandHandler("SwitchTemplate")> _
    Public Sub SwitchTemplate(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            EndAllEdits()
            'We should never end up in here because of the command status using _
            'the invoker.
            If Not mLordeNoWorkspace.IsStatement Then
                Throw New Exception("Cannot reload template into this document.")
            End If
            Select Case MessageBox.Show("Are you sure you want to replace your existing statement with a saved template?" & vbCr & _
                            "Click No to cancel." & vbCr & "Click Yes to continue.  Your statement will be replaced, " & _
                            "but you will not lose your activities.", _
                            "Replace statement text?", MessageBoxButtons.YesNo)
                Case DialogResult.Yes
                    If mApplicationMode = ApplicationModes.SOF Then
                        Dim ofd As New OpenFileDialog
                        ofd.Filter = "SOF Master Template File (*.sft-hdstx)|*.sft-hdstx;*.sft"
                        ofd.FilterIndex = 1
                        ' The dialog starts from the recent statement path of the current mode.
                        ofd.InitialDirectory = mApplication.AppOptions.GetItem("RecentSOFFile").Value
                        If ofd.ShowDialog() = DialogResult.OK Then
                            ' After loading, the builder shows the new text, and that text becomes
                            ' the application's default for new statements of this mode.
                            mLordeNoWorkspace.ReLoadTemplate(ofd.FileName)
                            GetStatementBuilder.SetText(mLordeNoWorkspace.StatementDocument, mLordeNoWorkspace.StatementTemplate)
                            mApplication.SoFTemplate = GetStatementBuilder.Document
                        End If
                    Else
                        Dim ofd As New OpenFileDialog
                        ofd.Filter = "Laytime Master Template File (*.lyt-hdstx)|*.lyt-hdstx"
                        ofd.FilterIndex = 1
                        ofd.InitialDirectory = mApplication.AppOptions.GetItem("RecentLaytimeFile").Value
                        If ofd.ShowDialog() = DialogResult.OK Then
                            mLordeNoWorkspace.ReLoadTemplate(ofd.FileName)
                            GetStatementBuilder.SetText(mLordeNoWorkspace.StatementDocument, mLordeNoWorkspace.StatementTemplate)
                            mApplication.LaytimeTemplate = GetStatementBuilder.Document
                        End If
                    End If
            End Select
            LogActivity("Template changed")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("UploadData")> _
    Public Sub UploadData(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Foreground upload, so the public key dialog is shown; errors are displayed and the
            ' status is reset.
            OnUploadData(False)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("UpdateData")> _
    Public Sub UpdateData(ByVal sender As Object, ByVal e As System.EventArgs)
        'Launch a new MasterLink collection form.  This form will collect the Common Id
        'for this statement and will pass it back.
        Try
            EndAllEdits()
            Dim MasterLink As New MasterLinkForm
            MasterLink.ShowDialog()
            MasterLink.Dispose() 'Under Mono a form's browser left to the finalizer can stop the next form's browser.
            ' An empty MasterLink value means nothing was entered, so no download happens and no
            ' success message is shown.
            If Len(MasterLink.MasterLink) > 0 Then
                OnStatusTextUpdate("Updating data from the web...", Cursors.WaitCursor)
                mLordeNoWorkspace.UpdateSoFReport(MasterLink.MasterLink)
                MessageBox.Show("Data successfully updated.", "Data update", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Re-sorts the downloaded activities in the lay times view, which matches the
                ' command being enabled only for Laytime statements.
                GetLayTimesListView.ForceListSort()
            End If
            LogActivity("Data downloaded")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("GetNotices")> _
    Public Sub GetNotices(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OnStatusTextUpdate("Contacting server for latest notices", Cursors.WaitCursor)
            ' Manual check, so unlike the startup call it reports when there are no notices.
            OnGetNotices(True)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("UpdateProgram")> _
    Public Sub UpdateProgram(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OnStatusTextUpdate("Contacting server for update availability", Cursors.WaitCursor)
            ' Not in background mode, so the user is told when no update exists; prompting is on,
            ' so a found update is offered.
            CheckForUpdates(False, True, False)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    <CommandHandler("VisitWebsite")> _
    Public Sub VisitWebsite(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim TargetUrl As String = "http://www.telmevio.com"
            ' Process.Start opens the address with the system's default handler.
            Process.Start(TargetUrl)
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    <CommandHandler("Quickstart")> _
    Public Sub Quickstart(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim TargetUrl As String = ""
            ' Master mode leaves the target empty.
            Select Case mApplicationMode
                Case ApplicationModes.Laytime
                    TargetUrl = "http://downloads.telmevio.com/videos/LaytimeMasterQuickstart.html"
                Case ApplicationModes.SOF
                    TargetUrl = "http://downloads.telmevio.com/videos/SOFMasterQuickstart.html"
            End Select

            Process.Start(TargetUrl)
            LogActivity("Quickstart video viewed")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    <CommandHandler("Feedback")> _
    Public Sub Feedback(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OnEditUserFeedback("Unsolicited Feedback")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        End Try
    End Sub

    <CommandHandler("EditActivitiesList")> _
    Public Sub EditActivitiesList(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            OnStatusTextUpdate("Loading activities list for editing...", Cursors.WaitCursor)
            OnEditActivitiesList()
            LogActivity("Activity list edited")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the master activity list in its own 700 by 700 window, centred on the primary screen;
    ''' on a 1920 by 1080 screen its corner is at (610, 190). The window workspace is created under
    ''' a fixed name that ActivitiesListDisposed removes.
    ''' </summary>
    Private Sub OnEditActivitiesList()
        Dim wsInfo As New Microsoft.Practices.CompositeUI.WinForms.WindowSmartPartInfo
        wsInfo.Title = "Edit Activities"
        wsInfo.Height = 700
        wsInfo.Width = 700
        wsInfo.Icon = My.Resources.SFM
        wsInfo.Location = New Point((Screen.PrimaryScreen.Bounds.Width - wsInfo.Width) / 2, (Screen.PrimaryScreen.Bounds.Height - wsInfo.Height) / 2)
        ' The view gets the application object, so edits go to the shared activity list, which
        ' StoreApplication writes in ActivitiesListDisposed.
        GetActivitiesListView.Initialize(mApplication)
        Dim aww As Microsoft.Practices.CompositeUI.WinForms.WindowWorkspace = Workspaces.AddNew(Of Microsoft.Practices.CompositeUI.WinForms.WindowWorkspace)("ActivitiesListWindowWorkspace")
        aww.Show(GetActivitiesListView, wsInfo)
    End Sub

    ''' <summary>
    ''' Saves the application so activity list edits reach the file, then removes the view and its
    ''' window workspace by name. The next edit then creates both afresh through
    ''' GetActivitiesListView and Workspaces.AddNew.
    ''' </summary>
    Friend Sub ActivitiesListDisposed()
        StoreApplication()
        SmartParts.Remove(SmartParts.Item("ActivitiesListView"))
        Workspaces.Remove(Workspaces.Item("ActivitiesListWindowWorkspace"))
    End Sub

#End Region

#Region " Methods - This Project "
    'Smart parts.
    Private Function GetStatementPreview() As StatementPreview
        ' Each Get function follows one pattern: look up the smart part by its fixed ID, and on
        ' first use create and register it under that ID, so later calls return the same instance
        ' while it stays registered.
        If SmartParts.Item("StatementPreview") Is Nothing Then
            Return Me.Items.AddNew(Of StatementPreview)("StatementPreview")
        Else
            Return CType(SmartParts.Item("StatementPreview"), StatementPreview)
        End If
    End Function

    ''' <summary>
    ''' The builder serves every workspace type, for templates and statements alike.
    ''' </summary>
    Private Function GetStatementBuilder() As StatementBuilder
        If SmartParts.Item("StatementBuilder") Is Nothing Then
            Return Me.Items.AddNew(Of StatementBuilder)("StatementBuilder")
        Else
            Return CType(SmartParts.Item("StatementBuilder"), StatementBuilder)
        End If
    End Function

    Private Function GetWorkTimesListView() As WorkTimesListView
        If SmartParts.Item("WorkTimesListView") Is Nothing Then
            Return Me.Items.AddNew(Of WorkTimesListView)("WorkTimesListView")
        Else
            Return CType(SmartParts.Item("WorkTimesListView"), WorkTimesListView)
        End If
    End Function

    Private Function GetLayTimesListView() As LayTimesListView
        If SmartParts.Item("LayTimesListView") Is Nothing Then
            Return Me.Items.AddNew(Of LayTimesListView)("LayTimesListView")
        Else
            Return CType(SmartParts.Item("LayTimesListView"), LayTimesListView)
        End If
    End Function

    Private Function GetCommonFieldsListView() As CommonFieldsListView
        If SmartParts.Item("CommonFieldsListView") Is Nothing Then
            Return Me.Items.AddNew(Of CommonFieldsListView)("CommonFieldsListView")
        Else
            Return CType(SmartParts.Item("CommonFieldsListView"), CommonFieldsListView)
        End If
    End Function

    Private Function GetEditorDeck() As EditorDeck1
        If SmartParts.Item("EditorDeck1") Is Nothing Then
            Return Me.Items.AddNew(Of EditorDeck1)("EditorDeck1")
        Else
            Return CType(SmartParts.Item("EditorDeck1"), EditorDeck1)
        End If
    End Function

    Private Function GetActivitiesListView() As ActivitiesListView
        If SmartParts.Item("ActivitiesListView") Is Nothing Then
            Return Me.Items.AddNew(Of ActivitiesListView)("ActivitiesListView")
        Else
            Return CType(SmartParts.Item("ActivitiesListView"), ActivitiesListView)
        End If
    End Function

    ''' <summary>
    ''' Replaces mLordeNoWorkspace with a new workspace of the given type that shares the
    ''' application's common fields. With a file name, the data load into a clone, and the clone
    ''' becomes current only after LoadFromFile succeeds. Without one, statements get the
    ''' application's default template text.
    ''' </summary>
    Private Sub SetLordeNoWorkspace(ByVal Filename As String, ByVal WorkspaceType As LordeNoWorkspace.WorkspaceTypes)
        'Prepare the lordeno workspace for use.
        OnStatusTextUpdate("Loading statement...", Cursors.WaitCursor)
        mLordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(WorkspaceType, mApplication.CommonFields)
        If Len(Filename) > 0 Then
            'This is the opening and loading template code
            'This is loading from an existing file.
            'NOTE: We only use the data object from the file, not the template or statement
            Dim LoadedWorkspace As LordeNoWorkspace = mLordeNoWorkspace.Clone
            Try
                LoadedWorkspace.LoadFromFile(Filename)
                mLordeNoWorkspace = LoadedWorkspace
            Catch ex As Exception
                ' On failure the workspace is cleared and the error is rethrown with the "Error
                ' loading file" prefix that OnRunStarted checks for.
                mLordeNoWorkspace = Nothing
                Throw New Exception("Error loading file: " & Filename & ".  " & ex.Message)
            End Try
        Else
            'This lets us create a new template with a prebuilt resource
            'This is for a new document
            Select Case WorkspaceType
                Case LordeNoWorkspace.WorkspaceTypes.SOF
                    mLordeNoWorkspace.StatementDocument = mApplication.SoFTemplate
                Case LordeNoWorkspace.WorkspaceTypes.Laytime
                    mLordeNoWorkspace.StatementDocument = mApplication.LaytimeTemplate
            End Select
        End If
        OnStatusTextUpdate("", Cursors.Default)
    End Sub
#End Region

#Region " Methods - Program Updates "
    ''' <summary>
    ''' Compares the running version with the one the update server reports and records the result
    ''' in the options. ForceUpdate skips the comparison and installs; PromptUser decides whether
    ''' the update dialog appears; CheckInBackground suppresses the "no updates" message. Callers
    ''' store the application afterwards.
    ''' </summary>
    Private Sub CheckForUpdates(ByVal ForceUpdate As Boolean, ByVal PromptUser As Boolean, _
            ByVal CheckInBackground As Boolean)
        'Check the update server and prompt the user if/as needed.
        Dim MyMajor As Integer
        Dim MyMinor As Integer
        Dim MyBuild As Integer

        Dim ServerMajor As Integer
        Dim ServerMinor As Integer
        Dim ServerBuild As Integer

        'Check to see if we know that the application is locked out via version expiration.
        Dim CheckVersionLocalExpired As Boolean = False
        ' Before contacting the server, the expired flag is set from cached options: expired only
        ' if the cached available version differs from the running one and its expiry date has
        ' passed. If the server is then unreachable, this cached verdict stands.
        If mApplication.AppOptions.GetItem("AvailableVersion").Value <> My.Application.Info.Version.ToString AndAlso CType(mApplication.AppOptions.GetItem("VersionExpires").Value, Date) < Today Then
            mApplication.AppOptions.GetItem("VersionExpired").Value = "True"
            CheckVersionLocalExpired = True
        Else
            mApplication.AppOptions.GetItem("VersionExpired").Value = "False"
        End If

        'Check for program updates on the web.
        Dim ThisRelease As ApplicationVersionComposite
        Using WebService As New Service1
            ' 15 seconds. A timeout or any other call failure shows the cached values and ends the
            ' check.
            WebService.Timeout = 15000
            'Make sure we can reach the server
            Try
                ThisRelease = WebService.getAppVersion("sofmaster")
            Catch ex As Exception
                MessageBox.Show("Error contacting update server: " & ex.Message & vbCr & _
                    vbCr & "Your version: " & My.Application.Info.Version.ToString & _
                    vbCr & "Cached available version: " & mApplication.AppOptions.GetItem("AvailableVersion").Value & _
                    vbCr & "Cached available date: " & mApplication.AppOptions.GetItem("VersionExpires").Value, _
                    "Expired Version", MessageBoxButtons.OK)
                Exit Sub
            End Try
        End Using
        'If ForceUpdate is true then we download and install the new version silently.
        If ForceUpdate Then
            ApplicationUpdate(ThisRelease.DownloadUrl)
            Exit Sub
        End If

        'Check to see how these compare...
        MyMajor = My.Application.Info.Version.Major
        MyMinor = My.Application.Info.Version.Minor
        MyBuild = My.Application.Info.Version.Build
        Dim VArr() As String = Split(ThisRelease.ApplicationVersionNumber, ".")
        If VArr.Length < 3 Then
            Throw New Exception("Invalid version number.")
        Else
            ServerMajor = VArr(0)
            ServerMinor = VArr(1)
            ServerBuild = VArr(2)
        End If

        'Save this info to local options in the options object.
        mApplication.AppOptions.GetItem("AvailableVersion").Value = ThisRelease.ApplicationVersionNumber
        mApplication.AppOptions.GetItem("VersionExpires").Value = ThisRelease.MustUseByDate
        ' Any difference in major, minor or build, in either direction, counts as an available
        ' update. Only then is the server's must-use date compared with today to set the expired
        ' flag; with equal versions the flag stays False.
        mApplication.AppOptions.GetItem("VersionExpired").Value = "False"
        'Application updates are always a minor or build change.   
        'Major changes (and any other changes where the application file extensions change) _
        'will break the update procedure as a new application version would be installed _
        'without the user requesting it. 
        If (MyMajor <> ServerMajor) OrElse (MyMinor <> ServerMinor) _
            OrElse (MyBuild <> ServerBuild) Then
            'Prompt the user to update...an application update has been found
            If CType(mApplication.AppOptions.GetItem("VersionExpires").Value, Date) < Today Then
                'The version has expired.
                mApplication.AppOptions.GetItem("VersionExpired").Value = "True"
            End If
            'Unless we are forced (normally by other code) then prompt the user to install
            'Also, prompt the user only if asked.  Display only if updates are available
            If PromptUser Then
                ' The prompt gets the running and offered versions, the must-use date, and whether
                ' that date has passed.
                Dim UpdatePrompt As New UpdatePrompt(My.Application.Info.Version.ToString, ThisRelease.ApplicationVersionNumber, ThisRelease.MustUseByDate, mApplication.AppOptions.GetItem("VersionExpired").Value = "True")
                UpdatePrompt.ShowDialog()
                If UpdatePrompt.DialogResult = DialogResult.OK Then
                    'The request to update can come from either menu item or 
                    'automatic request on program startup.
                    ApplicationUpdate(ThisRelease.DownloadUrl)
                End If
            End If
        Else
            If CheckInBackground = False Then
                MessageBox.Show("No program updates are available.", "Program Updates", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the workspace, with its save prompt, then starts the updater program from the
    ''' application directory. It passes two arguments, the current process ID and the download URL,
    ''' as in "4120 " followed by the URL. It neither waits for the updater nor exits.
    ''' </summary>
    Public Sub ApplicationUpdate(ByVal URL As String)
        'This routine launches a file to download and start the install process.
        'It also informs the update that the parent application will need to be _
        'restarted.
        'This method will overwrite files on the disk.  It should be used in all cases.
        OnCloseWorkspace()
        Dim UpdateProgram As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AppUpdaterV2.exe")
        Dim UpdateDispatcher As New Process
        UpdateDispatcher.StartInfo = New ProcessStartInfo(UpdateProgram, Process.GetCurrentProcess.Id.ToString & " " & URL)
        UpdateDispatcher.Start()
    End Sub
#End Region

#Region " Methods - Clipboard Handling "
    ''' <summary>
    ''' Puts the given activities on the clipboard as fixed-width plain text and as an HTML table.
    ''' Each plain line begins with a 17-character start field and a 16-character end field, 33
    ''' characters in all. Activity text is word-wrapped after that column so no line exceeds
    ''' MaxLength, and continuation lines are indented 33 spaces.
    ''' </summary>
    Public Sub CopyWorkTimesToClipboard(ByVal TheView As CslaC.BindingListView(Of LordeNo.Library.WorkTime), Optional ByVal IncludeRemarks As Boolean = True, Optional ByVal MaxLength As Integer = 70, Optional ByVal ForOffice As Boolean = False)
        'Copies the gridview for insertion into other programs.
        'The maximum line length for the text, content.  Max length is on the text data only.
        'It must be at least 50 characters for the program to work as planned.
        'Start time, end time, activity must be present at most times, then remarks.
        'One length of 50 characters is about the length of an empty record or part of a long remark,
        'therefore 63 is the requirement for a record.
        If MaxLength < 50 Then
            'Critical Error
            Throw New Exception("The maximum length of the clipboard text must be at least 50.")
        End If
        'These texts are for clipboard insertion.
        'The header section will need to separate the text by tabs as different fields
        'can be inserted into different tables in a word proc program, not just text.
        Dim ColHead As String = ("Start Time       End Time         ")
        ' The HTML table is built alongside the plain text, one row per activity, with no
        ' wrapping.
        Dim ColHeadTable As String = "<table border=""1"" width=""100%"" cellspacing=""1"" cellpadding=""1""><tr><td width=""20%"" align=""left"" valign=""top""><b>Start Time</b></td><td width=""20%"" align=""left"" valign=""top""><b>End Time</b></td><td width=""60%"" align=""left"" valign=""top"">"
        If IncludeRemarks Then
            'Full text is desired.
            ColHead &= "Activity/Remarks"
            ColHeadTable &= "<b>Activity/Remarks</b></td></tr>"
        Else
            ColHead &= "Activity"
            ColHeadTable &= "<b>Activity</b></td></tr>"
        End If
        ColHead &= vbCrLf
        Dim ActTxt As String = ""
        For Each wtitem As LordeNo.Library.WorkTime In TheView
            'Start time   9 spaces
            'End time     16 spaces
            'No structer problems exist in these two fields.
            ActTxt &= wtitem.TimeStart.ToString("ddMMMyyyy HHmm") & "   "
            ' The time format gives 14 characters (two-digit day, month abbreviation, four-digit
            ' year, space, four-digit time) when the month is three letters. With three spaces
            ' added, the start field is 17 wide.
            ColHeadTable &= "<tr><td width=""20%"" align=""left"" valign=""top"">" & wtitem.TimeStart.ToString("ddMMMyyyy HHmm") & "</td><td width=""20%"" align=""left"" valign=""top"">"
            ' A missing end time (the default DateTime) becomes 16 spaces and an empty table cell,
            ' keeping the activity column aligned.
            If wtitem.TimeEnd = Nothing Then
                ActTxt &= "                "
            Else
                ActTxt &= wtitem.TimeEnd.ToString("ddMMMyyyy HHmm") & "  "
                ColHeadTable &= wtitem.TimeEnd.ToString("ddMMMyyyy HHmm")
            End If
            'Activity is at most width of this column to be inserted - 99 x 33 text + 1 space left over to be there when tabbing in
            'For non-remarks,  width of this column to be inserted - 34 x 33 text + 1 space left over to be there when tabbing in
            ColHeadTable &= "</td><td width=""60%"" align=""left"" valign=""top"">" & wtitem.Activity
            'Remarks is next, piecewise table insertion...
            'Activity must be present but remarks are blank more than macro is used...
            Dim WorkString As String = wtitem.Activity
            ' Remarks follow the activity after "; " only when requested and non-empty, and the
            ' same text goes to both outputs.
            If IncludeRemarks AndAlso Len(wtitem.Remarks) > 0 Then
                WorkString &= "; " & wtitem.Remarks
                ColHeadTable &= "; " & wtitem.Remarks
            End If
            ' Words are split on single spaces, so two spaces in a row give an empty word that
            ' still takes a space on the line.
            Dim StrArr() As String = Split(WorkString, " ", -1, CompareMethod.Text)
            For i = 0 To StrArr.Length - 1
                ' A word longer than MaxLength minus 34 is cut. The first piece goes on the
                ' current line, the rest stays in the array, and the index steps back to handle it
                ' again. With MaxLength 70, a 40-character word becomes a 36-character piece and a
                ' 4-character remainder.
                If Len(StrArr(i)) > MaxLength - 34 Then
                    ActTxt &= Left(StrArr(i), MaxLength - 34)
                    StrArr(i) = Microsoft.VisualBasic.Right(StrArr(i), Len(StrArr(i)) - (MaxLength - 34))
                    i -= 1
                Else
                    'Search each word in the phrase and determine placement on line
                    If MaxLength < Len(ActTxt) + Len(StrArr(i)) + 1 Then
                        'Too long to fit on current line
                        ColHead &= ActTxt & vbCrLf
                        ActTxt = "                                 "
                        i -= 1
                    Else
                        'We can simply add this to the current line
                        ActTxt &= " " & StrArr(i)
                    End If
                End If
            Next
            ' Flushes the last partial line of this activity and resets it for the next one.
            ColHead &= ActTxt & vbCrLf
            ActTxt = ""
            ColHeadTable &= "</td></tr>"
        Next
        ColHeadTable &= "</table>"
        ' All-caps statements upper-case both outputs, including the HTML tags, which HTML reads
        ' the same in either case.
        If mLordeNoWorkspace.AllCaps Then
            ColHead = ColHead.ToUpper
            ColHeadTable = ColHeadTable.ToUpper
        End If
        'We have now written the output.
        Dim TextClipboard As New DataObject
        'Data objects are available in both HTML and plain text.
        TextClipboard.SetData(DataFormats.UnicodeText, True, ColHead)
        ' With ForOffice, the HTML is wrapped in the clipboard header built by
        ' EncodeHTMLForClipboard; otherwise the bare table goes on the clipboard.
        If ForOffice Then
            'The clipboard for Office does not such using a css stylesheet.
            'Therefore we are trying to paste back into word proc programs
            'using the table version of the text.
            TextClipboard.SetData(DataFormats.Html, True, EncodeHTMLForClipboard(ColHeadTable))
        Else
            TextClipboard.SetData(DataFormats.Html, True, ColHeadTable)
        End If
        ' False means the data are not kept on the clipboard after the program exits.
        Clipboard.SetDataObject(TextClipboard, False)
    End Sub

    ''' <summary>
    ''' Wraps an HTML fragment in the Windows clipboard HTML format: a text header giving byte
    ''' offsets of the document and of the fragment, followed by the document. Offsets are counted
    ''' in UTF-8 bytes because the format measures positions in bytes, not characters.
    ''' </summary>
    Private Function EncodeHTMLForClipboard(ByVal HTML As String) As String
        Dim Builder As New StringBuilder
        'The clipboard expects this header for it to work 
        'properly. Without the header the clipboard may mess 
        ' up the formatting of the Html.
        'Version, StartHTML and EndHTML info is required.
        Dim Header As String = "Format:HTML Format" & vbCrLf & _
          "Version:1.0" & vbCrLf & _
          "StartHTML:<<<<<<<1" & vbCrLf & _
          "EndHTML:<<<<<<<2" & vbCrLf & _
          "StartFragment:<<<<<<<3" & vbCrLf & _
          "EndFragment:<<<<<<<4" & vbCrLf & _
          "StartSelection:<<<<<<<3" & vbCrLf & _
          "EndSelection:<<<<<<<4" & vbCrLf

        Dim StartHtml As String = _
        "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.0 Transitional//EN""><HTML><HEAD><TITLE>HTML Clipboard</TITLE></HEAD><BODY><!--StartFragment-->"

        Dim EndHTML As String = _
          "<!--EndFragment--></BODY></HTML>"

        ' Each placeholder is eight characters and is later replaced by an eight-digit number, so
        ' the header length, and every offset measured with the placeholders still in place, stays
        ' correct.
        Builder.Append(Header)

        ' Each offset is the UTF-8 length of everything written so far. StartHTML is the header
        ' length, StartFragment adds the document opening, EndFragment adds the fragment, and
        ' EndHTML adds the closing tags.
        Dim StartHTMLPos As Integer = Encoding.UTF8.GetByteCount(Builder.ToString)
        Builder.Append(StartHtml)

        Dim FragmentStart As Integer = Encoding.UTF8.GetByteCount(Builder.ToString)

        Builder.Append(HTML)

        Dim FragmentEnd As Integer = Encoding.UTF8.GetByteCount(Builder.ToString)

        Builder.Append(EndHTML)

        Dim EndHTMLPos As Integer = Encoding.UTF8.GetByteCount(Builder.ToString)

        'Update the header with the correct information.
        Builder.Replace("<<<<<<<1", String.Format("{0:00000000}", StartHTMLPos))
        Builder.Replace("<<<<<<<2", String.Format("{0:00000000}", EndHTMLPos))
        ' StartSelection and EndSelection use the same placeholders as the fragment, so they
        ' receive the same numbers.
        Builder.Replace("<<<<<<<3", String.Format("{0:00000000}", FragmentStart))
        Builder.Replace("<<<<<<<4", String.Format("{0:00000000}", FragmentEnd))

        Return Builder.ToString
    End Function

#End Region

#Region " Methods - Audit Trail "
    ''' <summary>
    ''' Sends the activity text, the assembly name, the current time and the installation GUID
    ''' through the service's aAsync call. Every exception is swallowed, so logging never interrupts
    ''' the action that called it.
    ''' </summary>
    Public Sub LogActivity(ByVal Activity As String)
        Try
            Using WebService As New Service1
                WebService.Timeout = 2000 'Since we do not need a return, we will not wait.
                WebService.aAsync(My.Application.Info.AssemblyName, Now, Activity, mApplication.AppOptions.GetItem("InstallationGUID").Value)
            End Using
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " Methods - Customer Comments "
    ''' <summary>
    ''' "Unsolicited Feedback" always shows the form with a fixed prompt and sends any non-empty
    ''' reply with hAsync. Any other trigger uses the string returned by g as the prompt, shows
    ''' nothing if it is empty, and sends replies with fAsync. All errors are swallowed.
    ''' </summary>
    Private Sub OnEditUserFeedback(ByVal Trigger As String)
        Try
            Dim Prompt As String = String.Empty
            Dim EventTime As DateTime = Now
            Dim InstallationGUID As String = mApplication.AppOptions.GetItem("InstallationGUID").Value
            Using WebService As New Service1
                WebService.Timeout = 5000 'There is no need to worry if this message does not get to the server.
                If Trigger = "Unsolicited Feedback" Then
                    'Display the user comment form 
                    Dim UFF As New UserFeedbackForm
                    UFF.Initialize("Please let us know what you think about Telmevio Master Suite. All " & _
                        "responses are anonymous, and all comments are welcome.  " & _
                        "Include your email address if you would like a response from " & _
                        "Telmevio.")
                    UFF.ShowDialog()
                    If Len(UFF.ResponseTextBox.Text) > 0 Then
                        'Upload it to the server.
                        WebService.hAsync(My.Application.Info.AssemblyName, EventTime, UFF.ResponseTextBox.Text, InstallationGUID)
                    End If
                Else
                    Prompt = WebService.g(My.Application.Info.AssemblyName, EventTime, Trigger, InstallationGUID)
                    If Len(Prompt) > 0 Then
                        'Display the user comment form
                        Dim UFF As New UserFeedbackForm
                        UFF.Initialize(Prompt)
                        UFF.ShowDialog()
                        If Len(UFF.ResponseTextBox.Text) > 0 Then
                            'Upload it to the server.
                            WebService.fAsync(EventTime, UFF.ResponseTextBox.Text, InstallationGUID)
                        End If
                    End If
                End If
            End Using
        Catch ex As Exception
            'We do not need to see an error here!
        End Try
    End Sub
#End Region

#Region " Methods - Notice Postings "
    ''' <summary>
    ''' Shows the text returned by the service's n call when it is non-empty. PromptUser adds a "no
    ''' notices" message. A failure always shows an error box, even at startup.
    ''' </summary>
    Private Sub OnGetNotices(ByVal PromptUser As Boolean)
        Try
            Dim Notice As String = String.Empty
            Dim InstallationGUID As String = mApplication.AppOptions.GetItem("InstallationGUID").Value
            Using WebService As New Service1
                WebService.Timeout = 5000 'There is no need to worry if this message does not get to the server.
                Notice = WebService.n(My.Application.Info.AssemblyName, mApplication.AppOptions.GetItem("InstallationGUID").Value)
                If Len(Notice) > 0 Then
                    MessageBox.Show(Notice, "Latest Notices")
                Else
                    If PromptUser Then
                        MessageBox.Show("There are no current notices.", "Latest Notices")
                    End If
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("Error contacting Telmevio server: " & ex.Message, "Latest Notices")
        End Try
    End Sub

#End Region

#Region " Method - Subscription Validation "
    ''' <summary>
    ''' Runs the welcome form with the stored email address, the Windows user name and the
    ''' installation GUID. It then saves the email the form returns and keeps its subscription.
    ''' Errors are displayed and leave mSubscription unchanged.
    ''' </summary>
    Public Sub ValidateSubscription()
        'Valdate the subscription.  This method handles (and falls out on) all error conditions.
        Try
            Dim WelcomeForm As New WelcomeForm(mApplication.EmailAddress, Environment.UserName, mApplication.AppOptions.GetItem("InstallationGUID").Value)
            WelcomeForm.ShowDialog()
            mApplication.EmailAddress = WelcomeForm.Email
            StoreApplication()
            mSubscription = WelcomeForm.Subscription
            LogActivity("Subscription validation processed")
        Catch ex As Exception
            ErrorHandling.DisplayError(ex)
        Finally
            OnStatusTextUpdate("", Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' SOF mode is always level 2. Otherwise no subscription gives 0, status "New" gives 1,
    ''' "Active" gives 2, and any other status gives 0. The comparison is exact and case-sensitive.
    ''' </summary>
    Private Function GetSubscriptionType() As Integer
        'Zero is no subscription or validation, blocking application because of reasons
        'One is trial mode subscription, allow some functions
        'Two is active subscription, allow everything
        If mApplicationMode = ApplicationModes.SOF Then
            Return 2
        End If
        If mSubscription Is Nothing Then
            Return 0
        End If
        If mSubscription.Status.Equals("New") Then
            Return 1
        End If
        If mSubscription.Status.Equals("Active") Then
            Return 2
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Only level 2 passes; level 1 gets the same refusal message as level 0.
    ''' </summary>
    Private Function RequireSubscription() As Boolean
        If GetSubscriptionType() = 2 Then
            Return True
        End If
        MessageBox.Show("This feature requires an active, non-trial subscription.")
        Return False
    End Function
#End Region

    ''' <summary>
    ''' OnRunStarted assigns only SOF or Laytime. Master is the value for which NewWorkspace shows
    ''' its type-choice dialog and AddMenuItems adds no mode-specific items.
    ''' </summary>
    Public Enum ApplicationModes
        SOF
        Laytime
        Master
    End Enum

End Class
