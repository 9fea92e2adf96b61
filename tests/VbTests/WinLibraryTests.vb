Imports LordeNo.CommonModule
Imports LordeNo.WinLibrary
Imports Xunit

''' <summary>
''' The shell's Edit menu as EditMenuManager wires it, opened as a user opens it, on a form with the
''' statement text control and a plain text box.
''' </summary>
Public Class WinLibraryTests
    Implements IDisposable

    Private ReadOnly Shell As New Form With {.Size = New Size(600, 400)}
    Private ReadOnly EditMenu As New ToolStripMenuItem("&Edit")
    Private ReadOnly Statement As New MyTXTextControl With {.Dock = DockStyle.Fill, .Text = "Vessel arrived"}
    Private ReadOnly Box As New TextBox With {.Dock = DockStyle.Top}

    Public Sub New()
        Dim menu As New MenuStrip()
        menu.Items.Add(EditMenu)
        Shell.Controls.AddRange(New Control() {Statement, Box, menu})
        Shell.MainMenuStrip = menu
        Dim manager As New MenuManagers.EditMenuManager()
        manager.ConnectMenus(EditMenu)
        Shell.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EditMenu.HideDropDown() ' Mono paints a drop-down left open after its menu is gone, and throws
        ' Gives up the clipboard (sent with the events' flush): while a test runs in the SOF domain,
        ' this domain cannot answer for it.
        Clipboard.Clear()
        Shell.Dispose()
        Application.DoEvents()
    End Sub

    ''' <summary>Opens the Edit menu and gives its item with the given text.</summary>
    Private Function Open(ByVal text As String) As ToolStripItem
        EditMenu.HideDropDown()
        EditMenu.ShowDropDown()
        Return EditMenu.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = text)
    End Function

    <Fact>
    Public Sub EditMenu_OnFocusedTextControl_CopiesOnlyASelection_AndPastes()
        Statement.Focus()
        Assert.False(Open("&Copy").Enabled)

        Statement.Select(0, 6)
        Dim copy As ToolStripItem = Open("&Copy")
        Assert.True(copy.Enabled)
        copy.PerformClick()
        Assert.Equal("Vessel", Clipboard.GetText())

        Statement.Select(Statement.Text.Length, 0)
        Dim paste As ToolStripItem = Open("&Paste")
        Assert.True(paste.Enabled)
        paste.PerformClick()
        Assert.Equal("Vessel arrivedVessel", Statement.Text)
    End Sub

    <Fact>
    Public Sub EditMenu_WithoutEditCapableControlFocused_HasItemsDisabled()
        Statement.Focus()
        Statement.SelectAll()
        Assert.True(Open("&Copy").Enabled)

        Box.Focus()
        Open("&Copy")
        Assert.All(EditMenu.DropDownItems.OfType(Of ToolStripMenuItem), Sub(i) Assert.False(i.Enabled, i.Text))
    End Sub
End Class
