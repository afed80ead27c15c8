Imports AxMapWinGIS
Imports System.Data.OleDb

''' <summary>
''' The map pane's layers (htLayers, the layer list) and its selection (htSelectedShapes).
''' </summary>
Public Module modMapControl

    Private Const MODULE_NAME As String = "modMapControl"

    'colours (OLE) of selected shapes
    Private ReadOnly SELECTED_FILL_COLOR As UInteger = CUInt(RGB(255, 255, 0))
    Private ReadOnly SELECTED_LINE_COLOR As UInteger = CUInt(RGB(255, 0, 0))
    ''' <summary>
    ''' SelectShapes sets all three colours on every shape it matches, so a selection shows
    ''' whichever one the layer draws: fill, outline or point.
    ''' </summary>
    Private ReadOnly SELECTED_POINT_COLOR As UInteger = CUInt(RGB(0, 255, 255))

    ''' <summary>
    ''' Reads the current project's GIS folder (tblProjects.GISPath) into strGISPath and builds
    ''' htLayers from the shapefiles in it, keyed by file name. False when there are no layers.
    ''' </summary>
    Public Function RetrieveAvailableLayers() As Boolean
        Dim DBConn As New OleDbConnection
        Dim DBCmd As OleDbCommand = Nothing
        Dim objPath As Object = Nothing
        Dim lmwLayer As clsMapWindowLayer = Nothing

        Try
            'keep the settings of the layers shown until now
            If Not objGISSettings Is Nothing Then objGISSettings.SaveGISLayerSettings()

            ' Both tables are renewed before anything can fail. An error or a missing folder then
            ' leaves no layers and no selection from the previous project, whose handles mean
            ' nothing for the new layers.
            htLayers = New Hashtable
            htSelectedShapes = New Hashtable
            strGISPath = ""

            If connectToData(DBConn, "") Then
                ' ExecuteScalar returns the first column of the first row. One path is read even
                ' if several projects are flagged current, and Nothing when none is.
                DBCmd = New OleDbCommand("SELECT tblProjects.GISPath FROM tblProjects WHERE tblProjects.CurrentProject = True;", DBConn)
                objPath = DBCmd.ExecuteScalar()
                ' No row (Nothing) and an empty field (DBNull) both leave strGISPath empty, which
                ' skips the folder scan below.
                If Not objPath Is Nothing AndAlso Not IsDBNull(objPath) Then strGISPath = CStr(objPath)
            End If

            If strGISPath <> "" AndAlso Directory.Exists(strGISPath) Then
                ' Only the folder's own .shp files are listed, not those in subfolders; the key is
                ' the file name without its extension, e.g. Lots.shp gives Lots.
                For Each strFile As String In Directory.GetFiles(strGISPath, "*.shp")
                    lmwLayer = New clsMapWindowLayer
                    lmwLayer.ShortName = Path.GetFileNameWithoutExtension(strFile)
                    lmwLayer.LayerFileName = strFile
                    lmwLayer.Display = True
                    ' -1 marks a layer that is not on the map yet; AddLayersToMap sets the real
                    ' handle, or -1 again when the file won't open.
                    lmwLayer.LayerHandle = -1
                    htLayers(lmwLayer.ShortName) = lmwLayer
                Next
            End If

        Catch excep As Exception
            WriteUnhandledError("RetrieveAvailableLayers", MODULE_NAME, excep, strGISPath)
        Finally
            disconnectFromData(DBConn)
        End Try

        ' Evaluated after the Finally block, so it also answers after an exception; htLayers can
        ' be Nothing if the exception came before the table was created.
        Return Not htLayers Is Nothing AndAlso htLayers.Count > 0
    End Function

    ''' <summary>
    ''' Fills the layer list in the kept order (top layer first), checked where the layer is shown.
    ''' </summary>
    Public Sub AddLayersToListBox(ByVal lvItems As ListView)
        Dim liLayer As clsListBoxItem = Nothing

        Try
            lvItems.Items.Clear()
            ' The order comes from LayerOrder, not from htLayers. A key that htLayers lacks gives
            ' Nothing, the member access throws, and the list stops at that key.
            For Each strKey As String In objGISSettings.LayerOrder
                liLayer = New clsListBoxItem
                liLayer.Key = strKey
                liLayer.Text = htLayers(strKey).ShortName
                ' Checked before the item is added, so no ItemCheck is raised for it.
                liLayer.Checked = htLayers(strKey).Display
                lvItems.Items.Add(liLayer)
            Next
        Catch excep As Exception
            WriteUnhandledError("AddLayersToListBox", MODULE_NAME, excep)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the listed layers on the map, the list's last item at the bottom, and keeps each
    ''' layer's handle.
    ''' </summary>
    Public Sub AddLayersToMap(ByVal axMap As AxMap, ByVal lvItems As ListView)
        Dim lmwLayer As clsMapWindowLayer = Nothing
        Dim sfLayer As MapWinGIS.Shapefile = Nothing
        Dim blnVisible As Boolean = False

        Try
            ' Removing every layer voids the handles of earlier calls, which is why the selection,
            ' keyed by those handles, is dropped next.
            axMap.RemoveAllLayers()
            htSelectedShapes = New Hashtable

            ' Walks the list from its end, so the list's last item is added first and lies lowest,
            ' and its top item is added last.
            For intItem As Integer = lvItems.Items.Count - 1 To 0 Step -1
                lmwLayer = htLayers(CType(lvItems.Items(intItem), clsListBoxItem).Key)
                sfLayer = New MapWinGIS.Shapefile
                If sfLayer.Open(lmwLayer.LayerFileName) Then
                    ' The second argument shows or hides the layer according to Display.
                    ' SelectShapes, MoveLayerInList and Map_ClearSelectedShapes look the layer up
                    ' by the returned handle.
                    lmwLayer.LayerHandle = axMap.AddLayer(sfLayer, lmwLayer.Display)
                    axMap.LayerName(lmwLayer.LayerHandle) = lmwLayer.ShortName
                    ' True once any opened layer is shown; it switches the send-map-to-image
                    ' option on or off.
                    blnVisible = blnVisible OrElse lmwLayer.Display
                Else
                    lmwLayer.LayerHandle = -1
                End If
            Next

            If Not clsFormInstances.MdiAppWindow Is Nothing Then clsFormInstances.MdiAppWindow.ToggleSendMapToImageOption(blnVisible)

        Catch excep As Exception
            WriteUnhandledError("AddLayersToMap", MODULE_NAME, excep, If(lmwLayer Is Nothing, "", lmwLayer.LayerFileName))
        End Try
    End Sub

    ''' <summary>
    ''' Makes the layers' fills intPercent transparent (0 solid, 100 clear) and keeps the value in
    ''' My.Settings.MapTransparency.
    ''' </summary>
    Public Sub SetTransparency(ByVal axMap As AxMap, ByVal intPercent As Integer)
        Try
            ' Clamped first, e.g. 150 to 100 and -5 to 0, so only a value in 0-100 is applied and
            ' stored.
            intPercent = Math.Max(0, Math.Min(100, intPercent))
            For intPosition As Integer = 0 To axMap.NumLayers - 1
                ' The map takes opacity from 0 to 1, the inverse of the percentage: 30 gives (100
                ' - 30) / 100 = 0.7. The / operator divides as floating point, so nothing is
                ' rounded down to 0.
                axMap.ShapeLayerFillTransparency(axMap.LayerHandle(intPosition)) = CSng((100 - intPercent) / 100)
            Next
            My.Settings.MapTransparency = intPercent
        Catch excep As Exception
            WriteUnhandledError("SetTransparency", MODULE_NAME, excep)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected layer one place up (towards the top of the map) or down, in the list and
    ''' on the map, and keeps the new order.
    ''' </summary>
    Public Sub MoveLayerInList(ByVal axMap As AxMap, ByVal lvItems As ListView, ByVal blnUp As Boolean)
        Dim liLayer As clsListBoxItem = Nothing
        Dim intIndex As Integer
        Dim intNewIndex As Integer
        Dim intPosition As Integer

        Try
            If lvItems.SelectedItems.Count = 0 Then Exit Sub

            liLayer = lvItems.SelectedItems(0)
            intIndex = liLayer.Index
            intNewIndex = If(blnUp, intIndex - 1, intIndex + 1)
            ' Moving the top item up or the bottom item down changes neither the list nor the map.
            If intNewIndex < 0 OrElse intNewIndex >= lvItems.Items.Count Then Exit Sub

            'the list's top item is the map's top layer
            intPosition = axMap.LayerPosition(htLayers(liLayer.Key).LayerHandle)
            ' LayerPosition turns the handle into the position that MoveLayerUp and MoveLayerDown
            ' take; the list order and the map order agree, so both move the same way.
            If blnUp Then
                axMap.MoveLayerUp(intPosition)
            Else
                axMap.MoveLayerDown(intPosition)
            End If

            ' Removal shifts the later items, so inserting at intNewIndex lands in the right
            ' place: moving A down in A, B, C gives B, C, then B, A, C.
            lvItems.Items.RemoveAt(intIndex)
            lvItems.Items.Insert(intNewIndex, liLayer)
            liLayer.Selected = True

            ' Rebuilt from the list, top first, which is the order AddLayersToListBox reads
            ' LayerOrder in.
            objGISSettings.LayerOrder.Clear()
            For Each liItem As clsListBoxItem In lvItems.Items
                objGISSettings.LayerOrder.Add(liItem.Key)
            Next

        Catch excep As Exception
            WriteUnhandledError("MoveLayerInList", MODULE_NAME, excep)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the lot and damage element layers, which adding a damage element on the map needs.
    ''' </summary>
    Public Sub ShowRequiredLayers(ByVal lvItems As ListView)
        Try
            For Each liLayer As clsListBoxItem In lvItems.Items
                ' Only the two layers named in the settings are touched; every other layer keeps
                ' its check.
                If liLayer.Key = objGISSettings.LotSettings.LayerKey OrElse liLayer.Key = objGISSettings.DamageElementSettings.LayerKey Then
                    ' ItemCheck shows the layer on the map.
                    liLayer.Checked = True
                End If
            Next
        Catch excep As Exception
            WriteUnhandledError("ShowRequiredLayers", MODULE_NAME, excep)
        End Try
    End Sub

    Public Sub Map_ClearSelectedShapes(ByVal axMap As AxMap)
        Try
            If htSelectedShapes Is Nothing Then Exit Sub
            ' The keys are layer handles, so each layer is reset once however many of its shapes
            ' were selected. The table is cleared only after the loop, because the loop enumerates
            ' its keys.
            For Each intHandle As Integer In htSelectedShapes.Keys
                ' Setting a layer's colour drops the colours of its single shapes.
                axMap.ShapeLayerFillColor(intHandle) = axMap.ShapeLayerFillColor(intHandle)
                axMap.ShapeLayerLineColor(intHandle) = axMap.ShapeLayerLineColor(intHandle)
                axMap.ShapeLayerPointColor(intHandle) = axMap.ShapeLayerPointColor(intHandle)
            Next
            htSelectedShapes.Clear()
        Catch excep As Exception
            WriteUnhandledError("Map_ClearSelectedShapes", MODULE_NAME, excep)
        End Try
    End Sub

    ''' <summary>
    ''' The query gives one reach's profile number and reach number; a shape is selected only where
    ''' both of its fields match.
    ''' </summary>
    Public Sub Map_SelectReach(ByVal axMap As AxMap, ByVal intReachID As Integer)
        SelectShapes(axMap, "SELECT tblProfile.ProfileNumber, tblReach.ReachNumber FROM tblReach, tblProfile WHERE tblReach.ProfileID = tblProfile.ProfileID AND tblReach.ReachID = ?;", _
                     intReachID, clsGISSettings.PROFILE_NUMBER_FIELD, clsGISSettings.REACH_NUMBER_FIELD)
    End Sub

    ''' <summary>
    ''' Matches on the profile number alone, so every shape of that profile is selected, whatever
    ''' its reach.
    ''' </summary>
    Public Sub Map_SelectReachesInProfile(ByVal axMap As AxMap, ByVal intProfileID As Integer)
        SelectShapes(axMap, "SELECT tblProfile.ProfileNumber FROM tblProfile WHERE tblProfile.ProfileID = ?;", _
                     intProfileID, clsGISSettings.PROFILE_NUMBER_FIELD)
    End Sub

    Public Sub Map_SelectLot(ByVal axMap As AxMap, ByVal intLotID As Integer)
        SelectLots(axMap, "LotID", intLotID)
    End Sub

    Public Sub Map_SelectLotsInReach(ByVal axMap As AxMap, ByVal intReachID As Integer)
        SelectLots(axMap, "ReachID", intReachID)
    End Sub

    Public Sub Map_SelectDamageElement(ByVal axMap As AxMap, ByVal intDEID As Integer)
        SelectDamageElements(axMap, "DamageElementID", intDEID)
    End Sub

    Public Sub Map_SelectDamageElementsInLot(ByVal axMap As AxMap, ByVal intLotID As Integer)
        SelectDamageElements(axMap, "LotID", intLotID)
    End Sub

    ''' <summary>
    ''' strIDColumn goes into the SQL text and must name a tblLotInventory column; the ID itself is
    ''' passed as a parameter. The SELECT's column order follows the order of the field names passed
    ''' on.
    ''' </summary>
    Private Sub SelectLots(ByVal axMap As AxMap, ByVal strIDColumn As String, ByVal intID As Integer)
        If objGISSettings Is Nothing Then Exit Sub
        With objGISSettings.LotSettings
            SelectShapes(axMap, "SELECT LotExternalID, P1Northing, P1Easting FROM tblLotInventory WHERE " & strIDColumn & " = ?;", _
                         intID, .LotExternalID, .P1Northing, .P1Easting)
        End With
    End Sub

    Private Sub SelectDamageElements(ByVal axMap As AxMap, ByVal strIDColumn As String, ByVal intID As Integer)
        If objGISSettings Is Nothing Then Exit Sub
        With objGISSettings.DamageElementSettings
            ' Damage elements match on their representative point alone, and the northing and the
            ' easting must both agree.
            SelectShapes(axMap, "SELECT RepresentativePointNorthing, RepresentativePointEasting FROM tblDamageElementInventory WHERE " & strIDColumn & " = ?;", _
                         intID, .RepresentativePointNorthing, .RepresentativePointEasting)
        End With
    End Sub

    ''' <summary>
    ''' Selects, in every layer that has the attribute fields strFields, the shapes whose values
    ''' equal those of a row the query gives for intID (the row's columns in the order of strFields).
    ''' </summary>
    Private Sub SelectShapes(ByVal axMap As AxMap, ByVal strSQL As String, ByVal intID As Integer, ByVal ParamArray strFields() As String)
        Dim DBConn As New OleDbConnection
        Dim DBCmd As OleDbCommand = Nothing
        Dim dr As OleDbDataReader = Nothing
        Dim alRows As New ArrayList
        Dim objValues() As Object
        Dim intFields(strFields.Length - 1) As Integer
        Dim sfLayer As MapWinGIS.Shapefile = Nothing
        Dim blnMatch As Boolean

        Try
            If htLayers Is Nothing Then Exit Sub
            If htSelectedShapes Is Nothing Then htSelectedShapes = New Hashtable

            If connectToData(DBConn, "") Then
                DBCmd = New OleDbCommand(strSQL, DBConn)
                ' OLE DB binds parameters by position, not by name; each query here has a single
                ' ?, which takes intID.
                DBCmd.Parameters.AddWithValue("ID", intID)
                dr = DBCmd.ExecuteReader
                While dr.Read
                    ' A fresh array is made for each row; reusing one would leave every entry of
                    ' alRows holding the last row's values.
                    ReDim objValues(strFields.Length - 1)
                    For intField As Integer = 0 To strFields.Length - 1
                        ' Read by position, so column i of the SELECT is compared with field
                        ' strFields(i).
                        objValues(intField) = dr.Item(intField)
                    Next
                    alRows.Add(objValues)
                End While
                dr.Close()
            End If
            ' No rows leaves the earlier selection as it was; this routine only ever adds to the
            ' selection.
            If alRows.Count = 0 Then Exit Sub

            For Each lmwLayer As clsMapWindowLayer In htLayers.Values
                sfLayer = TryCast(axMap.GetObject(lmwLayer.LayerHandle), MapWinGIS.Shapefile)
                If sfLayer Is Nothing Then Continue For
                For intField As Integer = 0 To strFields.Length - 1
                    intFields(intField) = FieldIndex(sfLayer, strFields(intField))
                Next
                ' A layer that lacks any one of the fields is skipped.
                If Array.IndexOf(intFields, -1) >= 0 Then Continue For

                ' Every shape is compared with every row; Exit For stops at the first matching
                ' row, so a shape is added at most once per call.
                For intShape As Integer = 0 To sfLayer.NumShapes - 1
                    For Each objRow As Object() In alRows
                        blnMatch = True
                        For intField As Integer = 0 To strFields.Length - 1
                            blnMatch = blnMatch AndAlso ValuesMatch(sfLayer.CellValue(intFields(intField), intShape), objRow(intField))
                        Next
                        If blnMatch Then
                            axMap.ShapeFillColor(lmwLayer.LayerHandle, intShape) = SELECTED_FILL_COLOR
                            axMap.ShapeLineColor(lmwLayer.LayerHandle, intShape) = SELECTED_LINE_COLOR
                            axMap.ShapePointColor(lmwLayer.LayerHandle, intShape) = SELECTED_POINT_COLOR
                            If Not htSelectedShapes.ContainsKey(lmwLayer.LayerHandle) Then htSelectedShapes(lmwLayer.LayerHandle) = New ArrayList
                            htSelectedShapes(lmwLayer.LayerHandle).Add(intShape)
                            Exit For
                        End If
                    Next
                Next
            Next

        Catch excep As Exception
            WriteUnhandledError("SelectShapes", MODULE_NAME, excep, strSQL)
        Finally
            disconnectFromData(DBConn)
        End Try
    End Sub

    ''' <summary>
    ''' Numbers match within a millionth; other values (Null as "") match as text, ignoring case.
    ''' </summary>
    Private Function ValuesMatch(ByVal objShapeValue As Object, ByVal objDataValue As Object) As Boolean
        ' DBNull becomes Nothing, which the text comparison below turns into "", so a database
        ' Null matches an empty shape field.
        If IsDBNull(objDataValue) Then objDataValue = Nothing
        If IsNumeric(objShapeValue) AndAlso IsNumeric(objDataValue) Then
            ' The tolerance is relative above 1: for 250000.5 it is 0.25, so 250000.7 matches.
            ' Below 1 it is a flat 0.000001.
            Return Math.Abs(CDbl(objShapeValue) - CDbl(objDataValue)) <= 0.000001 * Math.Max(1, Math.Abs(CDbl(objDataValue)))
        End If
        ' Both values are trimmed and compared ignoring case, so " lot12 " matches "LOT12".
        Return String.Compare(Trim(objShapeValue & ""), Trim(objDataValue & ""), True) = 0
    End Function

    ''' <summary>
    ''' The index of the attribute field strName (case ignored), or -1.
    ''' </summary>
    Public Function FieldIndex(ByVal sfLayer As MapWinGIS.Shapefile, ByVal strName As String) As Integer
        For intField As Integer = 0 To sfLayer.NumFields - 1
            If String.Compare(sfLayer.Field(intField).Name, strName, True) = 0 Then Return intField
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The attributes ("Name: value" lines) of the first shape of the layer at the map pixel X, Y:
    ''' a polygon holding the point, or a point within 5 pixels. "" when there is none.
    ''' </summary>
    Public Function Map_IdentifyShape(ByVal axMap As AxMap, ByVal intLayerHandle As Integer, ByVal X As Single, ByVal Y As Single) As String
        Dim sfLayer As MapWinGIS.Shapefile = TryCast(axMap.GetObject(intLayerHandle), MapWinGIS.Shapefile)
        Dim shpShape As MapWinGIS.Shape
        Dim dblX As Double, dblY As Double, dblPX As Double, dblPY As Double
        Dim blnInside As Boolean
        Dim intEnd As Integer
        Dim sbInfo As New System.Text.StringBuilder

        If sfLayer Is Nothing Then Return ""
        ' The polygon test works in map coordinates, while the point test below works in pixels.
        axMap.PixelToProj(X, Y, dblX, dblY)

        For intShape As Integer = 0 To sfLayer.NumShapes - 1
            shpShape = sfLayer.Shape(intShape)
            blnInside = False
            ' Types 5, 15 and 25 (polygon, polygon Z, polygon M) end in 5. Any other type, lines
            ' included, is hit through its vertices.
            If CInt(sfLayer.ShapefileType) Mod 10 = 5 Then
                'even-odd rule over every ring of the polygon
                For intPart As Integer = 0 To Math.Max(shpShape.numParts, 1) - 1
                    ' A ring ends one point before the next part starts, and the last ring ends at
                    ' the last point: parts at 0 and 5 in 9 points give rings 0-4 and 5-8. A shape
                    ' with no parts is read as one ring.
                    intEnd = If(intPart + 1 < shpShape.numParts, shpShape.Part(intPart + 1), shpShape.numPoints) - 1
                    For intPoint As Integer = Math.Max(shpShape.Part(intPart), 0) To intEnd
                        Dim ptA As MapWinGIS.Point = shpShape.Point(intPoint)
                        ' The last vertex pairs with the ring's first one, which closes the ring
                        ' whether or not the file repeats that point.
                        Dim ptB As MapWinGIS.Point = shpShape.Point(If(intPoint = intEnd, Math.Max(shpShape.Part(intPart), 0), intPoint + 1))
                        ' An edge counts when it straddles the horizontal line through the click
                        ' and crosses it to the right of the click; each crossing flips blnInside.
                        ' The straddle test comes first, so AndAlso never divides by a zero
                        ' height.
                        If (ptA.y > dblY) <> (ptB.y > dblY) AndAlso dblX < ptA.x + (dblY - ptA.y) * (ptB.x - ptA.x) / (ptB.y - ptA.y) Then blnInside = Not blnInside
                    Next
                Next
            Else
                For intPoint As Integer = 0 To shpShape.numPoints - 1
                    axMap.ProjToPixel(shpShape.Point(intPoint).x, shpShape.Point(intPoint).y, dblPX, dblPY)
                    ' A 5-pixel square around the click, not a circle; one vertex inside it is
                    ' enough.
                    If Math.Abs(dblPX - X) <= 5 AndAlso Math.Abs(dblPY - Y) <= 5 Then blnInside = True
                Next
            End If

            ' Shapes are tried in file order and the first hit is returned, so an overlapping
            ' later shape is not reported.
            If blnInside Then
                For intField As Integer = 0 To sfLayer.NumFields - 1
                    sbInfo.AppendLine(sfLayer.Field(intField).Name & ": " & sfLayer.CellValue(intField, intShape))
                Next
                Return sbInfo.ToString
            End If
        Next

        Return ""
    End Function

End Module
