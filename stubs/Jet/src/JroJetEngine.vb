' Stand-in for JRO (Microsoft Jet and Replication Objects): JetEngine.CompactDatabase copies a Jet
' stand-in database (SQLite file) into a new, vacuumed file.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.JRO

    Public Class JetEngine
        Public Sub CompactDatabase(ByVal SourceConnection As String, ByVal Destconnection As String)
            Dim dest As String = ADOX.JetStore.DataSource(Destconnection)
            If File.Exists(dest) Then Throw New COMException("Database '" & dest & "' already exists.", &H80004005)
            ADOX.JetStore.Execute(ADOX.JetStore.DataSource(SourceConnection), "VACUUM INTO ?", dest)
            ' Opening the copy puts it in WAL mode like the other stand-in files.
            ADOX.JetStore.Open(dest).Dispose()
        End Sub
    End Class

End Namespace
