''' <summary>
''' Lists the governor's projects and creates, opens, clones, renames, deletes and relocates them.
''' </summary>
Public Class frmProjectManager

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Throw New NotImplementedException("Project management: create, open, clone, rename, delete and relocate projects")
    End Sub

End Class
