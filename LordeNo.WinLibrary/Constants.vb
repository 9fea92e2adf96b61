''' <summary>
''' Names of the UI extension sites the shells register and the module fills.
''' </summary>
Public NotInheritable Class UIExtConstants
    Public Const MAINMENU As String = "MainMenu"
    Public Const MAINSTATUS As String = "MainStatus"
    Public Const FILE As String = "File"
    Public Const FILEDD As String = "FileDropDown"
    Public Const EDIT As String = "Edit"
    Public Const HELP As String = "Help"
    Public Const HELPDD As String = "HelpDropDown"
    Public Const TOOLSTRIP As String = "ToolStrip"
    Public Const WebToolsDD As String = "WebToolsDropDown"
End Class

''' <summary>
''' Names of the shell's workspaces (their control names).
''' </summary>
Public NotInheritable Class WorkspaceConstants
    Public Const MAIN As String = "MainDeckWorkspace"
End Class

Public NotInheritable Class ApplicationConstants
    ''' <summary>
    ''' The last day this version runs.
    ''' </summary>
    Public Const ExpirationDate As Date = #12/31/2022#
End Class
