''' <summary>
''' Edits tblOutputControl, which names the output files a scenario run writes.
''' </summary>
Public Class frmOutputSettings

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Throw New NotImplementedException("Explorer: scenario tab, settings dialogs, lookup editor, scenario manager and data checks")
    End Sub

End Class
