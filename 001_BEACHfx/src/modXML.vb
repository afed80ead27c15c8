' Applies grid layout settings to the first band of an UltraGrid, reading them from an XML
' resource embedded in the running assembly. ReadGridSettings reads the XML forward only and
' handles each element by its name: it sets captions, tags, widths, hidden, locked, fixed and
' filterable columns, builds column groups, and creates value lists that it then binds to columns
' as drop-down lists. Two variables carry state from one element to later ones, the current group
' key and the current value list name. Element order in the XML therefore matters. Any exception
' is logged, and the reader is closed in every case.
Imports Infragistics.Win
Imports System.Xml
Imports Infragistics.Win.UltraWinGrid
Module modXML
    ''' <summary>
    ''' Band 0 of ugDataGrid is changed in place. strXMLFile is only the middle part of the resource
    ''' name, so "Settings" reads the embedded resource "BEACHfx.Settings.xml".
    ''' </summary>
    Public Sub ReadGridSettings(ByRef ugDataGrid As UltraWinGrid.UltraGrid, ByVal strXMLFile As String)
        ' Starts as Nothing so the Finally block can tell whether the reader was ever created.
        Dim XMLTextFile As System.Xml.XmlTextReader = Nothing
        ' Holds the key of the most recent "group" element so that the "groupColumn" elements
        ' after it add their columns to that group.
        Dim strGroupKey As String = ""
        ' Holds the name of the most recent "valueList" element, which a later "valuelistRange"
        ' element uses to pick its list.
        Dim strValueListName As String = ""
        Dim intStartIndex As Integer
        Dim intEndIndex As Integer = 0
        Dim intLoopIndex As Integer = 0
        ' The settings XML is an embedded resource of this assembly and is not read from a file on
        ' disk.
        Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Try
            XMLTextFile = New System.Xml.XmlTextReader(myAssembly.GetManifestResourceStream("BEACHfx." & strXMLFile & ".xml"))
            ' Removes value lists left from an earlier call, so every list the XML refers to must
            ' be created again by a "valueList" element in this file.
            ugDataGrid.DisplayLayout.ValueLists.Clear()
            ' Skips whitespace nodes; only Element nodes are acted on below.
            XMLTextFile.WhitespaceHandling = WhitespaceHandling.None
            With XMLTextFile
                While XMLTextFile.Read
                    Select Case XMLTextFile.NodeType
                        ' Element attributes are read through .Item(name), which returns the
                        ' attribute value as a string.
                        Case XmlNodeType.Element
                            Select Case XMLTextFile.Name.ToString
                                Case "columnHeader"
                                    ' The display name becomes the caption and also the Tag. A
                                    ' "columnTag" element that comes later for the same column
                                    ' replaces the Tag and leaves the caption as it is.
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).Header.Caption = .Item("displayname")
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).Tag = .Item("displayname")
                                Case "columnTag"
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).Tag = .Item("tag")
                                Case "group"
                                    strGroupKey = .Item("key")
                                    ' A group key that already exists is not added again, but it
                                    ' still becomes the current key for the "groupColumn" elements
                                    ' that follow.
                                    If ugDataGrid.DisplayLayout.Bands(0).Groups.Exists(.Item("key")) = False Then
                                        ugDataGrid.DisplayLayout.Bands(0).Groups.Add(.Item("key"), .Item("name"))
                                    End If
                                Case "groupColumn"
                                    ' The column is taken from band 0 and placed into the group
                                    ' named by the last "group" element, so each groupColumn must
                                    ' come after its group.
                                    ugDataGrid.DisplayLayout.Bands(0).Groups(strGroupKey).Columns.Add(ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")))
                                Case "lockColumn"
                                    ' Locking makes cells read-only, and the grey back colour
                                    ' gives users a visual sign of this.
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).CellActivation = UltraWinGrid.Activation.NoEdit
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).CellAppearance.BackColor = Color.LightGray
                                Case "fixedColumn"
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).Header.Fixed = True
                                    ' Fixed headers are turned on for the whole layout so the
                                    ' column's fixed setting takes effect, and the button
                                    ' indicator lets users change it.
                                    ugDataGrid.DisplayLayout.UseFixedHeaders = True
                                    ugDataGrid.DisplayLayout.Bands(0).Override.FixedHeaderIndicator = UltraWinGrid.FixedHeaderIndicator.Button
                                Case "fixedGroup"
                                    ' Here "name" is a group key, not a column key, and the group
                                    ' must have been created by an earlier "group" element.
                                    ugDataGrid.DisplayLayout.Bands(0).Groups(.Item("name")).Header.Fixed = True
                                    ugDataGrid.DisplayLayout.UseFixedHeaders = True
                                    ugDataGrid.DisplayLayout.Bands(0).Override.FixedHeaderIndicator = UltraWinGrid.FixedHeaderIndicator.Button
                                Case "hiddenColumn"
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).Hidden = True
                                Case "filterColumn"
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).AllowRowFiltering = DefaultableBoolean.True
                                Case "columnWidth"
                                    ' The width attribute string is converted implicitly to the
                                    ' number the property needs. A value that is not numeric
                                    ' raises an exception, which ends the read.
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).Width = .Item("width")
                                Case "valueList"
                                    ' The name is kept after this element so that a later
                                    ' "valuelistRange" can look the list up by it.
                                    strValueListName = .Item("name")
                                    Select Case strValueListName

                                        Case "LotType"

                                            GenerateLotTypeDropDown(ugDataGrid)

                                        Case "DEDropDowns"

                                            MakeDEDropDowns(ugDataGrid)

                                        Case "PlannNour"

                                            MakePlannedNourishmentDropDown(ugDataGrid)

                                        Case "EmerPlannNour"

                                            MakeEmerPlannedNourishmentDropDown(ugDataGrid)

                                        Case "SeaLevelChange"

                                            MakeSeaLevelChangeDropDown(ugDataGrid)

                                        Case "PNAType"

                                            GeneratePNATypeDropDown(ugDataGrid)

                                        Case "Months"

                                            ' The item data values run from 1 to 12, so the month
                                            ' number is stored and the month name is shown.
                                            ugDataGrid.DisplayLayout.ValueLists.Add("Months")


                                            With ugDataGrid.DisplayLayout.ValueLists("Months").ValueListItems
                                                .Clear()

                                                .Add(1, "January")
                                                .Add(2, "February")
                                                .Add(3, "March")
                                                .Add(4, "April")
                                                .Add(5, "May")
                                                .Add(6, "June")
                                                .Add(7, "July")
                                                .Add(8, "August")
                                                .Add(9, "September")
                                                .Add(10, "October")
                                                .Add(11, "November")
                                                .Add(12, "December")

                                            End With

                                        Case "Days"

                                            ' Creates the "Days" list with no items in it.
                                            ugDataGrid.DisplayLayout.ValueLists.Add("Days")


                                        Case "BlackoutDays"

                                            ' Each day from 1 to 31 uses the same number as its
                                            ' data value and, as text, as its display text.
                                            ugDataGrid.DisplayLayout.ValueLists.Add("BlackoutDays")

                                            With ugDataGrid.DisplayLayout.ValueLists("BlackoutDays").ValueListItems
                                                .Clear()
                                                For intLoopIndex = 1 To 31
                                                    .Add(intLoopIndex, intLoopIndex.ToString)
                                                Next


                                            End With

                                        Case "FunctionType"

                                            MakeFunctionTypeDropDowns(ugDataGrid)

                                        Case "DFDrownDowns"

                                            MakeDamageFunctionTypeDropDowns(ugDataGrid)

                                        ' "FoundationType" calls the same builder as
                                        ' "DFDrownDowns".
                                        Case "FoundationType"

                                            MakeDamageFunctionTypeDropDowns(ugDataGrid)

                                        Case "Reaches"

                                            MakeReachDropDown(ugDataGrid)

                                        Case "StormType"

                                            ugDataGrid.DisplayLayout.ValueLists.Add("StormType")


                                            With ugDataGrid.DisplayLayout.ValueLists("StormType").ValueListItems
                                                .Clear()
                                                ' Storm types are stored as 0 for extra-tropical and
                                                ' 1 for tropical.
                                                .Add(0, "Extra-Tropical")
                                                .Add(1, "Tropical")
                                            End With
                                        Case "PointLocation"

                                            MakePointLocationDropDowns(ugDataGrid)

                                        Case "SpecificStorms"

                                            ' Unlike the other builders, this one also gets the
                                            ' shared drop-down control from the Explorer form
                                            ' instance.
                                            MakeSpecificStormsDropDowns(ugDataGrid, clsFormInstances.Explorer.uddDropDown)

                                        Case "OutputLevels"

                                            ' The "OutputLevels" element creates six lists, each
                                            ' under its own key, so columns must refer to these
                                            ' keys, such as "EventOutput".
                                            ugDataGrid.DisplayLayout.ValueLists.Add("EventOutput")


                                            With ugDataGrid.DisplayLayout.ValueLists("EventOutput").ValueListItems
                                                .Clear()
                                                .Add(0, "No Output")
                                                .Add(1, "Output")
                                            End With

                                            ' The debug and damage lists use three levels, 0 to 2;
                                            ' the others are 0 or 1 for off and on.
                                            ugDataGrid.DisplayLayout.ValueLists.Add("DebugOutput")


                                            With ugDataGrid.DisplayLayout.ValueLists("DebugOutput").ValueListItems
                                                .Clear()
                                                .Add(0, "Minimum")
                                                .Add(1, "Normal")
                                                .Add(2, "Maximum")
                                            End With

                                            ugDataGrid.DisplayLayout.ValueLists.Add("StormOutput")


                                            With ugDataGrid.DisplayLayout.ValueLists("StormOutput").ValueListItems
                                                .Clear()
                                                .Add(0, "No Output")
                                                .Add(1, "Output")
                                            End With

                                            ugDataGrid.DisplayLayout.ValueLists.Add("NourishmentOutput")


                                            With ugDataGrid.DisplayLayout.ValueLists("NourishmentOutput").ValueListItems
                                                .Clear()
                                                .Add(0, "No Output")
                                                .Add(1, "Output")
                                            End With

                                            ugDataGrid.DisplayLayout.ValueLists.Add("StormResponseOutput")


                                            With ugDataGrid.DisplayLayout.ValueLists("StormResponseOutput").ValueListItems
                                                .Clear()
                                                .Add(0, "No Output")
                                                .Add(1, "Output")
                                            End With

                                            ugDataGrid.DisplayLayout.ValueLists.Add("DamageOutput")


                                            With ugDataGrid.DisplayLayout.ValueLists("DamageOutput").ValueListItems
                                                .Clear()
                                                .Add(0, "Minimum")
                                                .Add(1, "Normal")
                                                .Add(2, "Maximum")
                                            End With
                                        Case "ArmoringStatus"

                                            ugDataGrid.DisplayLayout.ValueLists.Add("ArmoringStatus")


                                            With ugDataGrid.DisplayLayout.ValueLists("ArmoringStatus").ValueListItems
                                                .Clear()
                                                ' Armoring status is stored as 0, 1 or 2 in the
                                                ' order shown.
                                                .Add(0, "Armorable In The Future")
                                                .Add(1, "Already Armored")
                                                .Add(2, "Not Armorable")
                                            End With

                                    End Select

                                Case "valuelistColumn"
                                    ' DropDownList style limits the cell to the items in the list.
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).Style = UltraWinGrid.ColumnStyle.DropDownList
                                    ' The list is found by the key in the "valuelist" attribute,
                                    ' so it must already have been created by an earlier
                                    ' "valueList" element after the Clear above.
                                    ugDataGrid.DisplayLayout.Bands(0).Columns(.Item("name")).ValueList = ugDataGrid.DisplayLayout.ValueLists(.Item("valuelist"))
                                Case "valuelistRange"
                                    ' min and max are zero-based column positions in band 0, and
                                    ' both ends of the range are included.
                                    intStartIndex = .Item("min")
                                    ' A max of "-1" means through the last column. With 10
                                    ' columns, min "3" and max "-1" bind columns 3 to 9; min "3"
                                    ' and max "5" bind columns 3, 4 and 5.
                                    If .Item("max") = -1 Then
                                        intEndIndex = ugDataGrid.DisplayLayout.Bands(0).Columns.Count - 1
                                    Else
                                        intEndIndex = .Item("max")
                                    End If
                                    For intLoopIndex = intStartIndex To intEndIndex
                                        ugDataGrid.DisplayLayout.Bands(0).Columns(intLoopIndex).Style = UltraWinGrid.ColumnStyle.DropDownList
                                        ' Every column in the range gets the list named by the
                                        ' most recent "valueList" element.
                                        ugDataGrid.DisplayLayout.Bands(0).Columns(intLoopIndex).ValueList = ugDataGrid.DisplayLayout.ValueLists(strValueListName)
                                    Next

                            End Select
                    End Select
                End While
            End With
        Catch e As Exception
            ' Any failure, such as a resource that cannot be read or a column or group key that is
            ' not found, stops processing at that element and is logged. Settings already applied
            ' stay in place.
            WriteUnhandledError("ReadGridSettings", "modXML", e, "")
        Finally
            ' Closes the reader whether the read finished or failed, but only if the reader was
            ' created.
            If XMLTextFile IsNot Nothing Then XMLTextFile.Close()
        End Try

    End Sub

End Module
