Module modGlobals

    'Database related
    Public strDatabaseFilePath As String 'Full application path
    Public strProjectName As String 'Project name

    'Graphics and Navigation pinned status (used for saving and reading from configuration file)
    Public intGraphicsPanePinned As Integer 'Graphics pinned state (0 = unpinned, 1 = pinned)
    Public intNavigationPanePinned As Integer 'Navigation pinned state (0 = unpinned, 1 = pinned)
    Public strLastSelectedNode As String

    Public bolSaveNeeded As Boolean 'used to know if project has been modified or not

    'hashtable that contains all layers
    Public htLayers As Hashtable

    'GIS
    Public strGISPath As String 'GIS path
    Public objGISSettings As clsGISSettings 'GIS setting

    'Selected shape id list for GIS map
    Public htSelectedShapes As Hashtable

    'Purpose: Color codes used throughout the application
    Public COLOR_NORMAL_ROWS As System.Drawing.Color = Color.White
    Public COLOR_ROWS_WITH_ERROR As System.Drawing.Color = Color.Red
    Public clrRequiredFields As System.Drawing.Color = Color.LightSteelBlue

End Module
