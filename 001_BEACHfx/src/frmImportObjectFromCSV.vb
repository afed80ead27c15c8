''' <summary>
''' Imports one kind of object (importObject) from a CSV file, appending or overwriting.
''' </summary>
Public Class frmImportObjectFromCSV

    Public Sub New(ByVal eObject As importObject)
        MyBase.New()
        InitializeComponent()
        Throw New NotImplementedException("Imports and exports from the File menu and the explorer's menu")
    End Sub

End Class
