''' <summary>
''' Exports all shoreline structures, or the selected node's, to CSV or shapefile.
''' </summary>
Public Class frmExportStructures

    Public Enum ExportType
        CSV
        Shapefile
    End Enum

    Public Sub New(ByVal intType As Integer, ByVal tnSelectedNode As Infragistics.Win.UltraWinTree.UltraTreeNode, ByVal eType As ExportType)
        MyBase.New()
        InitializeComponent()
        Throw New NotImplementedException("Imports and exports from the File menu and the explorer's menu")
    End Sub

End Class
