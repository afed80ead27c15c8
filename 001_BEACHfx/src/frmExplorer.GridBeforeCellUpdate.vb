' Checks each edit in the grid before it is committed, and cancels the update with a message box
' when the new value breaks a rule. The handler finds the edited column in the DataTable bound to
' the grid and reads that column's source table name from its extended properties. It then runs
' table- and column-specific checks in a fixed order: drop-down membership, storm dates, scenario
' years, storm season start dates, configuration settings, required and unique columns, and date
' parsing. Season and uniqueness decisions come from helper methods of the form. Any exception
' raised during these checks is logged, and the edit is cancelled.
Imports System.Data.OleDb
Imports Infragistics.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTree

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form

#Region "  Events  "

    ''' <summary>
    ''' Most failing checks only show their message and set e.Cancel, and the checks after them
    ''' still run, so one edit can raise more than one message. The scenario start/base year order
    ''' check is the only failing check that returns at once.
    ''' </summary>
    Private Sub ugDataGrid_BeforeCellUpdate(sender As Object, e As BeforeCellUpdateEventArgs) Handles ugDataGrid.BeforeCellUpdate
        Dim DT As DataTable
        Dim ColumnName As String = ""
        Dim TableName As String = ""

        Try
            ' The grid must be bound directly to a DataTable. Any other data source makes this
            ' cast throw, and the catch then cancels the edit.
            DT = CType(ugDataGrid.DataSource, DataTable)
            ' The column's text is the key used in DT.Columns below, so it has to match the
            ' DataTable column name.
            ColumnName = e.Cell.Column.ToString

            ' A column whose name contains [hidden] skips every check below, and its new value is
            ' accepted as entered.
            If ColumnName.IndexOf("[hidden]") > -1 Then
                Exit Sub
            End If

            ' Each column carries the name of its source table, so the checks below match on a
            ' table and column pair. If the name is not a column of DT, the lookup returns Nothing
            ' and reading the property throws, which cancels the edit.
            TableName = CStr(DT.Columns(ColumnName).ExtendedProperties("TableName"))

            'If the column has a drop down list the value from the drop down list cannot be null, it must be a valid entry.
            'Column has a drop down list, lookup table column.
            If Not e.Cell.ValueListResolved Is Nothing AndAlso e.Cell.IsInEditMode = True Then
                Dim intIndex As Integer = -1

                'Drop down list column contains text which corresponds to a value item loaded
                'in code. (e.g., LotTypeNumber with a units value item of 1", 6" or 12")
                If TypeOf e.NewValue Is String Then
                    ' GetValue looks up the typed text among the list's display texts and writes
                    ' the matching item's position into intIndex, which stays -1 when nothing
                    ' matches.
                    e.Cell.ValueListResolved.GetValue(CType(e.NewValue, String), intIndex)

                    If intIndex = -1 Then
                        MsgBox("The value you attempted to enter is not present in the drop down list and cannot be inserted.", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                        'User attempted to tab out of cell with invalid entry.
                        e.Cancel = True
                    End If
                    'Drop down list column entry is an index which corresponds
                    'to a value item loaded in code.
                ElseIf TypeOf e.NewValue Is Integer OrElse TypeOf e.NewValue Is Short Then
                    ' When the new value is a number, the check uses the cell's displayed text
                    ' rather than the number itself.
                    e.Cell.ValueListResolved.GetValue(e.Cell.Text, intIndex)

                    If intIndex = -1 Then
                        MsgBox("The value you attempted to enter is not present in the drop down list and cannot be inserted.", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                        'User attempted to tab out of cell with invalid entry.
                        e.Cancel = True
                    End If
                End If
            End If

            'Verify DateOfStorm is not a leap day.
            If TableName = "tblSpecificStorms" OrElse TableName = "tblStorms" Then
                If ColumnName = "DateOfStorm" AndAlso IsDate(e.Cell.Text) Then
                    ' Reads the cell text rather than e.NewValue. Text that is not a date is
                    ' left to the date check below.
                    Dim dtmDateOfStorm As Date = CType(e.Cell.Text, Date)

                    ' February 29 is the only February day above 28, so 2/29/2004 is rejected and
                    ' 2/28/2004 passes.
                    If dtmDateOfStorm.Month = 2 AndAlso dtmDateOfStorm.Day > 28 Then
                        MsgBox("Leap years are currently not supported in Beach-fx.", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                        e.Cancel = True
                    End If
                End If
            End If

            'Make sure the entered StartYear is less than BaseYear prior to accepting the entry.
            If TableName = "tblScenario" Then
                If ColumnName = "StartYear" OrElse ColumnName = "BaseYear" Then
                    Dim lngBaseYear As Integer = -1
                    Dim lngStartYear As Integer = -1

                    ' An empty year cell keeps -1, so two empty cells give -1 >= -1 and the edit
                    ' is cancelled. StartYear 2000 with BaseYear 2020 passes, but 2020 with 2020
                    ' is rejected because the start must be strictly earlier.
                    If e.Cell.Row.Cells("StartYear").Text <> "" Then
                        lngStartYear = CInt(e.Cell.Row.Cells("StartYear").Text)
                    End If
                    If e.Cell.Row.Cells("BaseYear").Text <> "" Then
                        lngBaseYear = CInt(e.Cell.Row.Cells("BaseYear").Text)
                    End If

                    If lngStartYear >= lngBaseYear Then
                        MsgBox("The start year must precede the base year.  Data not saved!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Data")
                        e.Cancel = True

                        ' Returning here skips all later checks for this edit.
                        Exit Sub
                    End If
                End If
            End If

            'Make sure all dates in the selected month for a season start date are not already being used by other seasons.
            If TableName = "tblStormSeason" Then
                Dim intNewStartMonth As Integer
                Dim intNewStartDay As Integer
                Dim intCurrentStartDay As Integer
                Dim intCurrentStartMonth As Integer

                If ColumnName = "StormSeasonStartMonth" Then
                    ' A null month makes CInt throw, and the catch cancels the edit. A start day
                    ' of -1 means no day has been entered yet.
                    intNewStartMonth = CInt(e.NewValue) 'Get the month number value
                    'Get the current start day
                    If IsDBNull(e.Cell.Row.Cells("StormSeasonStartDay")) OrElse e.Cell.Row.Cells("StormSeasonStartDay").Value Is DBNull.Value Then 'Was an entry made to the start day column?
                        intNewStartDay = -1 'No entry made to start day
                    Else
                        intNewStartDay = CInt(e.Cell.Row.Cells("StormSeasonStartDay").Value)
                    End If
                    intCurrentStartDay = -1

                    ' The helper reports whether the chosen month still has a day that no other
                    ' season starts on. False cancels the month change.
                    If Not SelectedMonthHasUnassignedDay(e.Cell, intNewStartMonth, intNewStartDay, intCurrentStartDay) Then
                        MessageBox.Show("Every day of the selected month is already used as a season start date.  Action cancelled.", _
                                        "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True
                    End If
                ElseIf ColumnName = "StormSeasonStartDay" Then
                    'Get the current start month
                    If IsDBNull(e.Cell.Row.Cells("StormSeasonStartMonth")) OrElse e.Cell.Row.Cells("StormSeasonStartMonth").Value Is DBNull.Value Then 'Was an entry made to the start month column?
                        intCurrentStartMonth = -1 'No entry made to start month
                    Else
                        intCurrentStartMonth = CInt(e.Cell.Row.Cells("StormSeasonStartMonth").Value)
                    End If
                    ' A null day makes CInt throw, and the catch cancels the edit.
                    intNewStartDay = CInt(e.NewValue)
                    intCurrentStartDay = -1

                    ' For a day edit, the result is read from intCurrentStartDay after this call,
                    ' not from the returned value.
                    SelectedMonthHasUnassignedDay(e.Cell, intCurrentStartMonth, intNewStartDay, intCurrentStartDay)

                    ' The edit stands only when intCurrentStartDay, which was -1 before the call,
                    ' equals the new day afterward.
                    If e.NewValue <> intCurrentStartDay Then
                        MessageBox.Show("The selected start date is already being used by another season.  Action cancelled.", _
                                        "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True
                    End If
                End If
            End If

            If TableName = "tblConfigurationSettings" Then
                ' The Tag cell names the setting held in the row, so each setting gets its own
                ' rule. AppliedErosionAdjustmentInterval accepts only 1, 5 or 10, so 5 passes and
                ' 2 is rejected. Text that cannot convert to Double throws, and the edit is
                ' cancelled.
                If e.Cell.Row.Cells("Tag").Value.ToString = "AppliedErosionAdjustmentInterval" Then
                    If IsDBNull(e.NewValue) OrElse (e.Cell.Column.DataType Is GetType(String) AndAlso e.NewValue = "") Then
                        MsgBox("This field is required!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                        e.Cancel = True
                    ElseIf Convert.ToDouble(e.NewValue) <> 1.0 AndAlso _
                           Convert.ToDouble(e.NewValue) <> 5.0 AndAlso _
                           Convert.ToDouble(e.NewValue) <> 10.0 Then
                        MsgBox("Value must be 1, 5, or 10!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                        e.Cancel = True
                    End If
                ElseIf e.Cell.Row.Cells("Tag").Value.ToString = "SLCErosionRatio" Then
                    If IsDBNull(e.NewValue) OrElse (e.Cell.Column.DataType Is GetType(String) AndAlso e.NewValue = "") Then
                        MsgBox("This field is required!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                        e.Cancel = True
                    ElseIf Convert.ToDouble(e.NewValue) < 1.0 Then
                        MsgBox("Value must be >= 1.0!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                        e.Cancel = True
                    End If
                End If
            End If

            ' A column without a Required property reads as False and goes to the Select Case. A
            ' required column gets only the empty check here, and the per-table null and
            ' uniqueness cases below are skipped for it.
            If DT.Columns(ColumnName).ExtendedProperties("Required") Then
                If IsDBNull(e.NewValue) OrElse (e.Cell.Column.DataType Is GetType(String) AndAlso e.NewValue = "") Then
                    MsgBox("Required fields cannot be empty!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                    e.Cancel = True
                End If
            Else

                ' Select Case True runs only the first case whose condition holds. Each pair in
                ' the first case is a number or external ID that must be non-empty and unique
                ' within its table.
                Select Case True
                    Case TableName = "tblArmorType" AndAlso ColumnName = "ArmorTypeNumber", _
                         TableName = "tblFoundationType" AndAlso ColumnName = "FoundationTypeNumber", _
                         TableName = "tblConstructionType" AndAlso ColumnName = "ConstructionTypeNumber", _
                         TableName = "tblDamageElementType" AndAlso ColumnName = "DamageElementTypeNumber", _
                         TableName = "tblStormSeason" AndAlso ColumnName = "StormSeasonNumber", _
                         TableName = "tblProfile" AndAlso ColumnName = "ProfileNumber", _
                         TableName = "tblReach" AndAlso ColumnName = "ReachNumber", _
                         TableName = "tblLotInventory" AndAlso ColumnName = "LotExternalID", _
                         TableName = "tblDamageElementInventory" AndAlso ColumnName = "DamageElementExternalID"
                        If IsDBNull(e.NewValue) OrElse CStr(e.NewValue) = "" Then
                            MsgBox("Value cannot be null!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Data Entry Error")
                            e.Cancel = True
                        ElseIf NewValueIsUnique(TableName, ColumnName, CStr(e.NewValue), e.Cell.Column.DataType) = False Then
                            MsgBox("Value must be unique!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Data Entry Error")
                            e.Cancel = True
                        End If
                    Case TableName = "tblReachPlannedNourishmentAlternative" AndAlso ColumnName = "ProcessingOrder"
                        If IsDBNull(e.NewValue) OrElse CStr(e.NewValue) = "" Then
                            MsgBox("Value cannot be null!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Data Entry Error")
                            e.Cancel = True
                        ElseIf NourishmentAlternativeProcessingOrderIsUnique(CInt(e.Cell.Row.Cells("PlannedNourishmentAlternativeID").Value), CInt(e.NewValue)) = False Then
                            MsgBox("Processing order must be unique across Planned Nourishment Alternatives!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Data Entry Error")
                            e.Cancel = True
                        End If
                    Case TableName = "tblFunctionGrouped" AndAlso (ColumnName = "X" OrElse ColumnName = "YMin" OrElse ColumnName = "YMax" OrElse ColumnName = "YMostLikely")
                        'Do not allow nulls or empty strings in the numeric columns.
                        If IsDBNull(e.NewValue) OrElse CStr(e.NewValue) = "" Then
                            MsgBox("Value cannot be null!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Data Entry Error")
                            e.Cancel = True
                        End If
                    Case TableName = "tblScenario" AndAlso (ColumnName = "BaseYear" OrElse ColumnName = "StartYear")
                        If IsDBNull(e.NewValue) OrElse CStr(e.NewValue) = "" Then
                            MsgBox("Value cannot be null!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Data Entry Error")
                            e.Cancel = True
                        ElseIf ColumnName = "BaseYear" AndAlso e.NewValue < e.Cell.Row.Cells("StartYear").Value Then
                            MsgBox("Base year cannot be less than the start year!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Data Entry Error")
                            e.Cancel = True
                        ElseIf ColumnName = "StartYear" AndAlso e.NewValue > e.Cell.Row.Cells("BaseYear").Value Then
                            MsgBox("Start year cannot be greater than the base year!", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Data Entry Error")
                            e.Cancel = True
                        End If
                End Select
            End If

            ' This check depends on the cell's original value being a Date, so it covers only
            ' cells that held a date before the edit.
            If TypeOf e.Cell.OriginalValue Is Date Then
                If Not IsDBNull(e.NewValue) AndAlso CStr(e.NewValue) <> "" Then
                    'Verify date.
                    Try
                        ' Only the exception from this conversion matters, and the converted date
                        ' is not kept. A null or empty new value for such a cell is cancelled in
                        ' the Else branch.
                        Dim dateCell As Date = CType(e.NewValue, Date)
                    Catch ex As Exception
                        MsgBox("The value you attempted to enter is not a date and cannot be inserted.", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                        e.Cancel = True
                    End Try
                Else
                    MsgBox("The value you attempted to enter is not present in the drop down list and cannot be inserted.", CType(MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, MsgBoxStyle), "Invalid Entry")
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown. An edit whose validation fails partway is
            ' cancelled, so it is never committed unchecked.
            WriteUnhandledError("BeforeCellUpdate", Me.Name, ex, "")
            e.Cancel = True
        End Try
    End Sub

#End Region

End Class
