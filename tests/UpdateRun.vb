Imports System.Reflection
Imports System.Reflection.Emit

''' <summary>
''' Starts the built Lorrinix.exe under Mono as the calling application does, in a folder of its own
''' holding the update source (src), the application (app) and program data (pd) folders and the temp
''' folder (tmp) where AutoUpdate.log and regsvr32.log are written.
''' </summary>
Friend Class UpdateRun
    Public Shared ReadOnly Program As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Lorrinix.exe")
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Manifest As New UpdateInfo With {.Version = 4}

    Public Sub New()
        For Each folder As String In {"src", "app", "pd", "tmp"}
            Directory.CreateDirectory(PathOf(folder))
        Next
        Manifest.FilesSourceFolderPath = PathOf("src")
        WriteMarkProgram(PathOf("restart.exe"), PathOf("restarted"))
    End Sub

    Public Function PathOf(ParamArray parts() As String) As String
        Return Path.Combine(Root, Path.Combine(parts))
    End Function

    ''' <summary>
    ''' Runs the update of the saved manifest, or of the given file, pressing OK on its message
    ''' boxes, and returns AutoUpdate.log
    ''' </summary>
    Public Function Run(Optional manifestPath As String = Nothing) As String
        If manifestPath Is Nothing Then
            manifestPath = PathOf("update.xml")
            Manifest.Save(manifestPath)
        End If
        Dim args As String() = {Program, manifestPath, "Test Product", PathOf("app"), PathOf("pd"), PathOf("restart.exe")}
        Dim psi As New ProcessStartInfo("mono", """" & String.Join(""" """, args) & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("TMPDIR") = PathOf("tmp")
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("PATH") = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs")) & Path.PathSeparator & psi.EnvironmentVariables("PATH")
        Using p As Process = Process.Start(psi)
            Dim deadline As DateTime = DateTime.Now.AddMinutes(1)
            Do Until p.WaitForExit(1000)
                Process.Start("xdotool", "key Return").WaitForExit()
                If DateTime.Now > deadline Then
                    p.Kill()
                    Throw New TimeoutException("The update did not end")
                End If
            Loop
        End Using
        Return File.ReadAllText(PathOf("tmp", "AutoUpdate.log"))
    End Function

    ''' <summary>
    ''' Waits for a file that a started program writes after the update has ended
    ''' </summary>
    Public Function MarkWritten(name As String) As Boolean
        Dim deadline As DateTime = DateTime.Now.AddSeconds(20)
        Do Until File.Exists(PathOf(name)) OrElse DateTime.Now > deadline
            Threading.Thread.Sleep(200)
        Loop
        Return File.Exists(PathOf(name))
    End Function

    ''' <summary>
    ''' Writes a managed program that creates the mark file when it runs, standing in for the
    ''' application to restart and for an installer, with the given file version if any
    ''' </summary>
    Public Shared Sub WriteMarkProgram(exePath As String, markPath As String, Optional fileVersion As String = Nothing)
        Dim name As New AssemblyName(Path.GetFileNameWithoutExtension(exePath))
        Dim assembly As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(name, AssemblyBuilderAccess.Save, Path.GetDirectoryName(exePath))
        Dim type As TypeBuilder = assembly.DefineDynamicModule(name.Name, Path.GetFileName(exePath)).DefineType("Mark")
        Dim main As MethodBuilder = type.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static)
        Dim il As ILGenerator = main.GetILGenerator()
        il.Emit(OpCodes.Ldstr, markPath)
        il.Emit(OpCodes.Ldstr, "")
        il.Emit(OpCodes.Call, GetType(File).GetMethod("WriteAllText", {GetType(String), GetType(String)}))
        il.Emit(OpCodes.Ret)
        type.CreateType()
        If fileVersion IsNot Nothing Then
            assembly.SetCustomAttribute(New CustomAttributeBuilder(GetType(AssemblyFileVersionAttribute).GetConstructor({GetType(String)}), {fileVersion}))
            assembly.DefineVersionInfoResource()
        End If
        assembly.SetEntryPoint(main, PEFileKinds.ConsoleApplication)
        assembly.Save(Path.GetFileName(exePath))
    End Sub

End Class
