' Editor form that builds, saves and reloads an update description. On load, the action column is
' bound to pairs built from FileActionType, and the files list is wrapped in a BindingList shown
' in the grid. Grid edits therefore land in files, which is the list Save reads. Save keeps only
' complete entries and writes them to a chosen path, while Load appends the entries from a chosen
' file.
Imports System.ComponentModel

Public Class frmCreateFile

    ''' <summary>
    ''' Wraps files without copying it, so rows added or edited in the grid change files itself.
    ''' </summary>
    Private blFiles As BindingList(Of UpdateFileInfo)
    Private files As New List(Of UpdateFileInfo)

    Private Sub frmCreateFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Set the display and value memebers for Data Bind to Dictionary.
        FileAction.DisplayMember = "Value"
        FileAction.ValueMember = "Key"
        ' The combo column shows each pair's Value and writes its Key into FileAction.
        FileAction.DataSource = ToListInt32(GetType(FileActionType))
        blFiles = New BindingList(Of UpdateFileInfo)(files)

        dataFiles.DataSource = blFiles

    End Sub

   Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim uInfo As New UpdateInfo
        uInfo.Version = Convert.ToInt32(updUpdateVersion.Value)
        uInfo.FilesSourceFolderPath = txtUpdateFileLocation.Text.Trim()
        For Each fileInfo As UpdateFileInfo In files
            ' Entries with a blank name are skipped, and installer entries are kept without a
            ' destination. For example, "a.dll" with a non-installer action and destination "  "
            ' is dropped.
            If Not String.IsNullOrEmpty(fileInfo.FileName.Trim) Then
                If fileInfo.FileAction.Equals(FileActionType.IsInstaller) Then
                    ' If IsInstaller, no need for destination.
                    uInfo.Files.Add(fileInfo)
                ElseIf Not String.IsNullOrEmpty(fileInfo.FileDestination.Trim) Then
                    uInfo.Files.Add(fileInfo)
                End If
            End If
        Next
        Using fb As New SaveFileDialog()
            fb.FileName = "AgentUpdate.xml"
            If fb.ShowDialog = Windows.Forms.DialogResult.OK Then
                uInfo.Save(fb.FileName)
            End If
        End Using
    End Sub

    Private Sub btnLoad_Click(sender As System.Object, e As System.EventArgs) Handles btnLoad.Click
        Try
            Using fb As New OpenFileDialog()
                fb.Filter = "Update Files (.xml)|*.xml"
                If fb.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Here we load the file and assign it to the windows.
                    Dim uInfo As New UpdateInfo
                    uInfo.Load(fb.FileName)
                    txtUpdateFileLocation.Text = uInfo.FilesSourceFolderPath
                    updUpdateVersion.Value = uInfo.Version
                    ' Loaded entries are added after any rows already present instead of replacing
                    ' them.
                    files.AddRange(uInfo.Files)
                    ' A fresh wrapper is bound because AddRange on the underlying list raises no
                    ' change event for the existing BindingList.
                    blFiles = New BindingList(Of UpdateFileInfo)(files)
                    dataFiles.DataSource = blFiles
                End If
            End Using

        Catch ex As Exception
            ' Any failure, such as a bad file or a version outside the spinner's range, is shown
            ' with this method's name.
            MessageBox.Show(ex.Message & " (" & System.Reflection.MethodBase.GetCurrentMethod().Name.ToString & ")")
        End Try
    End Sub

End Class
