Imports System.IO
Imports LordeNo.Library
Imports Xunit

''' <summary>
''' Saving and loading statements and templates the way the common module does (a fresh workspace
''' of the chosen type, cloned, then loaded), and the per-user settings file.
''' </summary>
Public Class LibraryFileTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" format (32 hex digits) gives each test class instance its own temporary
    ''' folder; xUnit makes a new instance for each test, so tests never share files.
    ''' </summary>
    Private ReadOnly mFolder As String = Path.Combine(Path.GetTempPath(), "LibraryFileTests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(mFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete also removes the user settings tree that the application test
        ' redirects into this folder.
        Directory.Delete(mFolder, True)
    End Sub

    ''' <summary>
    ''' This follows the open path of the common module: an empty workspace of the chosen type,
    ''' cloned, then loaded. The type decides which files are accepted, so the same file can load
    ''' under one type and be refused under another.
    ''' </summary>
    Private Shared Function Load(ByVal type As LordeNoWorkspace.WorkspaceTypes, ByVal filename As String) As LordeNoWorkspace
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(type, Nothing).Clone()
        ws.LoadFromFile(filename)
        Return ws
    End Function

    Private Function NewTemplate(ByVal type As LordeNoWorkspace.WorkspaceTypes, ByVal name As String, ByVal body As String) As String
        ' Only the body is set before saving, so the file differs from other template files only
        ' in its type and its name, which the caller picks, extension included.
        Dim ws As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(type, Nothing)
        ws.StatementDocument = body
        Dim filename As String = Path.Combine(mFolder, name)
        ws.SaveToFile(filename)
        Return filename
    End Function

    <Fact>
    Public Sub Statement_SavedAndLoaded_KeepsContents()
        ' NewLaytime completed on 2024-03-07 calculates to 2.25 days used, and CalculateDemurrage
        ' adds the two generated lines before the save.
        Dim ws As LordeNoWorkspace = LibraryWorkspaceTests.NewLaytime("2024-03-07")
        ws.StatementDocument = "statement body"
        ws.CalculateDemurrage()
        Dim filename As String = Path.Combine(mFolder, "voyage.lym-hdstx")
        ws.SaveToFile(filename)

        Dim loaded As LordeNoWorkspace = Load(LordeNoWorkspace.WorkspaceTypes.Laytime, filename)

        ' A workspace just loaded from disk must not count as changed.
        Assert.False(loaded.IsDirty)
        Assert.Equal("statement body", loaded.StatementDocument)
        ' The rate of 1000 and the "6" free hours are the values NewLaytime entered, read back
        ' from the file.
        Assert.Equal(1000D, loaded.DemurrageRate)
        Assert.Equal("6", loaded.FreeTimeHoursDisplay)
        Assert.Equal(2.25D, loaded.TimeUsed)
        ' Lines are compared by activity, sortable start time and laytime percent, so the two
        ' generated lines must survive the round trip as well.
        Assert.Equal(ws.WorkTimes.Select(Function(w) w.Activity & w.TimeStart.ToString("s") & w.LaytimePercent), _
                     loaded.WorkTimes.Select(Function(w) w.Activity & w.TimeStart.ToString("s") & w.LaytimePercent))
        ' The free-time-end and demurrage lines are still known as such: a new calculation replaces them.
        loaded.CalculateDemurrage()
        ' The 5 entered lines plus the two generated lines give 7; if loading had turned the
        ' generated lines into ordinary ones, this recalculation would add two more and give 9.
        Assert.Equal(7, loaded.WorkTimes.Count)
    End Sub

    <Fact>
    Public Sub Template_SavedAndLoaded_KeepsBody()
        Dim filename As String = NewTemplate(LordeNoWorkspace.WorkspaceTypes.SOFTemplate, "standard.sft-hdstx", "template body")

        Assert.Equal("template body", Load(LordeNoWorkspace.WorkspaceTypes.SOFTemplate, filename).StatementDocument)
        Dim statement As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.SOF, Nothing)
        ' ReLoadTemplate copies the body of an SOF template file into an SOF statement.
        statement.ReLoadTemplate(filename)
        Assert.Equal("template body", statement.StatementDocument)
    End Sub

    <Fact>
    Public Sub WrongExtension_IsRefused()
        Dim sof As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.SOF, Nothing)
        Dim filename As String = NewTemplate(LordeNoWorkspace.WorkspaceTypes.LaytimeTemplate, "laytime.lyt-hdstx", "body")

        ' An SOF workspace will not save under the .lym-hdstx name that the laytime statement test
        ' uses.
        Assert.Equal("Invalid file type.", Assert.ThrowsAny(Of Exception)(Sub() sof.SaveToFile(Path.Combine(mFolder, "x.lym-hdstx"))).Message)
        ' The same laytime template file gets "Incorrect file type." through ReLoadTemplate but
        ' "Invalid file type." through Load, so each path has its own message.
        Assert.Equal("Incorrect file type.", Assert.ThrowsAny(Of Exception)(Sub() sof.ReLoadTemplate(filename)).Message)
        Assert.Equal("Invalid file type.", Assert.ThrowsAny(Of Exception)(Sub() Load(LordeNoWorkspace.WorkspaceTypes.SOFTemplate, filename)).Message)
    End Sub

    <Fact>
    Public Sub WrongTemplateType_IsRefused()
        ' The .tpl name gets past the file-type checks shown in the previous test, so here it is
        ' the stored template type that causes the refusal.
        Dim filename As String = NewTemplate(LordeNoWorkspace.WorkspaceTypes.LaytimeTemplate, "laytime.tpl", "body")
        Dim sof As LordeNoWorkspace = LordeNoWorkspace.NewLordeNoWorkspace(LordeNoWorkspace.WorkspaceTypes.SOF, Nothing)

        Assert.Equal("Invalid template type.", Assert.ThrowsAny(Of Exception)(Sub() sof.ReLoadTemplate(filename)).Message)
        Assert.Equal("Invalid template type.", Assert.ThrowsAny(Of Exception)(Sub() Load(LordeNoWorkspace.WorkspaceTypes.SOFTemplate, filename)).Message)
    End Sub

    ''' <summary>
    ''' The per-user file lives under the application-data folder, which Mono takes from
    ''' XDG_CONFIG_HOME; the bundled file is the application.xml beside the Library.
    ''' </summary>
    <Fact>
    Public Sub Application_WithoutUserFile_LoadsBundledAndSavesUserFile()
        Dim bundled As String = Path.Combine(Path.GetDirectoryName(GetType(LordeNo.Library.Application).Assembly.Location), "application.xml")
        ' A bundled file is written only when none exists, and the Finally block deletes only a
        ' file written here, so a real bundled file is left as it was.
        Dim writtenHere As Boolean = Not File.Exists(bundled)
        If writtenHere Then
            Dim data As New dsApplication
            Dim main As dsApplication.MainRow = data.Main.NewMainRow()
            main.EmailAddress = ""
            main.Password = ""
            main.SoFTemplate = "bundled SOF template"
            main.LaytimeTemplate = "bundled laytime template"
            data.Main.AddMainRow(main)
            ' WriteSchema keeps the column types in the file, so reading it back gives typed
            ' values.
            data.WriteXml(bundled, XmlWriteMode.WriteSchema)
        End If
        ' The expected values come through the same reader the application uses, so the test holds
        ' whether the bundled file is real or written here.
        Dim expected As dsApplication.MainRow = Utilities.ReadFromApplicationFile(bundled).Main.Rows(0)
        Dim oldConfigHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        ' Pointing XDG_CONFIG_HOME at the test folder makes the per-user file land there; the old
        ' value is restored in Finally, even when it was Nothing.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", mFolder)
        Try
            Dim app As LordeNo.Library.Application = LordeNo.Library.Application.GetApplication()

            Assert.Equal(expected.SoFTemplate, app.SoFTemplate)
            Assert.Equal(expected.LaytimeTemplate, app.LaytimeTemplate)
            ' The first GetApplication call with no user file copies the bundled data into a new
            ' user file, two folders below the test folder.
            Assert.True(File.Exists(Path.Combine(mFolder, "Telmevio", "Telmevio Master Suite", "application.xml")))

            app.AppOptions.GetItem("RecentSOFFile").Value = "voyage.sfm-hdstx"
            app.Activitys.Add("Bunkering")
            app.LaytimeTemplate = "my laytime template"
            app.SaveToFile()
            ' A second GetApplication call reads the user file again, so the three changes must
            ' have been written by SaveToFile.
            Dim again As LordeNo.Library.Application = LordeNo.Library.Application.GetApplication()

            Assert.Equal("voyage.sfm-hdstx", again.AppOptions.GetItem("RecentSOFFile").Value)
            Assert.True(again.Activitys.Contains("Bunkering"))
            Assert.Equal("my laytime template", again.LaytimeTemplate)
            ' SoFTemplate was not changed, so it still holds the bundled value after the save.
            Assert.Equal(expected.SoFTemplate, again.SoFTemplate)

            ' Common fields in the user file are read back, and kept by the next save.
            Dim userFile As String = Path.Combine(mFolder, "Telmevio", "Telmevio Master Suite", "application.xml")
            Dim data As dsApplication = Utilities.ReadFromApplicationFile(userFile)
            Dim field As dsApplication.CommonFieldsRow = data.CommonFields.NewCommonFieldsRow()
            field.FieldName = "Port"
            field.Value = "Santos"
            data.CommonFields.AddCommonFieldsRow(field)
            ' The user file is edited here without going through Application, so the next
            ' GetApplication sees a Port field that Application never wrote itself.
            Utilities.SaveToBinaryFile(data, userFile)
            Dim withField As LordeNo.Library.Application = LordeNo.Library.Application.GetApplication()
            Assert.Equal("Santos", withField.CommonFields.GetItem("Port").Value)
            withField.LaytimeTemplate = "another laytime template"
            withField.SaveToFile()
            ' A fresh load after withField.SaveToFile still has Port, which shows that a save
            ' keeps the common field rows it read.
            Assert.Equal("Santos", LordeNo.Library.Application.GetApplication().CommonFields.GetItem("Port").Value)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfigHome)
            If writtenHere Then File.Delete(bundled)
        End Try
    End Sub

End Class
