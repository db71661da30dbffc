Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The update manifest: the version, where its files are fetched from and the files themselves.
''' The product title and the three paths belong to the machine being updated, so they are given on
''' the command line and are not saved in the file.
''' </summary>
<XmlRoot("updateinfo")> _
Public Class UpdateInfo
    Private m_Version As Integer
    Private m_FilesSourceFolderPath As String = String.Empty
    Private m_ProductTitle As String = String.Empty
    Private m_RestartApplicationPath As String = String.Empty
    Private m_ApplicationFolderPath As String = String.Empty
    Private m_ProgramDataFolderPath As String = String.Empty
    Private m_Files As New List(Of UpdateFileInfo)
    Private Shared ReadOnly serializer As New XmlSerializer(GetType(UpdateInfo))

    <XmlElement("version")> _
    Public Property Version() As Integer
        Get
            Return m_Version
        End Get
        Set(ByVal value As Integer)
            m_Version = value
        End Set
    End Property

    <XmlElement("filessourcefolderpath")> _
    Public Property FilesSourceFolderPath() As String
        Get
            Return m_FilesSourceFolderPath
        End Get
        Set(ByVal Value As String)
            m_FilesSourceFolderPath = Value
        End Set
    End Property

    <XmlElement("file")> _
    Public Property Files() As List(Of UpdateFileInfo)
        Get
            Return m_Files
        End Get
        Set(ByVal Value As List(Of UpdateFileInfo))
            m_Files = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ProductTitle() As String
        Get
            Return m_ProductTitle
        End Get
        Set(ByVal Value As String)
            m_ProductTitle = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property RestartApplicationPath() As String
        Get
            Return m_RestartApplicationPath
        End Get
        Set(ByVal Value As String)
            m_RestartApplicationPath = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ApplicationFolderPath() As String
        Get
            Return m_ApplicationFolderPath
        End Get
        Set(ByVal Value As String)
            m_ApplicationFolderPath = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ProgramDataFolderPath() As String
        Get
            Return m_ProgramDataFolderPath
        End Get
        Set(ByVal Value As String)
            m_ProgramDataFolderPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Write the update file
    ''' </summary>
    Public Sub Save(ByVal fileName As String)
        Using writer As New StreamWriter(fileName)
            serializer.Serialize(writer, Me)
        End Using
    End Sub

    ''' <summary>
    ''' Read an update file into this instance, throws when the file is not an update file
    ''' </summary>
    Public Sub Load(ByVal fileName As String)
        Using reader As New StreamReader(fileName)
            Dim loaded As UpdateInfo = CType(serializer.Deserialize(reader), UpdateInfo)
            m_Version = loaded.Version
            m_FilesSourceFolderPath = loaded.FilesSourceFolderPath
            m_Files = loaded.Files
        End Using
    End Sub

End Class
