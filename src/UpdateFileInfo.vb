' Holds one file entry of an update description: the file name, where it goes, an integer action
' code and an overwrite flag. Each property is mapped to a lowercase XML element for
' XmlSerializer. ToString puts all four values into one line of text.
Imports System.IO
Imports System.Xml.Serialization

Public Class UpdateFileInfo
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so a newly created entry's name can be
    ''' trimmed.
    ''' </summary>
    Private m_FileName As String = String.Empty
    Private m_FileDestination As String = String.Empty
    ''' <summary>
    ''' Kept as a plain Integer; the form compares it with FileActionType values and stores the key
    ''' of the chosen combo item here.
    ''' </summary>
    Private m_FileAction As Integer
    Private m_ForceOverwrite As Boolean

    <XmlElement("filename")> _
    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property

    <XmlElement("filedestination")> _
   Public Property FileDestination() As String
        Get
            Return m_FileDestination
        End Get
        Set(ByVal Value As String)
            m_FileDestination = Value
        End Set
    End Property

    <XmlElement("fileaction")> _
    Public Property FileAction() As Integer
        Get
            Return m_FileAction
        End Get
        Set(ByVal value As Integer)
            m_FileAction = value
        End Set
    End Property

    <XmlElement("forceoverwrite")> _
    Public Property ForceOverwrite() As Boolean
        Get
            Return m_ForceOverwrite
        End Get
        Set(ByVal Value As Boolean)
            m_ForceOverwrite = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("File [{0}] destination [{1}] action [{2}] force overwrite [{3}]", _
                             m_FileName, _
                             m_FileDestination, _
                             m_FileAction, _
                             m_ForceOverwrite.ToString)
    End Function

End Class
