''' <summary>
''' Holds one import problem as three settable values (line number, column header and message text),
''' with no checks on any of them, so callers must fill each property themselves.
''' </summary>
Class ImportError
    Private m_intLineNumber As Integer
    Private m_strColumnHeader As String
    Private m_strErrorMsg As String

    Public Property LineNumber() As Integer
        Get
            Return m_intLineNumber
        End Get
        Set(ByVal value As Integer)
            m_intLineNumber = value
        End Set
    End Property

    Public Property ColumnHeader() As String
        Get
            Return m_strColumnHeader
        End Get
        Set(ByVal value As String)
            m_strColumnHeader = value
        End Set
    End Property

    Public Property ErrorMsg() As String
        Get
            Return m_strErrorMsg
        End Get
        Set(ByVal value As String)
            m_strErrorMsg = value
        End Set
    End Property
End Class
