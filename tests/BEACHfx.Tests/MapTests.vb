Imports BEACHfx

''' <summary>The map view: the layers of a project's GIS folder, the selection of a reach's shapes, the kept layer settings.</summary>
<Collection("Program")>
Public Class MapTests

    ''' <summary>Finds the layers, reads their settings and puts them in the list and on the map, as RefreshMapDisplay does.</summary>
    Private Shared Sub ShowLayers(ByVal axMap As AxMapWinGIS.AxMap, ByVal lvItems As ListView)
        Assert.True(RetrieveAvailableLayers())
        objGISSettings = New clsGISSettings(strGISPath)
        objGISSettings.ReadGISLayerSettings()
        AddLayersToListBox(lvItems)
        AddLayersToMap(axMap, lvItems)
    End Sub

    Private Shared Function ListedLayers(ByVal lvItems As ListView) As String()
        Return lvItems.Items.Cast(Of ListViewItem)().Select(Function(li) li.Text.Split("_"c)(0) & If(li.Checked, "", " (hidden)")).ToArray()
    End Function

    <Fact>
    Public Sub TheShapefilesOfTheGISFolderAreListedAndDrawn()
        Using prj As New MapProject(), answers As New MessageBoxAnswers(), axMap As New AxMapWinGIS.AxMap(), lvItems As New ListView()
            ShowLayers(axMap, lvItems)

            Assert.Equal(prj.GISFolder, strGISPath)
            ' Points on top of the polygons; the list's top layer is the map's top layer.
            Assert.Equal({"AllDamageElements", "AllLots", "AllReaches"}, ListedLayers(lvItems))
            Assert.Equal(3, axMap.NumLayers)
            Dim sfTop As MapWinGIS.Shapefile = axMap.GetObject(axMap.LayerHandle(2))
            Assert.Equal(MapWinGIS.ShpfileType.SHP_POINT, sfTop.ShapefileType)
            Assert.True(axMap.LayerVisible(axMap.LayerHandle(0)))
            Assert.StartsWith("AllLots", objGISSettings.LotSettings.LayerKey)
            Assert.StartsWith("AllDamageElements", objGISSettings.DamageElementSettings.LayerKey)
            Assert.Empty(answers.Shown)

            ' A project without a GIS folder has no layers.
            prj.Gov.Scalar("UPDATE tblProjects SET GISPath = Null")
            Assert.False(RetrieveAvailableLayers())
            Assert.Equal(0, htLayers.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingAReachHighlightsItsShapeAlone()
        Using prj As New MapProject(), answers As New MessageBoxAnswers(), axMap As New AxMapWinGIS.AxMap(), lvItems As New ListView()
            ShowLayers(axMap, lvItems)
            Dim intReaches As Integer = htLayers(lvItems.Items(2).Text).LayerHandle
            Dim sfReaches As MapWinGIS.Shapefile = axMap.GetObject(intReaches)
            Dim uintNormal As UInteger = axMap.ShapeFillColor(intReaches, 0)

            ' Reach 2 of profile 1 (its number 2 and profile 1 tell it from the others), written second.
            Map_SelectReach(axMap, prj.ReachIDs(1))

            Assert.Equal({intReaches}, htSelectedShapes.Keys.Cast(Of Integer)().ToArray())
            Assert.Equal({1}, CType(htSelectedShapes(intReaches), ArrayList).Cast(Of Integer)().ToArray())
            Assert.Equal(1500.0, sfReaches.Shape(1).Extents.xMin)
            Assert.NotEqual(uintNormal, axMap.ShapeFillColor(intReaches, 1))
            Assert.Equal(uintNormal, axMap.ShapeFillColor(intReaches, 0))

            Map_ClearSelectedShapes(axMap)
            Assert.Equal(0, htSelectedShapes.Count)
            Assert.Equal(uintNormal, axMap.ShapeFillColor(intReaches, 1))
            Assert.Empty(answers.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub LayerOrderDisplayAndTransparencyAreKept()
        Using prj As New MapProject(), answers As New MessageBoxAnswers(), axMap As New AxMapWinGIS.AxMap(), lvItems As New ListView()
            ShowLayers(axMap, lvItems)
            Dim intReaches As Integer = htLayers(lvItems.Items(2).Text).LayerHandle

            ' The reaches one place up, the damage elements hidden (as lvItems_ItemCheck keeps it), 40% transparent.
            lvItems.CreateControl()
            lvItems.Items(2).Selected = True
            MoveLayerInList(axMap, lvItems, True)
            htLayers(lvItems.Items(0).Text).Display = False
            SetTransparency(axMap, 40)

            Assert.Equal(1, axMap.LayerPosition(intReaches))
            Assert.Equal(0.6F, axMap.ShapeLayerFillTransparency(intReaches), 3)
            Assert.Equal(40, Global.BEACHfx.My.MySettings.Default.MapTransparency)

            objGISSettings.SaveGISLayerSettings()
            objGISSettings = Nothing
            ShowLayers(axMap, lvItems)
            Assert.Equal({"AllDamageElements (hidden)", "AllReaches", "AllLots"}, ListedLayers(lvItems))
            Assert.False(axMap.LayerVisible(axMap.LayerHandle(2)))
            Assert.Empty(answers.Shown)
        End Using
    End Sub
End Class
