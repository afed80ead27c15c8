Option Strict Off
Option Explicit On

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form

    Private m_ttIdentify As New ToolTip

    ''' <summary>
    ''' Shows what the map info tool found (the shape's attributes) at the screen point P.
    ''' </summary>
    Private Sub ShowIdentifyResult(ByVal strInfo As String, ByVal P As System.Drawing.Point)
        If strInfo = "" Then strInfo = "No shape of the layer " & lvItems.SelectedItems(0).Text & " here."
        m_ttIdentify.Show(strInfo, Me, Me.PointToClient(P), 10000)
    End Sub

End Class
