Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' An item of the lookup editor's list bar; its Key names the lookup table it loads into the grid.
''' </summary>
Public Class clsListBarItem
    Inherits UltraExplorerBarItem

    ''' <summary>
    ''' Loads this item's lookup table into the grid. daData is handed back ByRef with the commands
    ''' that write the grid's edits back when the editor saves. The grid Tag picks the layout.
    ''' </summary>
    Public Sub ItemSelected(ByRef ugDataGrid As UltraGrid, ByRef daData As OleDbDataAdapter)
        Dim strTableName As String = ""
        Dim strGridTag As String = ""
        Dim cnData As OleDbConnection = Nothing
        Dim cbCommands As OleDbCommandBuilder = Nothing

        Select Case Me.Key
            Case "Planned"
                strTableName = "tblPlannedNourishmentAlternative" : strGridTag = "PNA"
            Case "Emergency"
                strTableName = "tblEmergencyNourishmentAlternative" : strGridTag = "ENA"
            Case "FoundationType"
                strTableName = "tblFoundationType" : strGridTag = "FoundationType"
            Case "ArmorType"
                strTableName = "tblArmorType" : strGridTag = "ArmorTypes"
            Case "ComDamageFunction"
                strTableName = "tblCombinedDamageFunction" : strGridTag = "ComDamageFunction"
            Case "StormSeasons"
                strTableName = "tblStormSeason" : strGridTag = "StormSeasons"
            Case Else
                Exit Sub
        End Select

        Try
            cnData = New OleDbConnection

            If connectToData(cnData, "") Then
                ugDataGrid.DataSource = Nothing
                ugDataGrid.Text = Me.Text
                daData = New OleDbDataAdapter("SELECT * FROM " & strTableName & ";", cnData)
                Dim dtData As New DataTable(strTableName)

                daData.Fill(dtData)

                ' The Tag must be set before the grid is bound: InitializeLayout reads it.
                ugDataGrid.Tag = strGridTag
                ugDataGrid.DataSource = dtData

                cbCommands = New OleDbCommandBuilder(daData)
                daData.InsertCommand = cbCommands.GetInsertCommand
                daData.DeleteCommand = cbCommands.GetDeleteCommand
                daData.UpdateCommand = cbCommands.GetUpdateCommand
            End If
        Catch ex As OleDbException
            ' Projects upgraded to the current version no longer hold every lookup table.
            ugDataGrid.DataSource = Nothing
            daData = Nothing
            MsgBox("The table " & strTableName & " is not part of this project.", MsgBoxStyle.Exclamation, "Lookup Editor")
        Catch ex As Exception
            WriteUnhandledError("ItemSelected", "clsListBarItem", ex, "")
        Finally
            disconnectFromData(cnData)
            cbCommands = Nothing
        End Try
    End Sub

End Class
