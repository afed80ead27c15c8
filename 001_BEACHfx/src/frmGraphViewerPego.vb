' Form that shows a ProEssentials graph, offers close, print and export buttons that log any
' exception through WriteUnhandledError, and writes the value under a clicked or hovered data
' hotspot into the title bar.
Imports ActiveReports.Export.Pdf.Section
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports ActiveReports
Imports ActiveReports.Document
Imports Microsoft.VisualBasic


Public Class frmGraphViewerPego

    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            WriteUnhandledError("cmdClose_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub cmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles cmdPrint.Click
        Try
            ' Printing goes through the chart control's own print dialog rather than a report
            ' engine.
            Me.pegoGraph.PeFunction.Dialog.Print(True, 0, 0)
        Catch ex As Exception
            WriteUnhandledError("cmdPrint_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub cmdSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdSave.Click
        Try
            ' The control's built-in export dialog does the saving.
            Me.pegoGraph.PeFunction.Dialog.Export()
        Catch ex As Exception
            WriteUnhandledError("cmdSave_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub pegoGraph_PeDataHotSpot(sender As System.Object, e As Gigasoft.ProEssentials.EventArg.DataHotSpotEventArgs) Handles pegoGraph.PeDataHotSpot
        Dim strReachLabel As String = Me.pegoGraph.PeString.PointLabels(e.PointIndex)
        ' Str$ keeps a leading space for non-negative numbers, so 12.5 shows as "Value =  12.5".
        Dim strDataValue As String = Str$(Me.pegoGraph.PeData.Y(e.SubsetIndex, e.PointIndex))
        Dim strSubsetLabel As String = Me.pegoGraph.PeString.SubsetLabels(e.SubsetIndex)

        Me.Text = "Reach " & strReachLabel & "  " & strSubsetLabel & " Value = " & strDataValue

    End Sub
End Class
