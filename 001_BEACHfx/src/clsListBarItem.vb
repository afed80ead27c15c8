Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinExplorerBar
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' An item of the lookup editor's list bar; its Key names the lookup table it loads into the grid.
''' </summary>
Public Class clsListBarItem
    Inherits UltraExplorerBarItem

    Public Sub ItemSelected(ByRef ugDataGrid As UltraGrid, ByRef daData As OleDbDataAdapter)
        Throw New NotImplementedException("Explorer: scenario tab, settings dialogs, lookup editor, scenario manager and data checks")
    End Sub

End Class
