Imports System.Reflection
Imports System.Reflection.Assembly
Imports System.ComponentModel

Module modAutoUpdater

#Region " Module Variables "

    ''' <summary>
    ''' Store the settings read from the config file downloading
    ''' </summary>
    Private m_AutoUpdaterSettings As UpdateInfo

#End Region

#Region " Properties "

    Public Property AutoUpdaterSettings() As UpdateInfo
        Get
            Return m_AutoUpdaterSettings
        End Get
        Set(ByVal value As UpdateInfo)
            m_AutoUpdaterSettings = value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' With no arguments open the window that writes update files, otherwise run the update given by
    ''' the update file, product title, application folder, program data folder and optionally the
    ''' application to restart
    ''' </summary>
    Friend Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        If args.Length = 0 Then
            Application.Run(New frmCreateFile)
            Exit Sub
        End If
        Try
            Dim settings As New UpdateInfo
            settings.Load(args(0))
            settings.ProductTitle = args(1)
            settings.ApplicationFolderPath = args(2)
            settings.ProgramDataFolderPath = args(3)
            If args.Length > 4 Then
                settings.RestartApplicationPath = args(4)
            End If
            AutoUpdaterSettings = settings
        Catch ex As Exception
            LogException(ex, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
            Exit Sub
        End Try
        LogUpdateFileContents()
        Application.Run(New frmMain)
    End Sub

    ''' <summary>
    ''' Log the current settings to get a snapshot of the configuration to download
    ''' </summary>
    Friend Sub LogUpdateFileContents()
        Try
            LogMessage("Auto update version [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, AutoUpdaterSettings.Version)
            LogMessage("Auto update source folder [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, AutoUpdaterSettings.FilesSourceFolderPath)
            LogMessage("Auto update restart application [{1}] ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, AutoUpdaterSettings.RestartApplicationPath)
            For Each fi As UpdateFileInfo In AutoUpdaterSettings.Files
                LogMessage("Auto update {1} ({0})", System.Reflection.MethodBase.GetCurrentMethod.Name.ToString, fi.ToString)
            Next
        Catch ex As Exception
            LogException(ex, System.Reflection.MethodBase.GetCurrentMethod.Name.ToString)
        End Try
    End Sub

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' Enumeration of Actions to be performed on a downloaded file
    ''' </summary>
    Public Enum FileActionType
        <System.ComponentModel.Description("No Action")> NoAction = 0
        <System.ComponentModel.Description("Register File")> RegisterFile = 1
        <System.ComponentModel.Description("Is Installer")> IsInstaller = 2
    End Enum

#End Region

#Region " Friend Methods "

    ''' <summary>
    ''' Returns a list collection containing the enumerations currently defined in the enumeration type
    ''' </summary>
    ''' <param name="enumType">Instance of the enumeration type</param>
    ''' <returns>List Collection of Key Value Pair objects, where key is an integer and value is the friendly name</returns>
    Friend Function ToListInt32(ByVal enumType As Type) As IList

        If enumType Is Nothing Then
            Throw New ArgumentNullException("enumType", "The EnumType cannot be nothing")
        End If

        Dim returnValue As ArrayList = New ArrayList
        Dim enumValues As Array = System.Enum.GetValues(enumType)

        ' Loop through each valid value of enumerated type text
        For Each item As System.Enum In enumValues
            ' Use the item to attempt to convert to requested value and description value from type
            Try
                returnValue.Add(New KeyValuePair(Of Integer, String)(Convert.ToInt32(item), GetEnumFriendlyName(item)))
            Catch
                ' Fail silently as conversion is selective
            End Try
        Next

        Return returnValue

    End Function

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Accepts a non-static, non-null enumeration
    ''' and returns the text value of the description attribute
    ''' This attribute exists in the System.ComponentModel
    ''' </summary>
    ''' <param name="en">Non-static, non-null enumeration</param>
    ''' <returns>Text value of the Description attribute</returns>
    ''' <remarks>Used for enumerated values declared with the attribute
    ''' Description</remarks>
    Friend Function GetEnumFriendlyName(ByVal en As [Enum]) As String

        ' If the enumeration is null or empty,
        ' return empty string.
        If en Is Nothing Then
            Return String.Empty
        End If

        ' Get to the memberinfo and use that to
        ' get the attributes from the MemberInfo
        ' array returned from GetMember.
        Try
            Dim t As Type = en.GetType
            Dim aryMemberInfo As MemberInfo() = t.GetMember(en.ToString)
            If Not aryMemberInfo Is Nothing AndAlso aryMemberInfo.Length > 0 Then
                Dim otherInfo As Object() = aryMemberInfo(0).GetCustomAttributes(GetType(DescriptionAttribute), False)
                If Not otherInfo Is Nothing AndAlso otherInfo.Length > 0 Then
                    Return CType(otherInfo(0), DescriptionAttribute).Description
                End If
            End If
        Catch
            ' Problem encountered, return the ToString method
        End Try

        ' No friendly name found, return ToString just in case
        Return en.ToString

    End Function

#End Region

End Module
