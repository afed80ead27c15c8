Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' Edits tblConfigurationSettings: the grid lists each setting, and Save writes the values back.
''' </summary>
Public Class frmConfigurationSettings

    Private daData As OleDbDataAdapter

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmConfigurationSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadSettingsGrid(ugDataGrid, daData, "SELECT ConfigurationSettingsID, [Tag], [Description], [Value] FROM tblConfigurationSettings ORDER BY [Tag];")
    End Sub

    ''' <summary>
    ''' Binds the rows of a settings table to the grid; daData is handed back with the commands that
    ''' write the edits. The grid's Tag picks the layout that InitializeLayout reads.
    ''' </summary>
    Friend Shared Sub LoadSettingsGrid(ByVal ugGrid As UltraGrid, ByRef daData As OleDbDataAdapter, ByVal strSQL As String)
        Dim cnData As OleDbConnection = Nothing
        Dim cbCommands As OleDbCommandBuilder = Nothing

        Try
            cnData = New OleDbConnection
            If connectToData(cnData, "") Then
                Dim dtData As New DataTable
                daData = New OleDbDataAdapter(strSQL, cnData)
                daData.Fill(dtData)
                ugGrid.DataSource = dtData

                cbCommands = New OleDbCommandBuilder(daData)
                daData.UpdateCommand = cbCommands.GetUpdateCommand
            End If
        Catch ex As Exception
            WriteUnhandledError("LoadSettingsGrid", ugGrid.FindForm.Name, ex, strSQL)
        Finally
            disconnectFromData(cnData)
            cbCommands = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid's edits back. Returns False when nothing could be written.
    ''' </summary>
    Friend Shared Function SaveSettingsGrid(ByVal ugGrid As UltraGrid, ByVal daData As OleDbDataAdapter) As Boolean
        Try
            ugGrid.UpdateData()
            If daData Is Nothing OrElse ugGrid.DataSource Is Nothing Then Return False
            daData.Update(CType(ugGrid.DataSource, DataTable))
            Return True
        Catch ex As Exception
            WriteUnhandledError("SaveSettingsGrid", ugGrid.FindForm.Name, ex, "")
            Return False
        End Try
    End Function

    Private Sub ugDataGrid_InitializeLayout(ByVal sender As Object, ByVal e As InitializeLayoutEventArgs) Handles ugDataGrid.InitializeLayout
        ReadGridSettings(ugDataGrid, "xmlConfigSettingsGridSettings")
    End Sub

    ''' <summary>
    ''' Refuses a value that is empty or not a number, and the values the simulation can't take.
    ''' </summary>
    Private Sub ugDataGrid_BeforeCellUpdate(ByVal sender As Object, ByVal e As BeforeCellUpdateEventArgs) Handles ugDataGrid.BeforeCellUpdate
        If e.Cell.Column.Key <> "Value" Then Exit Sub

        Dim strTag As String = CStr(e.Cell.Row.Cells("Tag").Value)

        If IsDBNull(e.NewValue) OrElse Not IsNumeric(e.NewValue) Then
            MsgBox("The value must be a number.", MsgBoxStyle.Exclamation, "Invalid Entry")
            e.Cancel = True
        ElseIf strTag = "AppliedErosionAdjustmentInterval" AndAlso CDbl(e.NewValue) <> 1 AndAlso CDbl(e.NewValue) <> 5 AndAlso CDbl(e.NewValue) <> 10 Then
            MsgBox("Value must be 1, 5, or 10!", MsgBoxStyle.Exclamation, "Invalid Entry")
            e.Cancel = True
        ElseIf strTag = "SLCErosionRatio" AndAlso CDbl(e.NewValue) < 1 Then
            MsgBox("Value must be >= 1.0!", MsgBoxStyle.Exclamation, "Invalid Entry")
            e.Cancel = True
        End If
    End Sub

    ' The settings are a fixed list: their rows are edited, never deleted.
    Private Sub ugDataGrid_BeforeRowsDeleted(ByVal sender As Object, ByVal e As BeforeRowsDeletedEventArgs) Handles ugDataGrid.BeforeRowsDeleted
        e.Cancel = True
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        SaveSettingsGrid(ugDataGrid, daData)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

End Class
