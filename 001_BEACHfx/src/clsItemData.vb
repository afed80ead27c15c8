''' <summary>
''' A combo box item: an ID with the text shown for it.
''' </summary>
Public Class clsItemData

    Private m_strIDValue As String
    Private m_strDisplayValue As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal strIDValue As String, ByVal strDisplayValue As String)
        m_strIDValue = strIDValue
        m_strDisplayValue = strDisplayValue
    End Sub

    Public Property IDValue() As String
        Get
            IDValue = m_strIDValue
        End Get
        Set(ByVal Value As String)
            m_strIDValue = Value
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
