Imports System.IO
Imports System.IO.Compression

''' <summary>
''' File helpers for the statements, templates and the settings file. A saved file is the data set
''' written as XML with its schema and compressed with GZip; the reads also take plain XML, such as
''' the application.xml bundled with the program.
''' </summary>
Public Module Utilities

    ''' <summary>
    ''' The type letters of a file name: "x.sfm-hdstx" and "x.sfm" both give "sfm". A name without
    ''' an extension gives "".
    ''' </summary>
    Public Function ParseFileExtension(ByVal Filename As String) As String
        Dim Name As String = Path.GetFileName(LocalPath(Filename))
        Dim Dot As Integer = Name.LastIndexOf("."c)
        If Dot < 0 Then Return ""
        Return Split(Name.Substring(Dot + 1), "-")(0).ToLowerInvariant()
    End Function

    ''' <summary>
    ''' Writes the data set with its schema, compressed. A missing folder is created.
    ''' </summary>
    Public Sub SaveToBinaryFile(ByVal Data As DataSet, ByVal Filename As String)
        Dim FilePath As String = LocalPath(Filename)
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(FilePath)))
        Using File As New FileStream(FilePath, FileMode.Create, FileAccess.Write)
            Using Zip As New GZipStream(File, CompressionMode.Compress)
                Data.WriteXml(Zip, XmlWriteMode.WriteSchema)
            End Using
        End Using
    End Sub

    Public Function ReadFromApplicationFile(ByVal Filename As String) As dsApplication
        Dim Data As New dsApplication
        ReadFromFile(Data, Filename)
        Return Data
    End Function

    Public Function ReadFromTemplateFile(ByVal Filename As String) As dsStatementTemplate
        Dim Data As New dsStatementTemplate
        ReadFromFile(Data, Filename)
        Return Data
    End Function

    Friend Function ReadFromDocumentFile(ByVal Filename As String) As dsLordeNoDocument
        Dim Data As New dsLordeNoDocument
        ReadFromFile(Data, Filename)
        Return Data
    End Function

    ''' <summary>
    ''' Reads a file written by SaveToBinaryFile, or plain data set XML, into the typed data set's own
    ''' tables; a schema in the file is passed over.
    ''' A missing file throws.
    ''' </summary>
    Private Sub ReadFromFile(ByVal Data As DataSet, ByVal Filename As String)
        Using File As New FileStream(LocalPath(Filename), FileMode.Open, FileAccess.Read)
            ' GZip data starts with the bytes 1F 8B; anything else is read as plain XML.
            Dim IsZipped As Boolean = File.ReadByte() = &H1F AndAlso File.ReadByte() = &H8B
            File.Position = 0
            If IsZipped Then
                Using Zip As New GZipStream(File, CompressionMode.Decompress)
                    Data.ReadXml(Zip, XmlReadMode.IgnoreSchema)
                End Using
            Else
                Data.ReadXml(File, XmlReadMode.IgnoreSchema)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The paths are written with backslashes; elsewhere than Windows they become the local
    ''' separator.
    ''' </summary>
    Private Function LocalPath(ByVal Filename As String) As String
        Return Filename.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

End Module
