Imports BEACHfx

''' <summary>
''' An open project (over a TestGovernor) with two profiles, three reaches, two lots and two damage
''' elements, whose GIS folder holds the shapefiles the program's own export writes from them.
''' </summary>
Public Class MapProject
    Implements IDisposable

    ''' <summary>
    ''' Shared by the whole fixture: its Folder receives the copied Coast databases and the GIS
    ''' folder path, and every insert below goes through it.
    ''' </summary>
    Public ReadOnly Gov As New TestGovernor()
    Public ReadOnly GISFolder As String
    ''' <summary>
    ''' Filled in insertion order: index 0 is reach 1 of profile 1, index 1 is reach 2 of profile 1,
    ''' and index 2 is reach 1 of profile 2.
    ''' </summary>
    Public ReadOnly ReachIDs As New List(Of Integer)

    Public Sub New()
        ' objGISSettings is program-wide state, so settings left by an earlier test are dropped
        ' before this project is set up.
        objGISSettings = Nothing
        For Each strFile As String In {"InputTemplate.idb", "SRDTemplate.sdb", "OutputTemplate.odb"}
            ' File.Copy without overwrite throws if a Coast file already exists, so each fixture
            ' needs a fresh governor folder.
            File.Copy(Path.Combine(Application.StartupPath, "Data", "Template", strFile), Path.Combine(Gov.Folder, "Coast" & Path.GetExtension(strFile)))
        Next
        GISFolder = Gov.Folder & "\GIS"
        Gov.Scalar("INSERT INTO tblProjects (ProjectName, InputDatabasePath, OutputDatabasePath, SRDPath, GISPath) VALUES (?, ?, ?, ?, ?)",
                   "Coast", Gov.Folder & "\Coast.idb", Gov.Folder & "\Coast.odb", Gov.Folder & "\Coast.sdb", GISFolder)
        ' The project is opened by its ID, so the reach, lot and damage element inserts through
        ' Gov land in this project's tables.
        checkDatabase(CInt(Gov.Scalar("SELECT ProjectsID FROM tblProjects WHERE ProjectName = ?", "Coast")))

        ' Reaches 1 and 2 of profile 1 and reach 1 of profile 2, side by side along the shore.
        For Each intProfile As Integer In {1, 2}
            Gov.Scalar("INSERT INTO tblProfile (ProfileNumber, ProfileDescription) VALUES (?, ?)", intProfile, "Profile " & intProfile)
        Next
        For Each intReach As Integer In {0, 1, 2}
            ' With intReach 0, 1 and 2, dblWest is 1000, 1500 and 2000, so the reaches span
            ' 1000–1500, 1500–2000 and 2000–2500 between the seaward line at northing 2000 and the
            ' shoreward line at 2400.
            Dim dblWest As Double = 1000 + 500 * intReach
            Gov.Scalar("INSERT INTO tblReach (ProfileID, ReachNumber, ReachStartPointEasting, ReachStartPointNorthing, ReachEndPointEasting, ReachEndPointNorthing, " &
                       "ReachShorewardStartPointEasting, ReachShorewardStartPointNorthing, ReachShorewardEndPointEasting, ReachShorewardEndPointNorthing) " &
                       "SELECT ProfileID, ?, ?, 2000, ?, 2000, ?, 2400, ?, 2400 FROM tblProfile WHERE ProfileNumber = ?",
                       If(intReach = 1, 2, 1), dblWest, dblWest + 500, dblWest, dblWest + 500, If(intReach = 2, 2, 1))
            ' MAX(ReachID) picks up the row just inserted, as long as IDs increase.
            ReachIDs.Add(CInt(Gov.Scalar("SELECT MAX(ReachID) FROM tblReach")))
        Next
        For Each intLot As Integer In {0, 1}
            ' The two lots span 1050–1200 and 1250–1400 at northings 2100–2300, so both sit inside
            ' the first reach, whose ID they carry.
            Dim dblWest As Double = 1050 + 200 * intLot
            Gov.Scalar("INSERT INTO tblLotInventory (ReachID, LotTypeID, LotExternalID, P1Easting, P1Northing, P2Easting, P2Northing, P3Easting, P3Northing, P4Easting, P4Northing) " &
                       "VALUES (?, 1, ?, ?, 2300, ?, 2300, ?, 2100, ?, 2100)", ReachIDs(0), "L" & intLot, dblWest, dblWest + 150, dblWest + 150, dblWest)
            ' MAX(LotID) ties each damage element to the lot just added, and its point (1125 or
            ' 1325, 2200) is that lot's centre.
            Gov.Scalar("INSERT INTO tblDamageElementInventory (LotID, DamageElementExternalID, RepresentativePointEasting, RepresentativePointNorthing) " &
                       "SELECT MAX(LotID), ?, ?, 2200 FROM tblLotInventory", "DE" & intLot, dblWest + 75)
        Next

        ' 7 is 3 reaches plus 2 lots plus 2 damage elements, one exported shape each.
        Assert.Equal(7, ExportShorelineStructuresToShapefile(GISFolder, False, True, True, True))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The program-wide map state is cleared before the governor is disposed, so the next test
        ' starts without stale layers or selections.
        objGISSettings = Nothing
        htLayers = Nothing
        htSelectedShapes = Nothing
        Gov.Dispose()
    End Sub
End Class
