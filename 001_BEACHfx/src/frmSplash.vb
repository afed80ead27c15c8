''' <summary>
''' Start-up screen: shows the program's name and version and closes itself after two seconds or
''' on a click. mdiAppWindow_Load waits on its ShowDialog.
''' </summary>
Public Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblProductName.Text = Application.ProductName
        Me.lblVersion.Text = "Version: " & Application.ProductVersion
        Me.tmrClose.Start()
    End Sub

    Private Sub CloseSplash(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrClose.Tick, MyBase.Click, lblProductName.Click, lblVersion.Click
        Me.tmrClose.Stop()
        Me.Close()
    End Sub

End Class
