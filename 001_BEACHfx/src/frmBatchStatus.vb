''' <summary>
''' Handles the base class Load event with an empty body, so loading adds no behavior of its own.
''' </summary>
Public Class frmBatchStatus

    Private Sub frmBatchStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
