''' <summary>
''' One output file of a scenario run: the name that follows the scenario name, its extension and
''' the text shown for it.
''' </summary>
Public Class clsOutputFile

    Private m_strBaseFileName As String
    Private m_strExtension As String
    Private m_strDisplayName As String

    Public Sub New(ByVal strBaseFileName As String, ByVal strExtension As String, ByVal strDisplayName As String)
        m_strBaseFileName = strBaseFileName
        m_strExtension = strExtension
        m_strDisplayName = strDisplayName
    End Sub

    Public ReadOnly Property BaseFileName() As String
        Get
            BaseFileName = m_strBaseFileName
        End Get
    End Property

    Public ReadOnly Property Extension() As String
        Get
            Extension = m_strExtension
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            DisplayName = m_strDisplayName
        End Get
    End Property

    'The file name, without the scenario name in front
    Public Overrides Function ToString() As String
        Return m_strBaseFileName & m_strExtension
    End Function

End Class
