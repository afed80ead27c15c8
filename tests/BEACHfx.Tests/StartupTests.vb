Imports BEACHfx

''' <summary>The start sequence, the kept settings and the error log (mdiAppWindow_Load, modFileControl).</summary>
<Collection("Program")>
Public Class StartupTests

    <Fact>
    Public Sub StartOnShippedGovernorWithNoProjectAsksForOne()
        ' The test governor holds no current project, so -1 stands for none.
        Using gov As New TestGovernor(), answers As New MessageBoxAnswers()
            checkDatabase(-1)
            ' With no project found, no project name is set and the user is asked for one.
            Assert.Equal("", strProjectName)
            Assert.Contains(answers.Shown, Function(s) s.Contains("Current Project Not Found"))
            ' The governor's version was read and no upgrade was asked for.
            Assert.DoesNotContain(answers.Shown, Function(s) s.Contains("Incorrect Database Version"))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsWrittenAreReadBack()
        ' Every kept setting gets a distinctive value, then is scrambled after writing, so each
        ' assert shows that value was read back.
        strDatabaseFilePath = "/tmp/elsewhere/Governor.mdb"
        intGraphicsPanePinned = 0
        intNavigationPanePinned = 1
        strLastSelectedNode = "Reach:12"
        WriteSettings()
        strDatabaseFilePath = "" : intGraphicsPanePinned = 5 : intNavigationPanePinned = 5 : strLastSelectedNode = ""
        ' Reload drops the cached settings, so ReadSettings reads what was stored.
        Global.BEACHfx.My.MySettings.Default.Reload()
        ReadSettings()
        Assert.Equal("/tmp/elsewhere/Governor.mdb", strDatabaseFilePath)
        Assert.Equal(0, intGraphicsPanePinned)
        Assert.Equal(1, intNavigationPanePinned)
        Assert.Equal("Reach:12", strLastSelectedNode)
        ' The path is cleared and written again so later runs don't start with the made-up path.
        strDatabaseFilePath = ""
        WriteSettings()
    End Sub

    <Fact>
    Public Sub UnhandledErrorIsLoggedAndShown()
        ' The error log is one file per day, named after today's date as yyyyMMdd.
        Dim strLog As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Beachfx", "Logs", "Error",
                                            "Error" & Now.ToString("yyyyMMdd") & ".log")
        Using answers As New MessageBoxAnswers()
            Try
                ' The GUID makes the message unique, so entries already in today's log can't match
                ' it.
                Throw New InvalidOperationException("disk full " & Guid.NewGuid().ToString("N"))
            Catch ex As Exception
                WriteUnhandledError("cmdTry_Click", "frmTry", ex, "SELECT 1")
                Assert.Contains(ex.Message, File.ReadAllText(strLog))
                ' The message box shows both the error's message and the form and method, as
                ' "frmTry.cmdTry_Click".
                Assert.Contains(answers.Shown, Function(s) s.Contains(ex.Message) AndAlso s.Contains("frmTry.cmdTry_Click"))
            End Try
        End Using
    End Sub
End Class
