''' <summary>
''' A list item keyed by a string, with the text shown for it.
''' </summary>
Public Class clsListItemData

    Private m_strKey As String
    Private m_strDisplayValue As String

    Public Sub New(ByVal strKey As String, ByVal strDisplayValue As String)
        m_strKey = strKey
        m_strDisplayValue = strDisplayValue
    End Sub

    Public Property Key() As String
        Get
            Key = m_strKey
        End Get
        Set(ByVal Value As String)
            m_strKey = Value
        End Set
    End Property

    Public Property DisplayValue() As String
        Get
            DisplayValue = m_strDisplayValue
        End Get
        Set(ByVal Value As String)
            m_strDisplayValue = Value
        End Set
    End Property

    'The combo box shows this
    Public Overrides Function ToString() As String
        Return m_strDisplayValue
    End Function

End Class
