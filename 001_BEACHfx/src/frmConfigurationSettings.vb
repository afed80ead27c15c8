''' <summary>
''' Edits tblConfigurationSettings.
''' </summary>
Public Class frmConfigurationSettings

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Throw New NotImplementedException("Explorer: scenario tab, settings dialogs, lookup editor, scenario manager and data checks")
    End Sub

End Class
