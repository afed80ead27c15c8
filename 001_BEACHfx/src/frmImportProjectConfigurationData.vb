''' <summary>
''' Imports the project's configuration CSV files (types, nourishment alternatives, blackout windows, storm seasons, output levels, configuration settings).
''' </summary>
Public Class frmImportProjectConfigurationData

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Throw New NotImplementedException("Imports and exports from the File menu and the explorer's menu")
    End Sub

End Class
