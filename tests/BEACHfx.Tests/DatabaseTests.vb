Imports BEACHfx

''' <summary>Opening a project (checkDatabase): its tables are linked into the shipped governor.</summary>
<Collection("Program")>
Public Class DatabaseTests

    <Fact>
    Public Sub OpeningAProjectLinksItsTablesIntoTheGovernor()
        ' Both are disposed when the Using block ends. answers records every message box shown
        ' meanwhile, so the Assert.Empty after checkDatabase shows that opening the project raised
        ' no message.
        Using gov As New TestGovernor(), answers As New MessageBoxAnswers()
            For Each strFile As String In {"InputTemplate.idb", "SRDTemplate.sdb", "OutputTemplate.odb"}
                ' Each template is copied under the project's name with its own extension, so
                ' InputTemplate.idb becomes Dune.idb, which is the path registered for the project
                ' below.
                File.Copy(Path.Combine(Application.StartupPath, "Data", "Template", strFile), Path.Combine(gov.Folder, "Dune" & Path.GetExtension(strFile)))
            Next
            gov.Scalar("INSERT INTO tblProjects (ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath) VALUES (?, ?, ?, ?)",
                       "Dune Study", gov.Folder & "\Dune.idb", gov.Folder & "\Dune.odb", gov.Folder & "\Dune.sdb")
            ' The ID is read back by name because the insert's scalar result isn't used;
            ' checkDatabase takes this ID.
            Dim intID As Integer = CInt(gov.Scalar("SELECT ProjectsID FROM tblProjects WHERE ProjectName = ?", "Dune Study"))

            checkDatabase(intID)

            Assert.Empty(answers.Shown)
            ' Each table the governor lists is reached by its own name, in the project's file.
            Assert.Equal(3.6F, CSng(gov.Scalar("SELECT DatabaseVersion FROM tblInputVersion")))
            ' Both versions come from the copied templates. Reading them through the governor
            ' shows that the project's input and output tables are reachable there under their own
            ' names.
            Assert.Equal(1.8F, CSng(gov.Scalar("SELECT DatabaseVersion FROM tblOutputVersion")))
            gov.Scalar("INSERT INTO tblProfile (ProfileNumber, ProfileDescription) VALUES (?, ?)", 4, "North")
            Assert.Equal(1, CInt(gov.Scalar("SELECT COUNT(*) FROM tblProfile")))
            ' This connection is opened straight on Dune.idb, outside the governor. It shows that
            ' the row inserted through the governor was written into the project's input file.
            Using cnt As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Path.Combine(gov.Folder, "Dune.idb"))
                cnt.Open()
                Assert.Equal("North", New Mono.Data.Sqlite.SqliteCommand("SELECT ProfileDescription FROM tblProfile", cnt).ExecuteScalar())
            End Using
        End Using
    End Sub
End Class
