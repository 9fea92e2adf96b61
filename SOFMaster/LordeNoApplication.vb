Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.WinForms
Imports LordeNo.WinLibrary

''' <summary>
''' Starts SOF Master: the shell with its splash, and the module listed in ProfileCatalog.xml.
''' </summary>
Public Class LordeNoApplication
    Inherits SplashFormShellApplication(Of WorkItem, MainForm, Splash)

    ''' <summary>
    ''' Windows Forms and the clipboard that the Edit commands use need the main thread to be
    ''' single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Dim theApplication As New LordeNoApplication()
        theApplication.Run()
    End Sub

    ''' <summary>
    ''' This runs once the MainForm shell exists, so the shell's menus and strips can be handed out
    ''' as named extension sites.
    ''' </summary>
    Protected Overrides Sub AfterShellCreated()
        MyBase.AfterShellCreated()

        ' Each site is registered under a UIExtConstants name; FILEDD and HELPDD register the
        ' shell's drop-down item sites, so items added there appear inside the File and Help
        ' menus.
        RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.MAINMENU, Shell.MyMainMenuStrip)
        RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.MAINSTATUS, Shell.MyStatusStrip)
        RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.FILE, Shell.FileMenu)
        RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.FILEDD, Shell.FileMenuItemsSite)
        RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.EDIT, Shell.EditMenu)
        RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.HELP, Shell.HelpMenu)
        RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.HELPDD, Shell.HelpMenuItemsSite)
        RootWorkItem.UIExtensionSites.RegisterSite(UIExtConstants.TOOLSTRIP, Shell.MyToolStrip)

        ' Clicking the shell's Exit and About items fires the commands named FileExit and
        ' HelpAbout.
        RootWorkItem.Commands("FileExit").AddInvoker(Shell.FileExit, "Click")
        RootWorkItem.Commands("HelpAbout").AddInvoker(Shell.HelpAbout, "Click")

        ' No field holds the manager; the DropDownOpening handler that ConnectMenus attaches keeps
        ' it reachable from the Edit menu.
        Dim theMenuManager As New MenuManagers.EditMenuManager()
        theMenuManager.ConnectMenus(Shell.EditMenu)
    End Sub
End Class
