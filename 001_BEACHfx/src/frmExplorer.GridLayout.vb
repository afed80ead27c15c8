' Configures the explorer form's data grid each time its layout is initialized, and handles the
' grid's data-entry errors. The grid's Tag string names the kind of table shown; its first
' "|"-separated segment picks which saved settings to load, or, for DamageFunctions, builds X and
' Y column groups directly. After that, per-row drop-down lists are built for the
' DamageFunctionLookups grid (from a database query) and the StormSeasons grid (days of the start
' month). The method then makes columns store empty strings, colours required columns and
' autosizes them. The error handler turns invalid drop-down or data entries into message boxes and
' cancels the grid's own handling.
Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form

    Implements IComparer

    ''' <summary>
    ''' Runs whenever the grid's layout is initialized, so it must rebuild everything that depends
    ''' on the current table each time. Any exception is logged rather than rethrown, which can
    ''' leave the layout half applied.
    ''' </summary>
    Private Sub ugDataGrid_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles ugDataGrid.InitializeLayout

        Dim intCount As Integer
        ' One command is reused for every row's lookup query, with its parameters cleared before
        ' each use.
        Dim cmdToExecute As New OleDbCommand
        ' Created here rather than inside the lookup branch so the Finally block can always
        ' disconnect, whichever branch ran.
        Dim cncttoDataBase As New OleDbConnection
        Try
            'Allow sorting by a single column when a header is clicked
            With e
                .Layout.Override.HeaderClickAction = HeaderClickAction.SortSingle
            End With

            ' The loop bound is read once at the start, so removing item 1 that many times empties
            ' the collection; for example, 3 items gives three Remove(1) calls.
            For intCount = 1 To colTypeChanged.Count Step 1
                colTypeChanged.Remove(1)
            Next

            ' A Tag that is Nothing makes the Split below throw, and that error ends up in the
            ' Catch block.
            Dim strTag As String = CType(ugDataGrid.Tag, String)

            ' DO NOT REMOVE THIS COMMENT BLOCK ---------------------------
            'Read the grid settings based on which grid is constructed
            Dim arrGridTypeID As String()
            ' Only the first segment is used here; a Tag with no "|" yields the whole string as
            ' that segment.
            arrGridTypeID = strTag.Split("|"c)
            e.Layout.UseFixedHeaders = False

            ' Each case hands a settings name to ReadGridSettings; a segment matching no case
            ' loads no settings at all.
            Select Case arrGridTypeID(0)
                Case "Scenario"
                    ReadGridSettings(sender, "xmlScenarioGridSettings")
                Case "PNA"
                    ReadGridSettings(sender, "xmlPNAGridSettings")
                Case "ENA"
                    ReadGridSettings(sender, "xmlENAGridSettings")
                Case "NourishmentBlackoutWindows"
                    ReadGridSettings(sender, "xmlNourishmentBlackoutWindows")
                Case "PNAReach"
                    ReadGridSettings(sender, "xmlPNAReachGridSettings")
                Case "ENAReach"
                    ReadGridSettings(sender, "xmlENAReachGridSettings")
                Case "RPRReach"
                    ReadGridSettings(sender, "xmlRPRReachGridSettings")
                Case "Profile"
                    ReadGridSettings(sender, "xmlProfileGridSettings")
                Case "Reach"
                    ReadGridSettings(sender, "xmlReachGridSettings")
                Case "Lot"
                    ReadGridSettings(sender, "xmlLotGridSettings")
                Case "DE"
                    ReadGridSettings(sender, "xmlDEGridSettings")
                Case "ArmorTypes"
                    ReadGridSettings(sender, "xmlArmorTypesGridSettings")
                Case "SpecificStormList"
                    ReadGridSettings(sender, "xmlSpecificStorms")
                Case "ConstructionType"
                    ReadGridSettings(sender, "xmlConstructionTypeGridSettings")
                Case "DamageElementType"
                    ReadGridSettings(sender, "xmlDamageElementTypeGridSettings")
                Case "FoundationType"
                    ReadGridSettings(sender, "xmlFoundationTypeGridSettings")
                Case "LotTypes"
                    ReadGridSettings(sender, "xmlLotTypesGridSettings")
                Case "DamageFuncDescriptions"
                    ReadGridSettings(sender, "xmlDamageFuncDescriptionsGridSettings")
                Case "DamageTypes"
                    ReadGridSettings(sender, "xmlDamageTypesGridSettings")
                Case "DamageComponents"
                    ReadGridSettings(sender, "xmlDamageComponentsGridSettings")
                Case "DamageFunctionLookups"
                    ReadGridSettings(sender, "xmlDamageFunctionLookupsGridSettings")
                Case "DamageFunctions"
                    ' DamageFunctions is configured in code instead of from saved settings, hiding
                    ' the two group ID columns.
                    e.Layout.Bands(0).Columns("FunctionGroupID").Hidden = True
                    e.Layout.Bands(0).Columns("FunctionDescriptionGroupID").Hidden = True
                    'Rename x and y axis based on what function is being modified
                    e.Layout.Bands(0).Columns("X").Header.Caption = CType(tvNavigationTree.ActiveNode.Parent, clsFunctionType).XAxis
                    e.Layout.Bands(0).Columns("YMin").Header.Caption = "Min"
                    e.Layout.Bands(0).Columns("YMostLikely").Header.Caption = "Most Likely"
                    e.Layout.Bands(0).Columns("YMax").Header.Caption = "Max"

                    'Add the xvalue column to a group 
                    If ugDataGrid.DisplayLayout.Bands(0).Groups.Exists("XValue") = False Then
                        ugDataGrid.DisplayLayout.Bands(0).Groups.Add("XValue", "")
                    End If
                    ugDataGrid.DisplayLayout.Bands(0).Groups("XValue").Columns.Add(ugDataGrid.DisplayLayout.Bands(0).Columns("X"))


                    'Add the y value column to a group
                    If ugDataGrid.DisplayLayout.Bands(0).Groups.Exists("YValues") = False Then
                        ' The group header shows the function type's YAxis text above the Min,
                        ' Most Likely and Max columns.
                        ugDataGrid.DisplayLayout.Bands(0).Groups.Add("YValues", CType(tvNavigationTree.ActiveNode.Parent, clsFunctionType).YAxis)
                    End If
                    ugDataGrid.DisplayLayout.Bands(0).Groups("YValues").Columns.Add(ugDataGrid.DisplayLayout.Bands(0).Columns("YMin"))
                    ugDataGrid.DisplayLayout.Bands(0).Groups("YValues").Columns.Add(ugDataGrid.DisplayLayout.Bands(0).Columns("YMostLikely"))
                    ugDataGrid.DisplayLayout.Bands(0).Groups("YValues").Columns.Add(ugDataGrid.DisplayLayout.Bands(0).Columns("YMax"))

                Case "FunctionTypes"
                    ReadGridSettings(sender, "xmlFunctionTypesGridSettings")
                Case "StormList"
                    ReadGridSettings(sender, "xmlStormListGridSettings")
                Case "SubPr"
                    ReadGridSettings(sender, "xmlSubPrGridSettings")
                Case "ComDamageFunction"
                    ReadGridSettings(sender, "xmlComDamageFunctionGridSettings")
                Case "StormSeasons"
                    ReadGridSettings(sender, "xmlStormSeasonsGridSettings")
                Case "PNAReachAll"
                    ReadGridSettings(sender, "xmlPNAReachAllGridSettings")
                Case "ENAReachAll"
                    ReadGridSettings(sender, "xmlENAReachAllGridSettings")
                Case "RPRReachAll"
                    ReadGridSettings(sender, "xmlRPRReachAllGridSettings")
                Case "OutputControl"
                    ReadGridSettings(sender, "xmlOutputControlGridSettings")
                Case "ConfigSettings"
                    ReadGridSettings(sender, "xmlConfigSettingsGridSettings")
            End Select
            ' DO NOT REMOVE THIS COMMENT BLOCK ----------------------------

            'Refresh counters
            Call RefreshGridRowCounter()
            ' The counter is refreshed only after the Select, so groups created for
            ' DamageFunctions already exist when it runs.
            AddNewRowToBottomOfGrid(ugDataGrid)

            'populate drop down list for DamageFunctionLookups table
            'In tblDamageFunctionLookups damage function can control by damagetypeID and damagecomponentcodeID to locate to FunctionDescriptionGroupID(FunctionDescriptionGroupName).
            'allow user inputs damagetypeID and damagecomponentcodeID freely, these variables dictates dropdown list of FunctionDescriptionGroupID(FunctionDescriptionGroupName)
            'the _Damage...._ table is in tblfunctiontype situated by XXXDamageXXX in FunctionTypeName, so loop row in dg and on Initialize populate dropdownlist according the IDs
            'Link to variables then update the details of FunctionDescriptionGroupID based on selected FunctionDescriptionGroupName which is SAME AS tblfunctiontype

            If arrGridTypeID(0) = "DamageFunctionLookups" Then
                Dim dreader As OleDbDataReader
                ' If connecting fails, no lookup lists are built and the cells keep whatever lists
                ' they had.
                If connectToData(cncttoDataBase, "") Then
                    Dim udr As UltraGridRow = Nothing
                    Dim vlist As ValueList = Nothing
                    Dim strDMTypeID = ""
                    Dim strCdeID = ""

                    For Each udr In ugDataGrid.Rows
                        vlist = New ValueList()
                        strDMTypeID = udr.Cells("DamageTypeID").Text
                        strCdeID = udr.Cells("DamageComponentCodeID").Text
                        ' Joins description groups to function types whose name matches the
                        ' parameter, ignoring case through UCase; empty group names are left out
                        ' and the rest are sorted by name.
                        Dim Squery = "SELECT fdg.FunctionDescriptionGroupID, fdg.FunctionDescriptionGroupName FROM tblFunctionDescriptionGroup fdg, tblFunctionType ft " &
                                     "WHERE fdg.FunctionDescriptionGroupName IS NOT NULL AND fdg.FunctionTypeID = ft.FunctionTypeID AND UCase(ft.FunctionTypeName) = UCase(?) " &
                                     "ORDER BY fdg.FunctionDescriptionGroupName;"
                        cmdToExecute.CommandText = Squery
                        cmdToExecute.Connection = cncttoDataBase
                        cmdToExecute.Parameters.Clear()
                        ' OleDb matches parameters by position, so the name is only a label. The
                        ' type name is built from the row's cells; for example, DamageTypeID "1"
                        ' and DamageComponentCodeID "2" give "1Damage2".
                        cmdToExecute.Parameters.AddWithValue("@FunctionTypeName", strDMTypeID & "Damage" & strCdeID)

                        dreader = cmdToExecute.ExecuteReader()

                        Dim list2 = vlist.ValueListItems

                        ' Each matching group becomes an item whose stored value is its ID and
                        ' whose shown text is its name.
                        If dreader.HasRows = True Then
                            list2.Clear()
                            Do While dreader.Read() = True
                                list2.Add(dreader("FunctionDescriptionGroupID"), dreader("FunctionDescriptionGroupName"))

                            Loop
                        Else
                            ' With no matching function type, a single placeholder item with a
                            ' Nothing value tells the user no function is defined.
                            list2.Add(Nothing, "WARNING: NO FUNCTION DEFINED")
                        End If
                        ' Each cell gets its own list, so different rows can offer different
                        ' choices.
                        udr.Cells("FunctionDescriptionGroupID").ValueList = vlist
                        If dreader.HasRows = False Then
                            ' Selects the placeholder, which is the only item in this case.
                            udr.Cells("FunctionDescriptionGroupID").ValueList.SelectedItemIndex = 0
                        End If
                        ' Closed on every pass so the reader is not left open when the next row's
                        ' query runs on the same connection.
                        dreader.Close()
                        list2 = Nothing
                    Next
                End If

            End If

            'StormSeasons table Storm season start day will change depend on start month. need populate valuelist on cell initialize
            If arrGridTypeID(0) = "StormSeasons" Then
                Dim udr As UltraGridRow = Nothing
                Dim vlist As ValueList = Nothing

                For Each udr In ugDataGrid.Rows
                    vlist = New ValueList()
                    Dim intStartM As Integer
                    ' Rows without a start month get no day list.
                    If Not IsDBNull(udr.Cells("StormSeasonStartMonth").Value) Then
                        intStartM = udr.Cells("StormSeasonStartMonth").Value

                        ' Figure out the number of days in the start month
                        Dim monthStartDays As Integer = 0
                        ' February always has 28 days here, and a month outside 1 to 12 leaves the
                        ' count at 0, so the list is empty.
                        Select Case intStartM
                            Case 1, 3, 5, 7, 8, 10, 12
                                monthStartDays = 31
                            Case 2
                                monthStartDays = 28
                            Case 4, 6, 9, 11
                                monthStartDays = 30
                        End Select

                        ' Get the start day for the season and build the list of possible days
                        Dim dayStartCurrent As Integer = If(IsDBNull(udr.Cells("StormSeasonStartDay").Value), 1, udr.Cells("StormSeasonStartDay").Value)
                        If dayStartCurrent > monthStartDays Then
                            dayStartCurrent = 1
                        End If

                        Dim list3 = vlist.ValueListItems
                        list3.Clear()
                        For ix As Integer = 1 To monthStartDays
                            list3.Add(ix, ix.ToString)
                        Next
                        list3 = Nothing
                        ' Days are stored from index 0, so day 15 is selected as index 14.
                        vlist.SelectedIndex = dayStartCurrent - 1


                        udr.Cells("StormSeasonStartDay").ValueList = vlist
                    End If


                Next
            End If

            'Store empty strings instead of nulls
            For intCount = 0 To e.Layout.Bands(0).Columns.Count - 1
                ' Applied to every column of the first band.
                e.Layout.Bands(0).Columns(intCount).Nullable = Infragistics.Win.UltraWinGrid.Nullable.EmptyString
            Next

            'Apply yellow color to required fields
            Dim dtbSource As DataTable

            ' The grid's data source must be a DataTable, otherwise the cast throws into the Catch
            ' block.
            dtbSource = CType(CType(sender, UltraGrid).DataSource, System.Data.DataTable)
            Dim dtcColumns As System.Data.DataColumn
            For Each dtcColumns In dtbSource.Columns
                ' A column without a "Required" extended property gives Nothing, which CBool
                ' treats as False, so the column is not coloured.
                If CBool(dtcColumns.ExtendedProperties("Required")) = True Then
                    ' Disabled columns are skipped because the user cannot fill them in.
                    If CType(sender, UltraGrid).DisplayLayout.Bands(0).Columns(dtcColumns.ColumnName).CellActivation <> Activation.Disabled Then
                        CType(sender, UltraGrid).DisplayLayout.Bands(0).Columns(dtcColumns.ColumnName).CellAppearance.BackColor = clrRequiredFields
                    End If
                End If
            Next

            'Auto resize columns
            ugDataGrid.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows)

        Catch ex As Exception
            WriteUnhandledError("ugDataGrid_InitializeLayout", "frmExplorer", ex, "")
        Finally
            ' Runs on every path, including the ones where no connection was opened.
            disconnectFromData(cncttoDataBase)
        End Try


    End Sub


#Region "Grid Customizations"

    ''' <summary>
    ''' Writes the row count into the first group's header, left-aligned. Grids without groups show
    ''' no count, so only grids that define groups, such as DamageFunctions, display it.
    ''' </summary>
    Private Sub RefreshGridRowCounter()
        Try
            ' Display a message indicating the number of rows in the grid
            If ugDataGrid.DisplayLayout.Bands(0).Groups.Count > 0 Then
                ugDataGrid.DisplayLayout.Bands(0).Groups(0).Header.Caption = "Total Rows: " & ugDataGrid.Rows.Count
                ugDataGrid.DisplayLayout.Bands(0).Groups(0).Header.Appearance.TextHAlign = HAlign.Left
            End If
        Catch ex As Exception
            WriteUnhandledError("RefreshGridRowCounter", Me.Name, ex, "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Replaces the grid's default error handling with message boxes; setting Cancel stops the
    ''' grid's own error display.
    ''' </summary>
    Private Sub ugDataGrid_Error(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ErrorEventArgs) Handles ugDataGrid.Error

        Try
            ' Only cells whose column has a drop-down list take this branch; other data errors
            ' fall through to the ElseIf.
            If e.DataErrorInfo IsNot Nothing AndAlso e.DataErrorInfo.Cell IsNot Nothing AndAlso e.DataErrorInfo.Cell.Column.ValueList IsNot Nothing Then
                ' A value the list rejected outright is refused right away.
                If e.DataErrorInfo.InvalidValue IsNot Nothing Then
                    ' Only show the message if the error is purely about an invalid value 
                    MsgBox("The value you attempted to enter " &
                    "is not present in the drop down list and cannot be inserted", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly,
                    "Invalid Entry")
                    e.Cancel = True
                Else
                    ' Determine if the bad entry is text 
                    Dim inEntryIndex As Integer = -1
                    ' GetValue sets the index through its ByRef argument and leaves it at -1 when
                    ' the typed text matches no item.
                    e.DataErrorInfo.Cell.ValueListResolved.GetValue(e.DataErrorInfo.Cell.Text, inEntryIndex)
                    ' See if there is a value in the list we are looking for 
                    If inEntryIndex = -1 Then
                        MsgBox("The value you attempted to enter " &
                        "is not present in the drop down list and cannot be inserted", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly,
                        "Invalid Entry")
                        e.Cancel = True
                    End If
                End If
            ElseIf e.ErrorType = ErrorType.Data Then
                MsgBox(e.ErrorText, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Data Entry Error")
                e.Cancel = True
            End If

        Catch ex As Exception
            ' Errors raised inside the handler are logged along with their stack trace.
            WriteUnhandledError("ugDataGrid_Error", "frmExplorer", ex, ex.StackTrace)
        End Try

    End Sub

End Class
