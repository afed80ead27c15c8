' Stand-in for ADODB (Microsoft ActiveX Data Objects) as the ADOX stand-in and its callers use it:
' a Command that carries the text of a saved query, and the Connection that a Catalog opens on a
' Jet database file (SQLite through Mono.Data.Sqlite).
Namespace Global.ADODB

    Public Enum CommandTypeEnum
        adCmdUnknown = 8
        adCmdText = 1
    End Enum

    Public Class Command
        Public Property CommandText As String = ""
        Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdUnknown
    End Class

    Public Class Connection
        Private _path As String

        Public Property ConnectionString As String = ""

        ' The database file while the connection is open, else Nothing. Each statement opens the
        ' file anew (SQLite), so an open Connection holds no lock.
        Friend ReadOnly Property FilePath As String
            Get
                Return _path
            End Get
        End Property

        Public Sub Open(Optional ByVal connectionString As String = Nothing)
            If connectionString IsNot Nothing Then Me.ConnectionString = connectionString
            Dim path As String = ADOX.JetStore.DataSource(Me.ConnectionString)
            ADOX.JetStore.Open(path).Dispose()
            _path = path
        End Sub

        Public Sub Close()
            _path = Nothing
        End Sub
    End Class

End Namespace
