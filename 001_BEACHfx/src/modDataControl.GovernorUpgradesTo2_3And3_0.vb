Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Module modDataControl

    ''' <summary>
    ''' Last step of the governor chain that starts at 1.4: no later step of that chain is in this
    ''' tree, and UpdateGovernorDatabase starts at 2.9. The input upgrades after 2.2 add
    ''' tblNourishmentBlackoutWindows (2.5) and the grouped damage-function tables (2.6), so the
    ''' governor lists them in ztblLink_InputTables for SetupLinkedTables to link.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion2_2_To_2_3() As Boolean

        Dim blnSuccess As Boolean = False
        Dim cnADO As OleDbConnection = Nothing

        Try
            cnADO = New OleDbConnection

            If connectToData(cnADO, "") Then
                For Each strTable As String In New String() {"tblNourishmentBlackoutWindows", "tblFunctionDescriptionGroup", _
                                                             "tblFunctionGrouped", "tblDamageFunctionLookupGrouped"}
                    AddInputTableLink(cnADO, strTable)
                Next
                blnSuccess = True
            End If

        Catch ex As Exception
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion2_2_To_2_3", "modDataControl", ex, "")
            blnSuccess = False
        Finally
            disconnectFromData(cnADO)
            UpgradeGovernorDatabaseFromVersion2_2_To_2_3 = blnSuccess
        End Try

    End Function

    ''' <summary>
    ''' From 2.9 the input database holds tblOutputControl and tblConfigurationSettings (the input
    ''' upgrade to 2.9 fills both), and the settings the governor kept in a table of its own since
    ''' 1.9 (TimeStep, StormRecoveryPeriod, DamageElementDistanceTolerance) are among them. The
    ''' governor's own table is dropped, since it would block the link of the same name, and both
    ''' input tables are listed in ztblLink_InputTables. A 2.9 governor lists neither, so the
    ''' tblConfigurationSettings found here is its own.
    ''' </summary>
    Private Function UpgradeGovernorDatabaseFromVersion2_9_To_3_0() As Boolean

        Dim blnSuccess As Boolean = False
        Dim cnADO As OleDbConnection = Nothing
        Dim cat As ADOX.Catalog = Nothing

        Try
            cat = New ADOX.Catalog
            cnADO = New OleDbConnection

            If connectToData(cnADO, "") Then
                cat.ActiveConnection = cnADO.ConnectionString
                DeleteTable(cat, "tblConfigurationSettings")

                AddInputTableLink(cnADO, "tblOutputControl")
                AddInputTableLink(cnADO, "tblConfigurationSettings")
                IncrementProgressBar(5)
                blnSuccess = True
            End If

        Catch ex As Exception
            WriteUnhandledError("UpgradeGovernorDatabaseFromVersion2_9_To_3_0", "modDataControl", ex, "")
            blnSuccess = False
        Finally
            If cat IsNot Nothing Then cat.ActiveConnection = Nothing
            disconnectFromData(cnADO)
            UpgradeGovernorDatabaseFromVersion2_9_To_3_0 = blnSuccess
        End Try

    End Function

    ''' <summary>
    ''' Lists an input-database table in ztblLink_InputTables unless it is listed already.
    ''' </summary>
    Private Sub AddInputTableLink(ByVal cnADO As OleDbConnection, ByVal strTableName As String)
        Dim cmd As New OleDbCommand("SELECT ztblLink_InputTables.InputTablesID FROM ztblLink_InputTables WHERE ztblLink_InputTables.TableName = ?;", cnADO)
        cmd.Parameters.AddWithValue("TableName", strTableName)

        If cmd.ExecuteScalar() Is Nothing Then
            cmd.CommandText = "INSERT INTO ztblLink_InputTables ( TableName ) VALUES (?);"
            cmd.ExecuteNonQuery()
        End If
    End Sub

End Module
