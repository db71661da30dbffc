Imports System.IO
Imports System.Net
Imports System.Reflection.Assembly
Imports System.ComponentModel
Imports System.Collections.Generic

Public Class frmMain

#Region " Class Variables "

    ''' <summary>
    ''' This delegate is used to enable cross threaded updates of the form
    ''' </summary>
    ''' <param name="text">The text to be updated</param>
    ''' <remarks>This will ensure the UI updates are invoked correctly</remarks>
    Private Delegate Sub UpdateStatusText(ByVal text As String)

    ''' <summary>
    ''' The web client to use for downloading
    ''' </summary>
    Private WithEvents client As WebClient = New WebClient

    ''' <summary>
    ''' Where the auto updater put the downloaded files
    ''' </summary>
    Private downloadsFolder As String = String.Empty

   
    ''' <summary>
    ''' The current index in the update files list to be downloaded
    ''' </summary>
    ''' <remarks>This is used to replace the old pattern of Boolean flags</remarks>
    Private currentFileIndex As Integer

    ''' <summary>
    ''' The title of the product installed
    ''' </summary>
    ''' <remarks>This is used in the title of the Auto Updater window and MessageBox titles</remarks>
    Private productTitle As String = String.Empty

    ''' <summary>
    ''' Used to delay the start of the auto updater until ready
    ''' </summary>
    Private WithEvents tmrDelayStart As Timer

    ''' <summary>
    ''' Set when an installer file has been started
    ''' </summary>
    Private installerStarted As Boolean

#End Region

#Region " API "

    ''' <summary>
    ''' Nullify the close menu
    ''' </summary>
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Disable the close button on the form
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.ClassStyle = cp.ClassStyle Or CP_NOCLOSE_BUTTON
            Return cp
        End Get
    End Property

#End Region

#Region " Form Event Handlers "

    ''' <summary>
    ''' Hook in the silent close
    ''' </summary>
    ''' <remarls><para>Probably not healthy</para></remarls>
    Private Sub frmMain_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        Me.Close()
    End Sub

#End Region

#Region " Status Text "

    ''' <summary>
    ''' Update the status Label on the form
    ''' </summary>
    Friend Sub SetStatusText(ByVal text As String)
        Try
            If Me.lblStatus.InvokeRequired Then
                ' The method is called out of the window's thread, use invoke to push the text update
                Me.lblStatus.BeginInvoke(New UpdateStatusText(AddressOf SetStatusText), text)
            Else
                Me.lblStatus.Text = text
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Form Load "

    ''' <summary>
    ''' Start the auto updater (delayed timer)
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LogMessage("Auto Update form loading ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
            productTitle = String.Format("{0} Auto Update", AutoUpdaterSettings.ProductTitle)
            Me.Text = productTitle
            Me.lblVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)

            ' After form load event add a slight delay to start updates
            ' This will allow the UI to load and paint and we can see it before we start the updater
            tmrDelayStart = New Timer
            tmrDelayStart.Interval = 5000
            tmrDelayStart.Start()
        Catch ex As Exception
            LogException(ex, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Check the downloads folder exists
    ''' </summary>
    Private Sub SetupDownloadsFolderLocation()
        Try
            Dim downloadsFi As DirectoryInfo = New DirectoryInfo(Path.Combine(AutoUpdaterSettings.ProgramDataFolderPath, String.Format("UpdateFiles\Version_{0}", AutoUpdaterSettings.Version)))
            LogMessage("Setting up downloads folder [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, downloadsFi.FullName)
            ' Check and create the downloads folder if required
            If Not downloadsFi.Exists Then
                downloadsFi.Create()
                LogMessage("Created downloads folder [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, downloadsFi.FullName)
            End If
            ' Set the class level downloads folder path
            downloadsFolder = downloadsFi.FullName
        Catch ex As Exception
            LogException(ex, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
        End Try
    End Sub

#Region " Downloading "

    ''' <summary>
    ''' Start the downloading of files
    ''' </summary>
    Private Sub StartDownloads()
        ' Start downloading the files
        DownloadFile(0)
    End Sub

    ''' <summary>
    ''' Start the downloading of a file in the files list collection
    ''' </summary>
    ''' <param name="index">Index in the list collection</param>
    Private Sub DownloadFile(ByVal index As Integer)
        Dim sourceFilePath As Uri
        Dim destFilePath As String
        Try
            LogMessage("Starting download of file index [{2}] [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, AutoUpdaterSettings.Files(index).FileName, index)
            ' Store the current flag as the currently downloaded file
            currentFileIndex = index
            ' Where is the source file to download
            sourceFilePath = New Uri(Path.Combine(AutoUpdaterSettings.FilesSourceFolderPath, AutoUpdaterSettings.Files(index).FileName))
            LogMessage("Source file path [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, sourceFilePath.AbsoluteUri)
            ' Where is the destination file to download
            destFilePath = Path.Combine(downloadsFolder, AutoUpdaterSettings.Files(index).FileName)
            LogMessage("Destinaton file path [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, destFilePath)
            ' Start the async download
            client.DownloadFileAsync(sourceFilePath, destFilePath)
        Catch ex As Exception
            LogException(ex, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
            RestartApplication()
            ExitAutoUpdater()
        End Try
    End Sub

#End Region

#Region " Download Events "

    ''' <summary>
    ''' File download completion event
    ''' </summary>
    Private Sub client_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles client.DownloadFileCompleted
        If Not e.Error Is Nothing Then
            ' Found an exception, log and cancel installation
            LogException(e.Error, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
            LogMessage(LogSeverity.Critical, "No update completed due to exception ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
            RestartApplication()
            ExitAutoUpdater()
        Else
            LogMessage("Finished download of file index [{2}] [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, AutoUpdaterSettings.Files(currentFileIndex).FileName, currentFileIndex)
            ' Increase the index and close if not more
            Static Dim index As Integer
            index += 1
            If (index < AutoUpdaterSettings.Files.Count) Then
                DownloadFile(index)
            Else
                ProcessDownloadedFiles()
            End If
        End If
    End Sub

    ''' <summary>
    ''' File download progress event
    ''' </summary>
    Private Sub client_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles client.DownloadProgressChanged
        Static Dim downloadsMade As Integer
        downloadsMade += 10
        If (downloadsMade Mod 10) = 0 Then
            LogMessage("Downloading file [{2}] {1}% completed ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, e.ProgressPercentage, AutoUpdaterSettings.Files(currentFileIndex).FileName)
        End If
        SetStatusText(String.Format("Downloading file [{1}] {0}% completed", e.ProgressPercentage, AutoUpdaterSettings.Files(currentFileIndex).FileName))
        Me.ProgressBar1.Value = e.ProgressPercentage
    End Sub

#End Region

#Region " File Process "

    Private Sub ProcessDownloadedFiles()
        SetStatusText("Processing downloaded files")
        LogMessage("Processing downloaded files ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
        ' Loop through all files and process
        For Each fi As UpdateFileInfo In AutoUpdaterSettings.Files
            If fi.FileAction.Equals(modAutoUpdater.FileActionType.IsInstaller) Then
                RunInstallerFile(fi)
            Else
                CopyDownloadFileToDestination(fi)
            End If
        Next

        If Not installerStarted Then
            RemoveDownloadedFilesFolder()
            RestartApplication()
        End If
        ExitAutoUpdater()
    End Sub

    ''' <summary>
    ''' Register a downloaded file to the application folder
    ''' </summary>
    Private Sub CopyDownloadFileToDestination(ByVal fi As UpdateFileInfo)
        Try
            Dim source As FileInfo = New FileInfo(Path.Combine(downloadsFolder, fi.FileName))
            Dim destFolderPath As String = fi.FileDestination

            ' This section is to replace known tokens, 
            ' expand as your utility requires and we can discuss valid name space
            destFolderPath = destFolderPath.Replace("{app}", AutoUpdaterSettings.ApplicationFolderPath)
            destFolderPath = destFolderPath.Replace("{pd}", AutoUpdaterSettings.ProgramDataFolderPath)
            destFolderPath = destFolderPath.Replace("{pf}", Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles))
            ' Yay x64 developers!!!
            Dim sys64To32 As DirectoryInfo = New DirectoryInfo("C:\Windows\SysWOW64")
            If sys64To32.Exists Then
                destFolderPath = destFolderPath.Replace("{sys}", "C:\Windows\SysWOW64")
            Else
                destFolderPath = destFolderPath.Replace("{sys}", Environment.GetFolderPath(Environment.SpecialFolder.System))
            End If

            ' Setup the actual destination file
            Dim dest As FileInfo = New FileInfo(Path.Combine(destFolderPath, fi.FileName))
            SetStatusText(String.Format("Updating file [{0}]", dest.FullName))
            LogMessage("Updating file [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, dest.FullName)

            ' If the file exists, check the versions
            If dest.Exists AndAlso Not fi.ForceOverwrite Then
                ' If both versions are > 0
                Dim sourceVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(source.FullName)
                Dim destVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(dest.FullName)
                If Not String.IsNullOrEmpty(sourceVersion.FileVersion) AndAlso Not String.IsNullOrEmpty(destVersion.FileVersion) Then
                    Dim sourceVersionNo As Version = New Version(sourceVersion.FileMajorPart, sourceVersion.FileMinorPart, sourceVersion.FileBuildPart, sourceVersion.FilePrivatePart)
                    Dim destVersionNo As Version = New Version(destVersion.FileMajorPart, destVersion.FileMinorPart, destVersion.FileBuildPart, destVersion.FilePrivatePart)
                    If (Not sourceVersionNo Is Nothing AndAlso Not destVersionNo Is Nothing) AndAlso sourceVersionNo.CompareTo(destVersionNo) < 1 Then
                        LogMessage("File [{3}] not copied as source file version [{1}] is not higher than destination file version [{2}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, sourceVersionNo.ToString, destVersionNo.ToString, fi.FileName)
                        Exit Sub
                    End If
                End If
            End If

            LogMessage("Copying [{1}] to [{2}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, source.FullName, dest.FullName)
            ' New file is newer version so copy
            source.CopyTo(dest.FullName, True)

            ' Register file if required
            If fi.FileAction.Equals(modAutoUpdater.FileActionType.RegisterFile) Then
                Dim p As Process = New Process
                p.StartInfo.FileName = "regsvr32.exe"
                p.StartInfo.Arguments = String.Format("/s ""{0}""", dest.FullName)
                p.Start()
                Dim sw As Stopwatch = New Stopwatch
                sw.Start()
                Do While Not p.HasExited AndAlso sw.Elapsed < New TimeSpan(0, 0, 10)
                    ' Chillout
                Loop
                sw.Stop()
            End If

        Catch ex As Exception
            LogException(ex, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Remove the downloads folder
    ''' </summary>
    Private Sub RemoveDownloadedFilesFolder()
        Try
            LogMessage("Removing downloaded files folder [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, downloadsFolder)
            Dim downloads As DirectoryInfo = New DirectoryInfo(downloadsFolder)
            If downloads.Exists Then
                downloads.Delete(True)
            End If
        Catch ex As Exception
            LogException(ex, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
        End Try
    End Sub

#End Region

#Region " Restart / Exit "

    ''' <summary>
    ''' Restart the application
    ''' </summary>
    Private Sub RestartApplication()
        Try
            LogMessage("Restarting application [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, AutoUpdaterSettings.RestartApplicationPath)
            If String.IsNullOrEmpty(AutoUpdaterSettings.RestartApplicationPath) Then
                MessageBox.Show("There is no application specified to restart," & vbNewLine & "please start your application again.", Me.productTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim p As Process = New Process
            p.StartInfo.FileName = AutoUpdaterSettings.RestartApplicationPath
            If Not p.Start() Then
                MessageBox.Show("There is no application specified to restart may not have restarted," & vbNewLine & "please start your application again if this is the case.", Me.productTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            LogException(ex, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Exit the application
    ''' </summary>
    Private Sub ExitAutoUpdater()
        LogMessage("Finished auto update and exiting ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
        Application.Exit()
    End Sub

#End Region

#Region " Installer "

    ''' <summary>
    ''' Starts the installer file defined in the config file
    ''' </summary>
    Private Sub RunInstallerFile(ByVal fi As UpdateFileInfo)
        Try
            If String.IsNullOrEmpty(fi.FileName) Then
                LogMessage("No installer file specified, no install run. ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
                Exit Sub
            End If
            Dim installer As FileInfo = New FileInfo(Path.Combine(Me.downloadsFolder, fi.FileName))
            LogMessage("Running installer file [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, installer)
            MessageBox.Show("The Auto Update has detected a new install program, the Auto Update will now exit for the installer to run." & vbNewLine & "Please restart your application again when the installer is finished.", Me.productTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Dim p As Process = New Process
            p.StartInfo.FileName = installer.FullName
            If Not p.Start() Then
                LogMessage("Installer may not have started ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
                MessageBox.Show("The installer may not have started correctly" & vbNewLine & "Please contact your system administrator for assistance.", Me.productTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            installerStarted = True
        Catch ex As Exception
            LogException(ex, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
        End Try
    End Sub

#End Region

#End Region

#Region " Timers "

    ''' <summary>
    ''' Start the downloads when the timer ticks (starts)
    ''' </summary>
    Private Sub tmrDelayStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDelayStart.Tick
        SetupDownloadsFolderLocation()

        If Not String.IsNullOrEmpty(Me.downloadsFolder) Then
            StartDownloads()
        Else
            RestartApplication()
            ExitAutoUpdater()
        End If

        tmrDelayStart.Stop()
        tmrDelayStart.Dispose()
    End Sub

#End Region

End Class
