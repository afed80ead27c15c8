Imports System.Xml

''' <summary>
''' The project's map layer settings, kept in its GIS folder (GISLayerSettings.xml): the order of
''' the layers (top first) and which are shown, and the lot and damage element layers with the
''' attribute fields that identify their shapes. The field names default to those of the
''' program's own shapefile export.
''' </summary>
Public Class clsGISSettings

    ''' <summary>
    ''' Reading and saving both join this name to the GIS folder with a backslash, so the file lives
    ''' directly in that folder.
    ''' </summary>
    Public Const SETTINGS_FILE As String = "GISLayerSettings.xml"
    'attribute fields of a reach shape
    Public Const PROFILE_NUMBER_FIELD As String = "ProfileNum"
    Public Const REACH_NUMBER_FIELD As String = "ReachNum"

    ''' <summary>
    ''' Not checked here; SaveGISLayerSettings writes nothing when it is empty or the folder does
    ''' not exist.
    ''' </summary>
    Private m_strGISPath As String
    ''' <summary>
    ''' Rebuilt by each ReadGISLayerSettings and written in this order by SaveGISLayerSettings.
    ''' </summary>
    Private m_alLayerOrder As New ArrayList
    Private m_LotSettings As New clsGISLotSettings
    Private m_DamageElementSettings As New clsGISDamageElememtSettings

    Public Sub New(ByVal strGISPath As String)
        m_strGISPath = strGISPath
        ' An empty LayerKey matches no layer, so unless the settings file names one, reading picks
        ' the lot layer by its fields.
        m_LotSettings.LayerKey = ""
        m_LotSettings.LotExternalID = "LotExtID"
        m_LotSettings.P1Northing = "P1North"
        m_LotSettings.P1Easting = "P1East"
        m_DamageElementSettings.ClearSettings()
        m_DamageElementSettings.RepresentativePointNorthing = "RepPtN"
        m_DamageElementSettings.RepresentativePointEasting = "RepPtE"
    End Sub

    ''' <summary>
    ''' The keys of htLayers in list order, the top layer first.
    ''' </summary>
    Public ReadOnly Property LayerOrder() As ArrayList
        Get
            LayerOrder = m_alLayerOrder
        End Get
    End Property

    Public ReadOnly Property LotSettings() As clsGISLotSettings
        Get
            LotSettings = m_LotSettings
        End Get
    End Property

    Public ReadOnly Property DamageElementSettings() As clsGISDamageElememtSettings
        Get
            DamageElementSettings = m_DamageElementSettings
        End Get
    End Property

    ''' <summary>
    ''' Applies the kept settings to htLayers. Layers the file does not name go on top: points
    ''' above lines above polygons, then by name. A lot or damage element layer the file does not
    ''' name is the first layer that has its fields.
    ''' </summary>
    Public Sub ReadGISLayerSettings()
        Dim xmlDoc As New XmlDocument
        Dim xmlNode As XmlNode
        Dim alNewLayers As New List(Of String)
        Dim htRank As New Hashtable
        Dim sfLayer As MapWinGIS.Shapefile
        Dim strLotLayer As String = ""
        Dim strDELayer As String = ""

        Try
            ' Cleared first so repeated reads do not pile up keys.
            m_alLayerOrder.Clear()

            ' With no file, the current field names stay and every layer is handled as new below.
            If File.Exists(m_strGISPath & "\" & SETTINGS_FILE) Then
                xmlDoc.Load(m_strGISPath & "\" & SETTINGS_FILE)
                For Each xmlNode In xmlDoc.SelectNodes("/GISLayerSettings/Layer")
                    ' Keys the file names that are not in htLayers are dropped, so a removed
                    ' shapefile simply leaves the list.
                    If htLayers.ContainsKey(xmlNode.Attributes("Key").Value) Then
                        m_alLayerOrder.Add(xmlNode.Attributes("Key").Value)
                        ' CBool reads back the True or False text that CStr wrote on save.
                        htLayers(xmlNode.Attributes("Key").Value).Display = CBool(xmlNode.Attributes("Display").Value)
                    End If
                Next
                ' A missing section keeps the current names; a missing attribute makes
                ' Attributes(...) Nothing, the .Value call throws and the rest of the file is
                ' skipped.
                xmlNode = xmlDoc.SelectSingleNode("/GISLayerSettings/LotSettings")
                If Not xmlNode Is Nothing Then
                    m_LotSettings.LayerKey = xmlNode.Attributes("LayerKey").Value
                    m_LotSettings.LotExternalID = xmlNode.Attributes("LotExternalID").Value
                    m_LotSettings.P1Northing = xmlNode.Attributes("P1Northing").Value
                    m_LotSettings.P1Easting = xmlNode.Attributes("P1Easting").Value
                End If
                xmlNode = xmlDoc.SelectSingleNode("/GISLayerSettings/DamageElementSettings")
                If Not xmlNode Is Nothing Then
                    m_DamageElementSettings.LayerKey = xmlNode.Attributes("LayerKey").Value
                    m_DamageElementSettings.RepresentativePointNorthing = xmlNode.Attributes("RepresentativePointNorthing").Value
                    m_DamageElementSettings.RepresentativePointEasting = xmlNode.Attributes("RepresentativePointEasting").Value
                End If
            End If

        Catch excep As Exception
            ' Logged only; the second block still runs, so new layers are still ranked and the lot
            ' and damage element layers still detected.
            WriteUnhandledError("ReadGISLayerSettings", "clsGISSettings", excep, m_strGISPath)
        End Try

        Try
            'the layers that are not kept yet, and the lot and damage element layers
            For Each lmwLayer As clsMapWindowLayer In htLayers.Values
                ' Each layer's shapefile is opened to read its shape type and field names, and
                ' closed again at the end of the pass.
                sfLayer = New MapWinGIS.Shapefile
                sfLayer.Open(lmwLayer.LayerFileName)
                If Not m_alLayerOrder.Contains(lmwLayer.ShortName) Then
                    alNewLayers.Add(lmwLayer.ShortName)
                    ' Mod 10 folds the Z and M shapefile type codes onto their plain type, and the
                    ' index in the array is the rank: PolygonZ, 15, gives 5 and rank 3, below a
                    ' polyline at rank 2; a code not in the array gives -1 and sorts to the top.
                    htRank(lmwLayer.ShortName) = Array.IndexOf(New Integer() {1, 8, 3, 5}, CInt(sfLayer.ShapefileType) Mod 10)
                End If
                ' A layer qualifies as the lot layer when it has all three lot fields; among
                ' several, the name that sorts first wins, so the pick does not depend on the
                ' Hashtable's order.
                If FieldIndex(sfLayer, m_LotSettings.LotExternalID) >= 0 AndAlso FieldIndex(sfLayer, m_LotSettings.P1Northing) >= 0 AndAlso FieldIndex(sfLayer, m_LotSettings.P1Easting) >= 0 _
                   AndAlso (strLotLayer = "" OrElse String.Compare(lmwLayer.ShortName, strLotLayer) < 0) Then strLotLayer = lmwLayer.ShortName
                ' Same rule for the damage element layer, which needs only the two representative
                ' point fields; one layer can be picked for both.
                If FieldIndex(sfLayer, m_DamageElementSettings.RepresentativePointNorthing) >= 0 AndAlso FieldIndex(sfLayer, m_DamageElementSettings.RepresentativePointEasting) >= 0 _
                   AndAlso (strDELayer = "" OrElse String.Compare(lmwLayer.ShortName, strDELayer) < 0) Then strDELayer = lmwLayer.ShortName
                sfLayer.Close()
            Next

            ' Rank first, then name: new layers B and A (polygons, rank 3) and C (point, rank 0)
            ' sort as C, A, B.
            alNewLayers.Sort(Function(a, b) If(htRank(a) <> htRank(b), CInt(htRank(a)).CompareTo(CInt(htRank(b))), String.Compare(a, b)))
            ' Inserting at 0 puts every new layer above the layers the file kept.
            m_alLayerOrder.InsertRange(0, alNewLayers)
            ' & "" turns a Nothing key into "" so ContainsKey does not throw; a key not in
            ' htLayers is replaced by the detected layer, which is "" when none has the fields.
            If Not htLayers.ContainsKey(m_LotSettings.LayerKey & "") Then m_LotSettings.LayerKey = strLotLayer
            If Not htLayers.ContainsKey(m_DamageElementSettings.LayerKey & "") Then m_DamageElementSettings.LayerKey = strDELayer

        Catch excep As Exception
            WriteUnhandledError("ReadGISLayerSettings", "clsGISSettings", excep, m_strGISPath)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the layers' order and display and the lot and damage element settings to the GIS folder.
    ''' </summary>
    Public Sub SaveGISLayerSettings()
        Dim xmlWriter As XmlTextWriter = Nothing

        Try
            If htLayers Is Nothing OrElse m_strGISPath = "" OrElse Not Directory.Exists(m_strGISPath) Then Exit Sub

            xmlWriter = New XmlTextWriter(m_strGISPath & "\" & SETTINGS_FILE, System.Text.Encoding.UTF8)
            xmlWriter.Formatting = Formatting.Indented
            xmlWriter.WriteStartElement("GISLayerSettings")
            ' Only keys still in htLayers are written, top first, so the next read restores this
            ' order.
            For Each strKey As String In m_alLayerOrder
                If htLayers.ContainsKey(strKey) Then
                    xmlWriter.WriteStartElement("Layer")
                    xmlWriter.WriteAttributeString("Key", strKey)
                    xmlWriter.WriteAttributeString("Display", CStr(htLayers(strKey).Display))
                    xmlWriter.WriteEndElement()
                End If
            Next
            xmlWriter.WriteStartElement("LotSettings")
            ' A Nothing key is written as an empty attribute, which the next read treats as no
            ' layer and detects again.
            xmlWriter.WriteAttributeString("LayerKey", m_LotSettings.LayerKey & "")
            xmlWriter.WriteAttributeString("LotExternalID", m_LotSettings.LotExternalID)
            xmlWriter.WriteAttributeString("P1Northing", m_LotSettings.P1Northing)
            xmlWriter.WriteAttributeString("P1Easting", m_LotSettings.P1Easting)
            xmlWriter.WriteEndElement()
            xmlWriter.WriteStartElement("DamageElementSettings")
            xmlWriter.WriteAttributeString("LayerKey", m_DamageElementSettings.LayerKey & "")
            xmlWriter.WriteAttributeString("RepresentativePointNorthing", m_DamageElementSettings.RepresentativePointNorthing)
            xmlWriter.WriteAttributeString("RepresentativePointEasting", m_DamageElementSettings.RepresentativePointEasting)
            xmlWriter.WriteEndElement()
            xmlWriter.WriteEndElement()

        Catch excep As Exception
            WriteUnhandledError("SaveGISLayerSettings", "clsGISSettings", excep, m_strGISPath)
        Finally
            ' Close in Finally ends the file and releases it even when a write fails.
            If Not xmlWriter Is Nothing Then xmlWriter.Close()
        End Try
    End Sub

End Class
