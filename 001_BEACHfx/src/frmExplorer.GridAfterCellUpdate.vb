#Region "Imports statements"

Imports VB = Microsoft.VisualBasic
Imports System.Data
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports SBeachImport
Imports System.Data.OleDb

#End Region

Partial Public Class frmExplorer

    Inherits Form
    Implements IComparer
#Region " Variable decarations "
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    '' PUBLIC AND PRIVATE VARIABLE DECLARATIONS
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
#Region "Variable Declarations"
    'Distribution variables
	'Added filters and distributions to lists
#End Region

	Private Function SelectedMonthHasUnassignedDay(ByRef cell As Infragistics.Win.UltraWinGrid.UltraGridCell, ByVal intSelectedStartMonth As Integer, ByVal intSelectedStartDay As Integer, ByRef intAvailableDay As Integer) As Boolean
		Dim blnIsDayAvailable As Boolean = True

		Dim dbConn As New System.Data.OleDb.OleDbConnection
		Dim dbCmd As New System.Data.OleDb.OleDbCommand
		Dim dbAdapter As New System.Data.OleDb.OleDbDataAdapter
		Dim tblStormSeason As New DataTable("tblStormSeason")
		Try
			'get the number of days in the selected month
			Dim intNumDaysInMonth As Integer = 0
			Select Case intSelectedStartMonth
				Case 1, 3, 5, 7, 8, 10, 12
					intNumDaysInMonth = 31
				Case 2
					' February is always 28 days, so leap days are never offered or searched.
					intNumDaysInMonth = 28
				Case 4, 6, 9, 11
					intNumDaysInMonth = 30
			End Select

			' -1 marks no day found.
			intAvailableDay = -1 'set availableday to an impossible day to start

			'determine which day to start with
			If intSelectedStartDay > 0 Then 'test in case they unassign the day (set to -1)
				intAvailableDay = intSelectedStartDay 'start with the day they selected
			End If

			'make sure their selected day isn't greater than the number of days in the month or less than 1
			If intAvailableDay > intNumDaysInMonth Or intAvailableDay < 1 Then
				' A day of -1, 0 or past the month end makes the search start at day 1. An
				' unmatched month leaves the length at 0, so the loop never runs and the result is
				' False with day -1.
				intAvailableDay = 1
			End If

			'loop through the days of the month until you find an unassigned day
			If connectToData(dbConn, "") = True Then
				Dim intCount As Integer = 0
				' Seeded with 1 so the loop body runs at least once.
				Dim objDayCount As Object = 1
				Dim intStartingDay As Integer = intAvailableDay
				Do While Convert.ToInt32(objDayCount) > 0 AndAlso intCount < intNumDaysInMonth

					If intCount > 0 Then
						' Steps forward from the starting day and wraps with Mod, so the search
						' goes past the month end toward the start of the month. intCount limits
						' it to one query per day in the month.
						intAvailableDay = ((intStartingDay + intCount - 1) Mod intNumDaysInMonth) + 1
					End If

					Dim strSQL As String = "SELECT COUNT(1) FROM tblStormSeason WHERE StormSeasonStartMonth = " & intSelectedStartMonth & " AND StormSeasonStartDay = " & intAvailableDay

					'assign the connection to the command
					dbCmd.Connection = dbConn

					'insert the sql code to be executed
					dbCmd.CommandText = strSQL

					'run the sql code in the data base
					objDayCount = dbCmd.ExecuteScalar()
					intCount = intCount + 1
				Loop

				' After the loop this holds the count for the last day queried, so zero means
				' intAvailableDay is free.
				If Convert.ToInt32(objDayCount) = 0 Then
					blnIsDayAvailable = True
				Else
					blnIsDayAvailable = False
					intAvailableDay = -1
				End If
			End If
		Catch ex As Exception
			WriteUnhandledError("SelectedMonthHasUnassignedDay", Name, ex, "")
			' On error the caller gets False, but intAvailableDay may still hold the last day
			' tried.
			blnIsDayAvailable = False
		Finally
			'disconnect from the data base
			disconnectFromData(dbConn)
			dbConn = Nothing
			dbCmd = Nothing
		End Try

		Return blnIsDayAvailable
	End Function

	'Events in modDataGridEvents.vb were moved here to allow
	' distributions and filters to have NCDC and Station details
	Private Sub ugDataGrid_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugDataGrid.AfterCellUpdate
		'The user has edited a value for a data cell on the spreadsheet

		Dim vData As DataTable = Nothing ' holds the data table information

		Dim strCollectionName As String = "" ' holds the name of the collection that was selected

		Dim strCellFieldName As String = "" ' holds the name of the "column" that the user is changing
		Dim strColumnName As String = ""
		Dim strColumnSuffix As String = ""

		'Added filters and distributions to lists
		Dim dbConn As New OleDbConnection()
		Dim dbCmd As New OleDbCommand
		Dim tblStormSeason As New DataTable("tblStormSeason")
		Dim dbAdapter As New OleDbDataAdapter
		Dim dbCommandBuilder As OleDbCommandBuilder

		Dim rowTemp As Infragistics.Win.UltraWinGrid.UltraGridRow

		'The storm seasons grid edited data, the calculated values in the grid need to be saved to the
		' database
		Try
			rowTemp = e.Cell.Row 'keep track of where the user is in the grid for scolling purposes

			vData = CType(sender.DataSource, DataTable) ' Get a reference to the data table

			'Get the collection name that the user edited
			strCollectionName = CStr(CType(sender, Infragistics.Win.UltraWinGrid.UltraGrid).Tag)

			'Get the col field name that the user edited
			strCellFieldName = e.Cell.Column.ToString

			' Hidden columns are never saved or checked.
			If strCellFieldName.IndexOf("[hidden]") > -1 Then Return

			'Split the field name into the column name and its suffix
			If strCellFieldName.Length > 2 Then
				' The last two characters are the suffix. "WaveP1" splits into "Wave" and "P1".
				strColumnName = strCellFieldName.Substring(0, strCellFieldName.Length - 2)
				strColumnSuffix = strCellFieldName.Substring(strCellFieldName.Length - 2).ToUpper
			End If

			'Added filters and distributions to lists
			If strColumnSuffix = "P1" OrElse strColumnSuffix = "P2" OrElse strColumnSuffix = "P3" Then
				'Add it to the list of distributions that need to be compared

				If alDistributionColsToCheck.IndexOf(strColumnName) < 0 Then
					' Distribution parameter columns are only queued for a later comparison. They
					' are not saved here, and each column name is queued once.
					alDistributionColsToCheck.Add(strCellFieldName.Substring(0, strCellFieldName.Length - 2))
				End If
				Return
			End If

			' All DamageFunctions columns starting with Y share the single "Y" entry.
			If strCollectionName = "DamageFunctions" AndAlso strCellFieldName.Substring(0, 1).ToUpper = "Y" Then
				'Add "Y" to the cols to check
				If alDistributionColsToCheck.IndexOf("Y") < 0 Then
					alDistributionColsToCheck.Add("Y")
				End If
				Return
			End If

			Dim strKeys() As String = strCollectionName.Split(New [Char]() {"."c})

			'Save and update grid
			If SaveUpdateData(sender, vData, e, strCollectionName) = True Then
				UpdateKeyText(vData, e.Cell, strCollectionName)

				'graph data if necessary
				RefreshGraph()
			End If

			' A new start month rebuilds the start-day drop-down to match the month's length.
			' April gives days 1 to 30.
			If strCollectionName = "StormSeasons" AndAlso strCellFieldName = "StormSeasonStartMonth" Then
				'Unique validation for storm seasons
				Dim intNumDays As Integer = 0
				Select Case Convert.ToInt32(e.Cell.Value)
					Case 1, 3, 5, 7, 8, 10, 12
						intNumDays = 31
					Case 2
						intNumDays = 28
					Case 4, 6, 9, 11
						intNumDays = 30
				End Select
				Dim objDays As New Infragistics.Win.ValueList
				For i As Integer = 1 To intNumDays
					objDays.ValueListItems.Add(i)
				Next
				e.Cell.Row.Cells("StormSeasonStartDay").ValueList = objDays
				Dim intSelectedMonth As Integer = CInt(e.Cell.Value)
				Dim intSelectedDay As Integer
				If Not IsDBNull(e.Cell.Row.Cells("StormSeasonStartDay")) AndAlso e.Cell.Row.Cells("StormSeasonStartDay").Value IsNot DBNull.Value Then
					intSelectedDay = CInt(e.Cell.Row.Cells("StormSeasonStartDay").Value)
				End If
				If intNumDays > 0 AndAlso intSelectedDay > intNumDays Then
					Dim intAvailableDay As Integer = -1
					If SelectedMonthHasUnassignedDay(e.Cell, intSelectedMonth, intSelectedDay, intAvailableDay) Then
						e.Cell.Row.Cells("StormSeasonStartDay").Value = intAvailableDay
					Else
						e.Cell.Row.Cells("StormSeasonStartDay").Value = intNumDays
					End If
				End If
			End If

			'Storm seasons need to be resaved to the database and refresh the grid
			If strCellFieldName = "StormSeasonStartMonth" OrElse strCellFieldName = "StormSeasonStartDay" Then
				If connectToData(dbConn, "") = True Then
					' The ORDER BY is required because each row's end date is taken from the row
					' after it.
					Dim dbSQL As String = "SELECT * FROM tblStormSeason ORDER BY StormSeasonStartMonth, StormSeasonStartDay;"

					'assign the connection to the command
					dbCmd.Connection = dbConn
					'insert the sql code to be executed
					dbCmd.CommandText = dbSQL
					'insert the select command for the search
					dbAdapter.SelectCommand = dbCmd
					'fill the dbAdapter by executing the procedure above
					dbAdapter.Fill(tblStormSeason)
					'create the command builder which will inserts and deletes
					dbCommandBuilder = New OleDb.OleDbCommandBuilder(dbAdapter)
					' The generated commands need the table's key column in the select results,
					' which SELECT * provides.
					dbAdapter.InsertCommand = dbCommandBuilder.GetInsertCommand()
					dbAdapter.DeleteCommand = dbCommandBuilder.GetDeleteCommand()
					dbAdapter.UpdateCommand = dbCommandBuilder.GetUpdateCommand()

					Dim intCount As Integer = 0
					Dim intStartMonth As Integer = 0
					Dim intStartDay As Integer = 0
					Dim row As DataRow

					'loop through everything and set the values for the end months and days
					For intCount = 0 To tblStormSeason.Rows.Count - 1

						row = tblStormSeason.Rows(intCount)

						' Each season ends the day before the next season starts, and Mod wraps
						' the last row to the first so the seasons form one yearly cycle. With
						' seasons starting 1 Jun and 1 Dec, the June season ends 30 Nov and the
						' December season ends 31 May. With one row, that season ends the day
						' before its own start. With no rows the loop does not run.
						intStartMonth = tblStormSeason.Rows((intCount + 1) Mod tblStormSeason.Rows.Count)("StormSeasonStartMonth")
						intStartDay = tblStormSeason.Rows((intCount + 1) Mod tblStormSeason.Rows.Count)("StormSeasonStartDay")

						CalculateEndMonthAndDay(intStartMonth, intStartDay)

						tblStormSeason.Rows(intCount)("StormSeasonEndMonth") = intStartMonth
						tblStormSeason.Rows(intCount)("StormSeasonEndDay") = intStartDay
					Next

					'save all changes
					dbAdapter.Update(tblStormSeason)
				End If
				disconnectFromData(dbConn)

				'load the grid with the new information
				If SaveUpdateData(sender, vData, e, strCollectionName) = True Then
					UpdateKeyText(vData, e.Cell, strCollectionName)
					RefreshGridAndGraph(True, True)

				End If


			End If
		Catch ex As Exception
			' Errors are logged and the edit is left as the grid holds it.
			WriteUnhandledError("ugDataGrid_AfterCellUpdate", "frmExplorer", ex, "")
		Finally
			disconnectFromData(dbConn)
			vData = Nothing ' de-reference the data table
		End Try
	End Sub

	''' <summary>
	''' Turns a start date into the day before it. 1 Mar gives 28 Feb, 1 Jan gives 31 Dec and 15 Jun
	''' gives 14 Jun. A day-1 date in a month outside 1 to 12 gets its month decremented and its day
	''' left at 1.
	''' </summary>
	Public Sub CalculateEndMonthAndDay(ByRef intEndMonth As Integer, ByRef intEndDay As Integer)
		Try
			If intEndDay = 1 Then 'set month and day to the prior month at last day of month

				'get the end month
				If intEndMonth = 1 Then
					intEndMonth = 12
				Else
					intEndMonth -= 1
				End If

				Select Case intEndMonth
					Case 1, 3, 5, 7, 8, 10, 12
						intEndDay = 31 '01 Jan-01 Dec
					Case 4, 6, 9, 11
						intEndDay = 30 '01 Apr-01 Sep
					Case 2
						intEndDay = 28 '01 Feb-01 Mar
					Case Else
						'nothing
				End Select
			Else
				intEndDay = intEndDay - 1
			End If

		Catch ex As Exception
			WriteUnhandledError("SetStormSeasonEndMonthAndDay", "frmExplorer", ex, "")
		End Try
	End Sub

	Public Sub SetStormSeasonEndMonthAndDay(ByRef row As Infragistics.Win.UltraWinGrid.UltraGridRow, ByVal intBaseEndMonth As Integer, ByVal intBaseEndDay As Integer)
		Try
			If intBaseEndDay = 1 Then 'set month and day to the prior month at last day of month
				If intBaseEndMonth = 1 Then
					row.Cells("StormSeasonEndMonth").Value = 12 'Eg: start = Jan to end = Dec
				Else
					row.Cells("StormSeasonEndMonth").Value = intBaseEndMonth - 1
				End If

				' Case 0 is January stepped back, which ends on 31 Dec.
				Select Case intBaseEndMonth - 1
					Case 0, 1, 3, 5, 7, 8, 10, 12
						row.Cells("StormSeasonEndDay").Value = 31
					Case 4, 6, 9, 11
						row.Cells("StormSeasonEndDay").Value = 30
					Case 2
						row.Cells("StormSeasonEndDay").Value = 28 '01 Feb-01 Mar
					Case Else
						'nothing
				End Select
			Else
				row.Cells("StormSeasonEndMonth").Value = intBaseEndMonth
				row.Cells("StormSeasonEndDay").Value = intBaseEndDay - 1
			End If

		Catch ex As Exception
			WriteUnhandledError("SetStormSeasonEndMonthAndDay", "frmExplorer", ex, "")
		End Try
	End Sub

	Public Function MultipleSeasonOverlapsExist(ByVal intStartMonth As Integer, ByVal intStartDay As Integer) As Boolean
		Dim blnOverlaps As Boolean = False

		Dim dbConn As New System.Data.OleDb.OleDbConnection
		Dim dbCmd As New System.Data.OleDb.OleDbCommand
		Dim dtSeasons As New DataTable
		Dim dbAdapter As New System.Data.OleDb.OleDbDataAdapter
		Try
			If connectToData(dbConn, "") = True Then
				Dim dbSQL As String = "SELECT * FROM tblStormSeason;"

				'assign the connection to the command
				dbCmd.Connection = dbConn
				'insert the sql code to be executed
				dbCmd.CommandText = dbSQL
				'insert the select command for the search
				dbAdapter.SelectCommand = dbCmd
				'fill the dbAdapter by executing the procedure above
				dbAdapter.Fill(dtSeasons)

				Dim strSeasonFilter As String = ""
				' The integers are implicitly converted to strings, so the filter text holds only
				' digits.
				Dim strStartDay As String = intStartDay
				Dim strStartMonth As String = intStartMonth

				'first check to see if there is another season that starts at the same time or later that season starts earlier but ends later than the season that starts right after the one being moved
				Dim intRowCount1 As Integer = 0
				Dim intRowCount2 As Integer = 0

				strSeasonFilter = "StormSeasonStartMonth < " & strStartMonth & " AND StormSeasonEndMonth > " & strStartMonth & " OR " &
				 "StormSeasonStartMonth = " & strStartMonth & " AND StormSeasonStartDay >= " & strStartDay & " AND StormSeasonEndMonth > " & strStartMonth & " OR " &
				 "StormSeasonStartMonth = " & strStartMonth & " AND StormSeasonStartDay >= " & strStartDay & " AND StormSeasonEndMonth = " & strStartMonth & " AND StormSeasonEndDay >= " & strStartDay
				intRowCount1 = dtSeasons.Select(strSeasonFilter, "StormSeasonStartMonth, StormSeasonStartDay").Length

				strSeasonFilter = "StormSeasonStartMonth < " & strStartMonth & " AND StormSeasonEndMonth < " & strStartMonth & " OR " &
				 "StormSeasonStartMonth = " & strStartMonth & " AND StormSeasonStartDay >= " & strStartDay & " AND StormSeasonEndMonth > " & strStartMonth & " OR " &
				 "StormSeasonStartMonth = " & strStartMonth & " AND StormSeasonStartDay >= " & strStartDay & " AND StormSeasonEndMonth = " & strStartMonth & " AND StormSeasonEndDay >= " & strStartDay
				intRowCount2 = dtSeasons.Select(strSeasonFilter, "StormSeasonStartMonth, StormSeasonStartDay").Length

				' DataTable.Select gives AND precedence over OR. A row that matches both filters
				' is counted twice, so one such season alone makes the result True.
				blnOverlaps = (intRowCount1 + intRowCount2) > 1
			End If
		Catch ex As Exception
			' On error the result stays False.
			WriteUnhandledError("MultipleSeasonOverlapsExist", "frmExplorer", ex, "")
		Finally
			disconnectFromData(dbConn)
		End Try

		Return blnOverlaps
	End Function
#End Region

End Class
