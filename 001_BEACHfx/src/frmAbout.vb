''' <summary>
''' Fills the About box with the application version, fixed kernel and build strings, and the newest
''' version number from each of four version tables. All four queries share one OLE DB connection
''' and one command and run one after another. Each reader is closed before the command is reused
''' for the next query. If connectToData does not return True, the queries are skipped and every
''' database label shows the formatted zero. Any exception is passed to WriteUnhandledError, and the
''' Finally block releases the reader, command and connection.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Each version starts at zero so the labels still have a number to format when the
        ' connection fails.
        Dim gVersion As Single = 0
        Dim ivVersion As Single = 0
        Dim ovVersion As Single = 0
        Dim SRDVersion As Single = 0
        Dim temp As String = ""
        Dim sql As String = ""
        Dim cnn As OleDb.OleDbConnection = Nothing
        Dim cmd As OleDb.OleDbCommand = Nothing
        Dim rst As OleDb.OleDbDataReader = Nothing

        Try
            cnn = New OleDb.OleDbConnection
            cmd = New OleDb.OleDbCommand
            If connectToData(cnn, "") = True Then

                '******************************************************************************************************************************
                '   Get the Versions of Each kind of DB
                '******************************************************************************************************************************

                'Governor DB
                '********************************************************************************************
                sql = "SELECT Version FROM ztblVersion ORDER BY ztblVersion.Version DESC;"
                cmd.CommandText = sql
                cmd.Connection = cnn
                rst = cmd.ExecuteReader()
                ' Only the first row is read, and the descending sort makes it the highest
                ' version; if the table has no rows, Read returns False, the column access throws,
                ' and control jumps to the Catch with the remaining labels unfilled.
                rst.Read()
                ' The column value is implicitly converted to Single.
                gVersion = rst("Version")
                ' An OLE DB connection allows only one open reader at a time, so closing here is
                ' what lets the next ExecuteReader on the same connection succeed.
                rst.Close()

                'Input DB
                '********************************************************************************************
                sql = "SELECT DatabaseVersion FROM tblInputVersion ORDER BY tblInputVersion.DatabaseVersion DESC;"
                cmd.CommandText = sql
                cmd.Connection = cnn
                rst = cmd.ExecuteReader()
                rst.Read()
                ivVersion = rst("DatabaseVersion")
                rst.Close()

                'Output DB
                '********************************************************************************************
                sql = "SELECT DatabaseVersion FROM tblOutputVersion ORDER BY tblOutputVersion.DatabaseVersion DESC;"
                cmd.CommandText = sql
                cmd.Connection = cnn
                rst = cmd.ExecuteReader()
                rst.Read()
                ovVersion = rst("DatabaseVersion")
                rst.Close()


                sql = "SELECT DatabaseVersion FROM tblSRDVersion ORDER BY tblSRDVersion.DatabaseVersion DESC;"
                cmd.CommandText = sql
                cmd.Connection = cnn
                rst = cmd.ExecuteReader()
                rst.Read()
                SRDVersion = rst("DatabaseVersion")
                rst.Close()


            End If

            '******************************************************************************************************************************
            '   Display all of the information to the user
            '******************************************************************************************************************************

            '   populate the Application version
            Me.lblAppVersion.Text = "Application: " & Application.ProductVersion

            '   populate Kernel Version
            Me.lblKernelVersion.Text = "Kernel: 2.00970"

            '   populate DB Versions
            temp = Format(gVersion, "#.0")
            ' The "#.0" pattern gives one decimal place and no forced leading digit, so 3 shows as
            ' "3.0" while the default 0 shows as ".0".
            Me.lblGovernorVersion.Text = "Governor Database: " & temp

            temp = Format(ivVersion, "#.0")
            Me.lblInputVersion.Text = "Input Database: " & temp

            temp = Format(ovVersion, "#.0")
            Me.lblOutputVersion.Text = "Output Database: " & temp

            temp = Format(SRDVersion, "#.0")
            Me.lblSRDVersion.Text = "Storm Response: " & temp

            Me.lblBuildDate.Text = "Build Date: 05/21/2021"

        Catch ex As Exception
            'unhandled error
            Call WriteUnhandledError("frmAbout_Load", "frmAbout", ex, "")
        Finally
            ' The reader is still open here only when an exception struck between ExecuteReader
            ' and its Close.
            If rst IsNot Nothing AndAlso Not rst.IsClosed Then rst.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
            If cnn IsNot Nothing Then cnn.Dispose()
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSystemInfo.Click
        ' Launches the Windows System Information tool by its executable name.
        Process.Start("msinfo32")
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Closing the form is the only action of the OK button.
        Me.Close()
    End Sub
End Class
