''' <summary>
''' Picks a scenario run and one of its graphs, and shows it in frmGraphViewerPego.
''' </summary>
Public Class frmGraphBuilder

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Throw New NotImplementedException("Results: file viewer, graphs, reports, animation and AVI")
    End Sub

End Class
