''' <summary>
''' Round-trips a manifest through Save and Load on a temp file to check which fields survive, then
''' gives Load an XML file with another root element.
''' </summary>
Public Class UpdateInfoTests

    <Fact>
    Public Sub SavedManifestLoadsBackWithoutTheMachinePaths()
        Dim fileName As String = Path.GetTempFileName()
        Dim saved As New UpdateInfo With {.Version = 7, .FilesSourceFolderPath = "\\server\updates", .ProductTitle = "Product"}
        saved.Files.Add(New UpdateFileInfo With {.FileName = "a.dll", .FileDestination = "{app}\bin", .FileAction = FileActionType.RegisterFile, .ForceOverwrite = True})
        saved.Files.Add(New UpdateFileInfo With {.FileName = "setup.exe", .FileAction = FileActionType.IsInstaller})
        saved.Save(fileName)

        Dim loaded As New UpdateInfo
        loaded.Load(fileName)

        Assert.Equal(7, loaded.Version)
        Assert.Equal("\\server\updates", loaded.FilesSourceFolderPath)
        ' ProductTitle carries XmlIgnore, so the loaded instance keeps its String.Empty default
        ' rather than "Product".
        Assert.Equal(String.Empty, loaded.ProductTitle)
        ' Comparing ToString texts checks each entry's name, destination, action and overwrite
        ' flag in one assertion; the installer's unset destination comes back empty.
        Assert.Equal({"File [a.dll] destination [{app}\bin] action [1] force overwrite [True]",
                      "File [setup.exe] destination [] action [2] force overwrite [False]"},
                     loaded.Files.ConvertAll(Function(fi) fi.ToString()))
    End Sub

    <Fact>
    Public Sub LoadingAFileThatIsNoManifestThrows()
        Dim fileName As String = Path.GetTempFileName()
        File.WriteAllText(fileName, "<settings><version>1</version></settings>")
        ' XmlSerializer rejects a root other than updateinfo with InvalidOperationException, and
        ' Load lets it through unchanged.
        Assert.ThrowsAny(Of InvalidOperationException)(Sub() Call New UpdateInfo().Load(fileName))
    End Sub

End Class
