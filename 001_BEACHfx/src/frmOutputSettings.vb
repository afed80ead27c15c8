Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Edits tblOutputControl, which names the output files a scenario run writes: a file is written
''' when its OutputControlFlag is ticked.
''' </summary>
Public Class frmOutputSettings

    Private daData As OleDbDataAdapter

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmOutputSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmConfigurationSettings.LoadSettingsGrid(ugDataGrid, daData, "SELECT OutputControlID, OutputControlFlag, [Tag], [Description], FileSuffix, Generation, SortOrder FROM tblOutputControl ORDER BY SortOrder, [Tag];")
    End Sub

    Private Sub ugDataGrid_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles ugDataGrid.InitializeLayout
        ReadGridSettings(ugDataGrid, "xmlOutputControlGridSettings")
    End Sub

    ' The settings are a fixed list: their rows are edited, never deleted.
    Private Sub ugDataGrid_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles ugDataGrid.BeforeRowsDeleted
        e.Cancel = True
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        frmConfigurationSettings.SaveSettingsGrid(ugDataGrid, daData)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
