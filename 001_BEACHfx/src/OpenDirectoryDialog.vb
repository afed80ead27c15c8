''' <summary>
''' Asks for a folder: New(prompt), ShowBrowser, then Path.
''' </summary>
Public Class OpenDirectoryDialog

    Private m_strPrompt As String
    Private m_strPath As String = ""

    Public Sub New(ByVal strPrompt As String)
        m_strPrompt = strPrompt
    End Sub

    'The folder chosen, "" until one is
    Public ReadOnly Property Path() As String
        Get
            Path = m_strPath
        End Get
    End Property

    Public Function ShowBrowser() As DialogResult
        Dim objDialog As New clsBrowseDirectory.BrowseForFoldersDialog
        objDialog.Description = m_strPrompt

        ShowBrowser = objDialog.ShowDialog()
        If ShowBrowser = DialogResult.OK Then m_strPath = objDialog.Path
    End Function

End Class
