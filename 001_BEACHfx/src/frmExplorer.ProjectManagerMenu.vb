Partial Class frmExplorer

    ''' <summary>
    ''' The project node's Project Manager item opens the Project Manager, as the File menu does.
    ''' </summary>
    Private Sub mnuProjectManager_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProjectManager.Click
        Try
            Dim frmPM As New frmProjectManager
            frmPM.ShowDialog()
        Catch ex As Exception
            WriteUnhandledError("mnuProjectManager_Click", Me.Name, ex, "")
        End Try
    End Sub

End Class
