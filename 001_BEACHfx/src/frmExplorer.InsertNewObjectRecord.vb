' Writes a row the user has just added in the explorer grid to the database and then links it into
' the rest of the form. It first rejects rows whose required columns are empty. It then builds a
' parameterised INSERT from the row's non-null cells, runs it on the caller's connection, and
' reads the new auto-increment key back with SELECT @@IDENTITY on the same command. That key is
' stored in the bound DataTable, and the first element of the split key chooses the follow-up
' work: default names, navigation tree nodes, sequence numbers or graph redraws. Finally the grid
' is rebound to the table and, when needed, a fresh blank row is added at the bottom.
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid
Imports Gigasoft.ProEssentials


Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements IComparer

#Region "AbeachLibrary.vbFunctions"

    ''' <summary>
    ''' Returns False only when validation stops the insert before the database is touched; every
    ''' other path, including one that ends in the Catch block, returns True because boolData is
    ''' cleared only at the validation exits. strKeySplit(0) names the kind of object in the grid
    ''' (Profile, Reach, Lot, DE and so on) and drives both the column filter and the follow-up
    ''' Select Case. connDb must already be open, because neither command opens it.
    ''' </summary>
    Private Function InsertNewObjectRecordIntoGrid(ByRef dtTable As DataTable, ByVal strTableName As String, ByVal strPrimaryKey As String, ByRef aRow As UltraGridRow, _
            ByRef connDb As OleDb.OleDbConnection, ByRef strKeySplit() As String) As Boolean
        'This sub creates new rows in the database for a new row added
        'It returns true if the record has fired the code that inserts new row into database
        'Else it returns false

        Const strProcName As String = "AddNewRecordToGrid"

        Dim strSQl As String = ""
        ' Stays True unless a validation check fails. The Finally block copies it into the return
        ' value, so clearing it before Exit Function is what makes those exits report False.
        Dim boolData As Boolean = True
        Dim profileTemp As clsProfile = Nothing
        Dim reachTemp As clsReach = Nothing
        Dim lotTemp As clsLot = Nothing
        Dim damageFunctionTemp As clsDamageFunctions = Nothing
        Dim strColumns As String = ""
        Dim strValues As String = ""
        Dim datColumn As DataColumn = Nothing

        ' One command object serves both the INSERT and the identity query, which keeps both on
        ' the same connection so @@IDENTITY sees the key just generated.
        Dim cmdAddToTable As OleDb.OleDbCommand = Nothing

        Try

            cmdAddToTable = New OleDb.OleDbCommand

            ' This first pass only validates. Every column except the primary key whose
            ' ExtendedProperties hold Required = True must have a non-null cell, and a single
            ' empty one aborts without any message before SQL is built. Columns lacking the
            ' property count as optional, since CBool of Nothing is False.
            For Each datColumn In dtTable.Columns
                If datColumn.ColumnName <> strPrimaryKey Then
                    'if datacolumn.columnname = strPrimaryKey, then the radcol does not need to be entered 
                    'Insert Statement does not insert new primary key.  Primary key is an auto increment which 
                    'automatically specifies the primary key 
                    If CBool(datColumn.ExtendedProperties.Item("Required")) = True Then
                        If IsDBNull(aRow.Cells(datColumn.ColumnName).Value) = True Then
                            boolData = False
                            Exit Function
                        End If
                    End If
                End If
            Next

            Dim strCheckIfParameter As String = ""
            ' Outside the DamageFunctions grid, every non-null cell goes into the INSERT unless
            ' its column name ends in P1, P2 or P3 in any letter case, so those columns are never
            ' written here. Null cells are simply left out of the statement. For example, cells
            ' Elevation = 5 and DepthP2 = 3 yield only [Elevation] with a single ? placeholder.
            If strKeySplit(0) <> "DamageFunctions" Then
                For Each datColumn In dtTable.Columns
                    If IsDBNull(aRow.Cells(datColumn.ColumnName).Value) = False Then
                        ' A name shorter than two characters cannot carry the suffix, so an empty
                        ' suffix is used and the column is kept.
                        If datColumn.ColumnName.Length < 2 Then
                            strCheckIfParameter = ""
                        Else
                            strCheckIfParameter = datColumn.ColumnName.Trim.Substring(datColumn.ColumnName.Length - 2).ToUpper
                        End If
                        If strCheckIfParameter <> "P1" AndAlso _
                                strCheckIfParameter <> "P2" AndAlso _
                                strCheckIfParameter <> "P3" Then
                            strColumns = strColumns & "[" & datColumn.ColumnName & "]" & ","
                            strValues = strValues & "?,"
                            ' OleDb binds ? placeholders by position, not by the @ name, so each
                            ' parameter must be added in the same order as its column is appended
                            ' to strColumns.
                            cmdAddToTable.Parameters.AddWithValue("@" & datColumn.ColumnName, aRow.Cells(datColumn.ColumnName).Value)
                        End If
                    End If
                Next
            Else
                ' In the DamageFunctions grid, columns whose name starts with Y are skipped. Any
                ' null cell other than the primary key rejects the whole row with a message
                ' instead of being left out.
                For Each datColumn In dtTable.Columns
                    If IsDBNull(aRow.Cells(datColumn.ColumnName).Value) = False Then
                        If datColumn.ColumnName.Substring(0, 1).ToUpper <> "Y" Then
                            strColumns = strColumns & "[" & datColumn.ColumnName & "]" & ","
                            strValues = strValues & "?,"
                            cmdAddToTable.Parameters.AddWithValue("@" & datColumn.ColumnName, aRow.Cells(datColumn.ColumnName).Value)
                        End If
                    Else
                        If datColumn.ColumnName <> strPrimaryKey Then
                            boolData = False
                            MessageBox.Show("One or more values is null.  Row not added.", _
                                      "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Function
                        End If
                    End If
                Next
            End If

            ' Each loop leaves a trailing comma. With columns [A] and [B], the text becomes INSERT
            ' INTO tblX([A],[B]) VALUES (?,?).
            strColumns = strColumns.TrimEnd(CChar(","))
            strValues = strValues.TrimEnd(CChar(","))
            strSQl = "INSERT INTO " & strTableName & "(" & strColumns & ") VALUES (" & strValues & ")"

            cmdAddToTable.Connection = connDb
            cmdAddToTable.CommandText = strSQl
            cmdAddToTable.ExecuteNonQuery()

            ' Parameters are cleared because the identity query takes none. @@IDENTITY returns the
            ' last auto-increment value produced on this connection, which is the primary key of
            ' the row just inserted.
            cmdAddToTable.Parameters.Clear()
            cmdAddToTable.CommandText = "SELECT @@IDENTITY;"
            ' The grid row's own DataRow is looked up in the table, since a sorted grid shows the
            ' rows in another order. The new key is written back here because every later step
            ' that builds names, numbers or tree nodes reads the ID from the table.
            Dim intRowIndex As Integer = dtTable.Rows.IndexOf(CType(aRow.ListObject, DataRowView).Row)
            dtTable.Rows(intRowIndex).Item(strPrimaryKey) = cmdAddToTable.ExecuteScalar()

            ' Each case finishes one object kind using the new key. A description column left null
            ' gets a default name, which CreateDefaultName receives together with the table, name
            ' column, key column and new ID. Kinds shown in the navigation tree get a node plus
            ' header nodes, and number columns that are null or 0 are filled by
            ' FindMaxNumberForNewRow. Kinds not listed go straight to the rebind below.
            Select Case strKeySplit(0)
                Case "Profile"
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("ProfileDescription")) = True Then
                        dtTable.Rows(intRowIndex).Item("ProfileDescription") = "New Profile"
                        CreateDefaultName("tblProfile", "ProfileDescription", "ProfileID", CInt(dtTable.Rows(intRowIndex).Item("ProfileID")), CStr(dtTable.Rows(intRowIndex).Item("ProfileDescription")))

                    End If

                    ' The node is built from the table row, so the tree shows either the user's
                    ' description or the default just set.
                    profileTemp = New clsProfile(tvNavigationTree, CStr(dtTable.Rows(intRowIndex)("ProfileDescription")), CInt(dtTable.Rows(intRowIndex)("ProfileID")), True)

                    ' Both header nodes are given the new profile's ID, with 0 in the lot and
                    ' reach positions.
                    Dim tAdd1 As New clsTreeNodeHeader(tvNavigationTree, "Detail Submerged Profile", enuTreeNodeHeaderType.SubmergedProfiles, 0, 0, profileTemp.ProfileID)
                    Dim tAdd As New clsTreeNodeHeader(tvNavigationTree, "Reaches", enuTreeNodeHeaderType.Reaches, 0, 0, CInt(dtTable.Rows(intRowIndex)("ProfileID")))
                    ' A non-zero ProfileNumber typed by the user is kept through Exit Select; a
                    ' null or 0 value is replaced by what FindMaxNumberForNewRow returns for this
                    ' profile's ID.
                    If (Not IsDBNull(dtTable.Rows(intRowIndex).Item("ProfileNumber"))) Then
                        If (dtTable.Rows(intRowIndex)("ProfileNumber") <> 0) Then Exit Select
                    End If
                    dtTable.Rows(intRowIndex).Item("ProfileNumber") = FindMaxNumberForNewRow("tblProfile", "ProfileNumber", "ProfileID", CInt(dtTable.Rows(intRowIndex).Item("ProfileID")), "")
                Case "Reach"
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("ReachDescription")) = True Then
                        dtTable.Rows(intRowIndex).Item("ReachDescription") = "New Reach"
                        CreateDefaultName("tblReach", "ReachDescription", "ReachID", CInt(dtTable.Rows(intRowIndex).Item("ReachID")), CStr(dtTable.Rows(intRowIndex).Item("ReachDescription")))
                    End If

                    ' The reach takes its ProfileID from the grid row. The four header nodes below
                    ' each receive the reach and profile IDs, with 0 in the lot position.
                    reachTemp = New clsReach(tvNavigationTree, CStr(dtTable.Rows(intRowIndex)("ReachDescription")), CInt(dtTable.Rows(intRowIndex)("ReachID")), CInt(dtTable.Rows(intRowIndex)("ProfileID")), True)

                    Dim tAdd1 As New clsTreeNodeHeader(tvNavigationTree, "Emergency Nourishment Alternative", enuTreeNodeHeaderType.ReachEmergencyNourishment, 0, reachTemp.ReachID, reachTemp.ProfileID)
                    Dim tAdd2 As New clsTreeNodeHeader(tvNavigationTree, "Planned Nourishment Alternative", enuTreeNodeHeaderType.ReachPlannedNourishment, 0, reachTemp.ReachID, reachTemp.ProfileID)
                    Dim tAdd3 As New clsTreeNodeHeader(tvNavigationTree, "Reach Planform Rate", enuTreeNodeHeaderType.ReachPlanformRate, 0, reachTemp.ReachID, reachTemp.ProfileID)
                    Dim tAdd4 As New clsTreeNodeHeader(tvNavigationTree, "Lots", enuTreeNodeHeaderType.Lots, 0, reachTemp.ReachID, reachTemp.ProfileID)

                    ' The same keep-if-non-zero rule as for ProfileNumber applies to ReachNumber.
                    If (Not IsDBNull(dtTable.Rows(intRowIndex).Item("ReachNumber"))) Then
                        If (dtTable.Rows(intRowIndex)("ReachNumber") <> 0) Then Exit Select
                    End If
                    dtTable.Rows(intRowIndex).Item("ReachNumber") = FindMaxNumberForNewRow("tblReach", "ReachNumber", "ReachID", CInt(dtTable.Rows(intRowIndex).Item("ReachID")), "")
                Case "Lot"
                    ' The parent reach is found in the navigation tree by the key "Reach " plus
                    ' ReachID, for example "Reach 12", to supply the lot's ProfileID. That node
                    ' must already be in the tree; otherwise the cast yields Nothing and the
                    ' ProfileID access below ends in the Catch block after the insert has already
                    ' run.
                    reachTemp = CType(tvNavigationTree.GetNodeByKey("Reach " & dtTable.Rows(intRowIndex).Item("ReachID")), clsReach)
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("LotDescription")) = True Then
                        dtTable.Rows(intRowIndex).Item("LotDescription") = "New Lot"
                        CreateDefaultName("tblLotInventory", "LotDescription", "LotID", CInt(dtTable.Rows(intRowIndex).Item("LotID")), CStr(dtTable.Rows(intRowIndex).Item("LotDescription")))
                    End If

                    lotTemp = New clsLot(tvNavigationTree, CStr(dtTable.Rows(intRowIndex)("LotDescription")), CInt(dtTable.Rows(intRowIndex)("LotID")), _
                                    CInt(dtTable.Rows(intRowIndex)("ReachID")), reachTemp.ProfileID, True)

                    Dim tAdd1 As New clsTreeNodeHeader(tvNavigationTree, "Damage Elements", enuTreeNodeHeaderType.DamageElements, lotTemp.LotID, lotTemp.ReachID, lotTemp.ProfileID)

                    ' Unlike the number columns, LotExternalID is kept only if NewValueIsUnique
                    ' confirms it is unused. A null or duplicate value is overwritten with a
                    ' generated one.
                    If (Not IsDBNull(dtTable.Rows(intRowIndex).Item("LotExternalID"))) Then
                        If (NewValueIsUnique("tblLotInventory", "LotExternalID", CStr(dtTable.Rows(intRowIndex)("LotExternalID")), _
                                            dtTable.Rows(intRowIndex)("LotExternalID").GetType) = True) Then
                            Exit Select
                        End If
                    End If
                    dtTable.Rows(intRowIndex).Item("LotExternalID") = FindMaxNumberForNewRow("tblLotInventory", "LotExternalID", "LotID", CInt(dtTable.Rows(intRowIndex).Item("LotID")), "")
                Case "DE"
                    ' This is the same tree lookup as for lots, here with the key "Lot " plus
                    ' LotID, supplying the profile, reach and lot IDs for the new damage element
                    ' node.
                    lotTemp = CType(tvNavigationTree.GetNodeByKey("Lot " & dtTable.Rows(intRowIndex).Item("LotID")), clsLot)
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("DEDescription")) = True Then
                        dtTable.Rows(intRowIndex).Item("DEDescription") = "New DE"
                        CreateDefaultName("tblDamageElementInventory", "DEDescription", "DamageElementID", _
                                    CInt(dtTable.Rows(intRowIndex).Item("DamageElementID")), "New DE")
                    End If

                    Dim DamageElementTemp As clsDamageElement = New clsDamageElement(tvNavigationTree, CStr(dtTable.Rows(intRowIndex)("DEDescription")), _
                                    CInt(dtTable.Rows(intRowIndex)("DamageElementID")), lotTemp.ProfileID, lotTemp.ReachID, lotTemp.LotID, True)
                    ' DamageElementExternalID follows the same keep-if-unique rule as
                    ' LotExternalID.
                    If (Not IsDBNull(dtTable.Rows(intRowIndex).Item("DamageElementExternalID"))) Then
                        If (NewValueIsUnique("tblDamageElementInventory", "DamageElementExternalID", CStr(dtTable.Rows(intRowIndex)("DamageElementExternalID")), dtTable.Rows(intRowIndex)("DamageElementExternalID").GetType) = True) Then
                            Exit Select
                        End If
                    End If
                    dtTable.Rows(intRowIndex).Item("DamageElementExternalID") = FindMaxNumberForNewRow("tblDamageElementInventory", "DamageElementExternalID", "DamageElementID", CInt(dtTable.Rows(intRowIndex).Item("DamageElementID")), "")
                Case "PNAReach"
                    'is a primary key.  DO NOT allow the same value twice. Validate
                    If (Not IsDBNull(dtTable.Rows(intRowIndex).Item("ProcessingOrder"))) Then
                        ' The user's ProcessingOrder stands only when it is unique within this
                        ' planned nourishment alternative. Otherwise, or when it is null, the next
                        ' order is calculated from both alternative IDs.
                        If (NourishmentAlternativeProcessingOrderIsUnique(CInt(aRow.Cells("PlannedNourishmentAlternativeID").Value), CInt(dtTable.Rows(intRowIndex)("ProcessingOrder")))) Then Exit Select
                    End If
                    dtTable.Rows(intRowIndex).Item("ProcessingOrder") = FindMaxProcessingOrderForNewPlannedNourishmentAlternative(CInt(dtTable.Rows(intRowIndex)("PlannedNourishmentAlternativeID")), CInt(dtTable.Rows(intRowIndex)("ReachPlannedNourishmentAlternativeID")))
                Case "Scenario"
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("ScenarioName")) = True Then
                        dtTable.Rows(intRowIndex).Item("ScenarioName") = "New Scenario"
                        CreateDefaultName("tblScenario", "ScenarioName", "ScenarioID", CInt(dtTable.Rows(intRowIndex).Item("ScenarioID")), "New Scenario")
                    End If
                    ' Scenarios get a tree node with a fixed placeholder description and have no
                    ' number column to fill.
                    Dim ScenarioTemp As clsScenario = New clsScenario(tvNavigationTree, CStr(dtTable.Rows(intRowIndex)("ScenarioName")), _
                                                                      CInt(dtTable.Rows(intRowIndex)("ScenarioID")), "No Description")
                Case "DamageFuncDescriptions"
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("FunctionDescriptionGroupName")) = True Then
                        dtTable.Rows(intRowIndex).Item("FunctionDescriptionGroupName") = "New"
                        CreateDefaultName("tblFunctionDescriptionGroup", "FunctionDescriptionGroupName", "FunctionDescriptionGroupID", _
                                              CInt(dtTable.Rows(intRowIndex).Item("FunctionDescriptionGroupID")), "New")
                    End If

                    ' The group node needs FunctionTypeID from the row, so that column must hold a
                    ' value for the CInt to succeed.
                    damageFunctionTemp = New clsDamageFunctions(tvNavigationTree, _
                        CStr(dtTable.Rows(intRowIndex)("FunctionDescriptionGroupName")), CInt(dtTable.Rows(intRowIndex)("FunctionDescriptionGroupID")), _
                        CInt(dtTable.Rows(intRowIndex)("FunctionTypeID")))

                Case "DamageFunctions"

                    ' A damage function row belongs to a group node keyed "DF " plus
                    ' FunctionDescriptionGroupID. Once that node exists, GenerateGraphs redraws
                    ' the profile and plan view charts from the table that now holds the inserted
                    ' row.
                    damageFunctionTemp = CType(tvNavigationTree.GetNodeByKey("DF " & aRow.Cells("FunctionDescriptionGroupID").Value), clsDamageFunctions)
                    If damageFunctionTemp Is Nothing = True Then
                        'Has not been Set
                        'Damage Function has not been added to the structured tree
                        'Don't graph until it has been added
                        Exit Select
                    End If
                    'The new data is now in the table object.  
                    damageFunctionTemp.GenerateGraphs(pgProfileView, pgPlanView)

                ' The armor, construction, damage element, foundation type and storm season cases
                ' share one pattern: a default description if null, a kept non-zero number, and
                ' otherwise a generated number. None of them add tree nodes.
                Case "ArmorTypes"
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("ArmorTypeDescription")) = True Then
                        dtTable.Rows(intRowIndex).Item("ArmorTypeDescription") = "New Armor Type"
                        CreateDefaultName("tblArmorType", "ArmorTypeDescription", "ArmorTypeID", _
                                              CInt(dtTable.Rows(intRowIndex).Item("ArmorTypeID")), CStr(dtTable.Rows(intRowIndex).Item("ArmorTypeDescription")))
                    End If

                    If (Not IsDBNull(dtTable.Rows(intRowIndex).Item("ArmorTypeNumber"))) Then
                        If (dtTable.Rows(intRowIndex)("ArmorTypeNumber") <> 0) Then Exit Select
                    End If
                    dtTable.Rows(intRowIndex).Item("ArmorTypeNumber") = FindMaxNumberForNewRow("tblArmorType", "ArmorTypeNumber", "ArmorTypeID", CInt(dtTable.Rows(intRowIndex).Item("ArmorTypeID")), "")

                Case "ConstructionType"
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("ConstructionTypeDescription")) = True Then
                        dtTable.Rows(intRowIndex).Item("ConstructionTypeDescription") = "New Construction Type"

                        CreateDefaultName("tblConstructionType", "ConstructionTypeDescription", "ConstructionTypeID", _
                                              CInt(dtTable.Rows(intRowIndex).Item("ConstructionTypeID")), CStr(dtTable.Rows(intRowIndex).Item("ConstructionTypeDescription")))
                    End If
                    If (Not IsDBNull(dtTable.Rows(intRowIndex).Item("ConstructionTypeNumber"))) Then
                        If (dtTable.Rows(intRowIndex)("ConstructionTypeNumber") <> 0) Then Exit Select
                    End If
                    dtTable.Rows(intRowIndex).Item("ConstructionTypeNumber") = FindMaxNumberForNewRow("tblConstructionType", "ConstructionTypeNumber", "ConstructionTypeID", CInt(dtTable.Rows(intRowIndex).Item("ConstructionTypeID")), "")

                Case "DamageElementType"
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("DamageElementTypeDescription")) = True Then
                        dtTable.Rows(intRowIndex).Item("DamageElementTypeDescription") = "New Damage Element Type"
                        CreateDefaultName("tblDamageElementType", "DamageElementTypeDescription", "DamageElementTypeID", _
                                            CInt(dtTable.Rows(intRowIndex).Item("DamageElementTypeID")), CStr(dtTable.Rows(intRowIndex).Item("DamageElementTypeDescription")))
                    End If
                    If (Not IsDBNull(dtTable.Rows(intRowIndex).Item("DamageElementTypeNumber"))) Then
                        If (dtTable.Rows(intRowIndex)("DamageElementTypeNumber") <> 0) Then Exit Select
                    End If
                    dtTable.Rows(intRowIndex).Item("DamageElementTypeNumber") = FindMaxNumberForNewRow("tblDamageElementType", "DamageElementTypeNumber", "DamageElementTypeID", CInt(dtTable.Rows(intRowIndex).Item("DamageElementTypeID")), "")

                Case "FoundationType"
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("FoundationTypeDescription")) = True Then
                        dtTable.Rows(intRowIndex).Item("FoundationTypeDescription") = "New Foundation Type"
                        CreateDefaultName("tblFoundationType", "FoundationTypeDescription", "FoundationTypeID", _
                                          CInt(dtTable.Rows(intRowIndex).Item("FoundationTypeID")), CStr(dtTable.Rows(intRowIndex).Item("FoundationTypeDescription")))
                    End If
                    If (Not IsDBNull(dtTable.Rows(intRowIndex).Item("FoundationTypeNumber"))) Then
                        If (dtTable.Rows(intRowIndex)("FoundationTypeNumber") <> 0) Then Exit Select
                    End If
                    dtTable.Rows(intRowIndex).Item("FoundationTypeNumber") = FindMaxNumberForNewRow("tblFoundationType", "FoundationTypeNumber", "FoundationTypeID", CInt(dtTable.Rows(intRowIndex).Item("FoundationTypeID")), "")

                Case "StormSeasons"
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("StormSeasonDescription")) = True Then
                        dtTable.Rows(intRowIndex).Item("StormSeasonDescription") = "New Storm Season Type"
                        CreateDefaultName("tblStormSeason", "StormSeasonDescription", "StormSeasonID", _
                                           CInt(dtTable.Rows(intRowIndex).Item("StormSeasonID")), CStr(dtTable.Rows(intRowIndex).Item("StormSeasonDescription")))
                    End If

                    ' storm Season Number can be any number between 0 - 12
                    ' Please Note: It is actually possible to have more than one Season
                    '              with the same season number.   We are going arbitrarily choose not allowing this. 
                    If IsDBNull(dtTable.Rows(intRowIndex).Item("StormSeasonNumber")) = True OrElse _
                                        dtTable.Rows(intRowIndex)("StormSeasonNumber") = 0 Then
                        dtTable.Rows(intRowIndex).Item("StormSeasonNumber") = _
                                    FindMaxNumberForNewRow("tblStormSeason", "StormSeasonNumber", "StormSeasonID", CInt(dtTable.Rows(intRowIndex).Item("StormSeasonID")), "")
                    End If
            End Select
            ' Rebinding the grid to dtTable shows the key, default names and numbers written into
            ' the table above.
            ugDataGrid.DataSource = dtTable

            ' The counter is refreshed after rebinding so that it includes the row just added.
            RefreshGridRowCounter()
            If ugDataGrid.Rows(ugDataGrid.Rows.Count - 1) Is aRow Then
                'A row was added by the user when the user had put into the filter row all values which matched the grid display ie any value for any cell
                'After the users entry,  the newly added row stays in the filter row until new values are entered such that the displayed values don't meet the
                'filter criterias.
                'In this case, a new row is added at the bottom of the grid,  and is filled out in the filter row.
                AddNewRowToBottomOfGrid(ugDataGrid)
            End If
        Catch ex As Exception
            ' The SQL text is passed along so the log shows the statement involved. It is still
            ' empty if the failure came before the INSERT was built.
            WriteUnhandledError(strProcName, Me.Name, ex, strSQl)
        Finally
            ' This runs on every exit, including the Exit Function calls inside the Try, so the
            ' function always returns the current boolData.
            InsertNewObjectRecordIntoGrid = boolData
        End Try
    End Function


#End Region

End Class
