''' <summary>
''' The update window's jobs, run through the built program. One class, so that the runs and the
''' keys pressed on their message boxes do not overlap.
''' </summary>
Public Class UpdateRunTests

    <Fact>
    Public Sub UpdateCopiesAndRegistersFilesRemovesTheDownloadsAndRestarts()
        ' Each UpdateRun gets its own random root folder, so files from one test never reach
        ' another.
        Dim run As New UpdateRun
        File.WriteAllText(run.PathOf("src", "readme.txt"), "new")
        File.WriteAllText(run.PathOf("src", "com.dll"), "com")
        run.Manifest.Files.Add(New UpdateFileInfo With {.FileName = "readme.txt", .FileDestination = "{app}"})
        ' The regsvr32 found through the stubs folder on PATH writes the path it was given to
        ' regsvr32.log in tmp, which is checked below.
        run.Manifest.Files.Add(New UpdateFileInfo With {.FileName = "com.dll", .FileDestination = "{pd}", .FileAction = FileActionType.RegisterFile})

        run.Run()

        Assert.Equal("new", File.ReadAllText(run.PathOf("app", "readme.txt")))
        Assert.Equal("com", File.ReadAllText(run.PathOf("pd", "com.dll")))
        Assert.Equal(run.PathOf("pd", "com.dll"), File.ReadAllText(run.PathOf("tmp", "regsvr32.log")).Trim())
        ' With the manifest's Version of 4, the downloads staged under pd\UpdateFiles\Version_4
        ' must be gone once the update ends.
        Assert.False(Directory.Exists(run.PathOf("pd", "UpdateFiles", "Version_4")))
        Assert.True(run.MarkWritten("restarted"))
    End Sub

    <Fact>
    Public Sub FileNotNewerThanItsDestinationIsCopiedOnlyWhenForced()
        Dim run As New UpdateRun
        Dim older As String = UpdateRun.Program
        ' The test takes the xunit assembly's file version to be higher than the built program's,
        ' so each row below is name, source and destination.
        Dim newer As String = GetType(FactAttribute).Assembly.Location
        ' Version strings may carry text after the number, the numbers alone are compared
        UpdateRun.WriteMarkProgram(run.PathOf("newer with text.dll"), "", "2.0.0.0 (release)")
        UpdateRun.WriteMarkProgram(run.PathOf("older with text.dll"), "", "1.0.0.0 (release)")
        For Each copy As String() In {({"upgraded.dll", newer, older}), ({"kept.dll", older, newer}), ({"forced.dll", older, newer}),
                                      ({"text.dll", run.PathOf("newer with text.dll"), run.PathOf("older with text.dll")})}
            File.Copy(copy(1), run.PathOf("src", copy(0)))
            File.Copy(copy(2), run.PathOf("app", copy(0)))
            ' Only forced.dll is marked ForceOverwrite, so only its older source may replace a
            ' newer destination.
            run.Manifest.Files.Add(New UpdateFileInfo With {.FileName = copy(0), .FileDestination = "{app}", .ForceOverwrite = copy(0) = "forced.dll"})
        Next

        run.Run()

        Assert.Equal(File.ReadAllBytes(newer), File.ReadAllBytes(run.PathOf("app", "upgraded.dll")))
        ' kept.dll's older source is not copied without force, so the newer destination stays.
        Assert.Equal(File.ReadAllBytes(newer), File.ReadAllBytes(run.PathOf("app", "kept.dll")))
        Assert.Equal(File.ReadAllBytes(older), File.ReadAllBytes(run.PathOf("app", "forced.dll")))
        Assert.Equal(File.ReadAllBytes(run.PathOf("newer with text.dll")), File.ReadAllBytes(run.PathOf("app", "text.dll")))
    End Sub

    <Fact>
    Public Sub InstallerIsStartedAndTheApplicationNotRestarted()
        Dim run As New UpdateRun
        UpdateRun.WriteMarkProgram(run.PathOf("src", "setup.exe"), run.PathOf("installed"))
        run.Manifest.Files.Add(New UpdateFileInfo With {.FileName = "setup.exe", .FileAction = FileActionType.IsInstaller})

        Dim log As String = run.Run()

        Assert.True(run.MarkWritten("installed"))
        ' The log check shows the restart step was skipped, and the missing mark file shows
        ' restart.exe never ran.
        Assert.DoesNotContain("Restarting application", log)
        Assert.False(File.Exists(run.PathOf("restarted")))
    End Sub

    <Fact>
    Public Sub FileThatCannotBeDownloadedIsLoggedAndTheApplicationRestarted()
        Dim run As New UpdateRun
        run.Manifest.Files.Add(New UpdateFileInfo With {.FileName = "missing.dll", .FileDestination = "{app}"})

        Dim log As String = run.Run()

        ' The source folder has no missing.dll, so the download fails and is logged at Critical
        ' severity, after which the application still restarts.
        Assert.Contains("Critical No update completed due to exception", log)
        Assert.True(run.MarkWritten("restarted"))

        ' Nor does an update whose downloads never start, for an empty file list or a program data
        ' folder that can't be written, keep the window open
        Dim empty As New UpdateRun
        ' The manifest here holds no files at all.
        empty.Run()
        Assert.True(empty.MarkWritten("restarted"))
        Dim unwritable As New UpdateRun
        Directory.Delete(unwritable.PathOf("pd"))
        ' A file named pd in place of the folder makes writing anything under pd fail.
        File.WriteAllText(unwritable.PathOf("pd"), "")
        unwritable.Manifest.Files.Add(New UpdateFileInfo With {.FileName = "missing.dll", .FileDestination = "{app}"})
        unwritable.Run()
        Assert.True(unwritable.MarkWritten("restarted"))
    End Sub

    <Fact>
    Public Sub ManifestThatCannotBeReadIsLoggedAndNoUpdateRuns()
        Dim run As New UpdateRun

        ' missing.xml is never written, so Load's StreamReader throws and LogException logs
        ' "Critical FileNotFoundException: message (method)".
        Dim log As String = run.Run(run.PathOf("missing.xml"))

        Assert.Contains("Critical FileNotFoundException", log)
        ' No "form loading" entry shows the run stopped before that step.
        Assert.DoesNotContain("form loading", log)
    End Sub

    <Fact>
    Public Sub WithoutArgumentsTheCreateFileWindowOpens()
        ' The search --sync call waits until a visible window titled exactly "Create File" appears
        ' and then exits with code 0.
        Using program As Process = Process.Start("mono", """" & UpdateRun.Program & """"),
              search As Process = Process.Start("xdotool", "search --sync --onlyvisible --name ""^Create File$""")
            Dim found As Boolean = search.WaitForExit(30000)
            If Not found Then search.Kill()
            ' The program is killed whether or not the window was found, since it would otherwise
            ' stay open.
            program.Kill()
            Assert.True(found AndAlso search.ExitCode = 0)
        End Using
    End Sub

End Class
