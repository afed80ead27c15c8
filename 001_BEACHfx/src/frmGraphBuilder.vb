''' <summary>
''' Picks a scenario run and one of its graphs, and shows it in frmGraphViewerPego.
''' </summary>
Public Class frmGraphBuilder

    ' The graphs of GraphSelectedOutput, in its numbering (list index + 1)
    Private ReadOnly m_strGraphs() As String = {"Average Damage Cost Summary by Reach", "Structure Damage Cost by Reach", _
        "Contents Damage Cost by Reach", "Emergency Nourishment Counts by Reach", _
        "Emergency Nourishment Volume by Reach", "Emergency Nourishment Expenses by Reach"}

    Private Sub frmGraphBuilder_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Registers the open instance in clsFormInstances.GraphBuilder; the Closed handler
            ' clears it again.
            clsFormInstances.GraphBuilder = Me

            ' The list holds m_strGraphs in order, so list index i is graph number i + 1, and
            ' selecting index 0 means a graph is chosen from the start.
            lstGraph.Items.AddRange(m_strGraphs)
            lstGraph.SelectedIndex = 0

            ' A scenario selected in this combo fills cboSLC through
            ' cboScenario_SelectedIndexChanged, which skips any item that is not a clsItemData.
            LoadScenarioCombo(cboScenario)
            ' No scenario has results: a placeholder row, and nothing to show
            If cboScenario.Items.Count = 0 Then
                cboScenario.Items.Add(New clsListItemData("EMPTY", "-- EMPTY --"))
                cboScenario.SelectedIndex = 0
                ' With the button disabled, cmdShowGraph_Click cannot cast the placeholder row to
                ' clsItemData or ask for the results of a scenario that has none.
                cmdShowGraph.Enabled = False
            End If
        Catch ex As Exception
            WriteUnhandledError("frmGraphBuilder_Load", Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears the registration made in Load, so clsFormInstances does not keep pointing at a closed
    ''' form.
    ''' </summary>
    Private Sub frmGraphBuilder_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            clsFormInstances.GraphBuilder = Nothing
        Catch ex As Exception
            WriteUnhandledError("frmGraphBuilder_Closed", Name, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' The scenario's IDValue picks the sea level changes offered in cboSLC, so the SLC list always
    ''' follows the current scenario.
    ''' </summary>
    Private Sub cboScenario_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScenario.SelectedIndexChanged
        If TypeOf cboScenario.SelectedItem Is clsItemData Then
            Call PopulateSeaLevelChangeDropDownForScenario(CType(cboScenario.SelectedItem, clsItemData).IDValue, cboSLC)
        End If
    End Sub

    ''' <summary>
    ''' Opens a graph viewer with the selected graph of the selected run; a run without statistics
    ''' is reported instead.
    ''' </summary>
    Private Sub cmdShowGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowGraph.Click
        Dim frm As frmGraphViewerPego = Nothing

        Try
            ' Without a sea level change and a graph there is nothing to plot, so the click
            ' returns quietly.
            If cboSLC.SelectedIndex < 0 OrElse lstGraph.SelectedIndex < 0 Then Exit Sub
            Dim intScenarioID As Integer = CInt(CType(cboScenario.SelectedItem, clsItemData).IDValue)
            Dim strSLC As String = CType(cboSLC.SelectedItem, clsItemData).DisplayValue

            ' A run ID of 0 for the scenario and sea level change pair means no stored output
            ' statistics, so no viewer is opened.
            If GetScenarioRunID(intScenarioID, strSLC) = 0 Then
                MessageBox.Show("No output statistics were found for scenario " & cboScenario.Text & " (" & strSLC & "). Run the scenario before graphing its results.", _
                                "Attention", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            ' The viewer is created first because GraphSelectedOutput draws into its pegoGraph;
            ' for example, list index 2 (Contents Damage Cost by Reach) is passed as graph 3.
            frm = New frmGraphViewerPego
            GraphSelectedOutput(intScenarioID, strSLC, lstGraph.SelectedIndex + 1, frm.pegoGraph)
            frm.Text = lstGraph.Text & " - " & cboScenario.Text & " (" & strSLC & ")"
            frm.Show()
        Catch ex As Exception
            WriteUnhandledError("cmdShowGraph_Click", Name, ex, "")
        Finally
            ' Finally also runs on the early Exit Sub and after a logged exception, so the wait
            ' cursor is always reset.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Close()
        Catch ex As Exception
            WriteUnhandledError("cmdClose_Click", Name, ex, "")
        End Try
    End Sub

End Class
