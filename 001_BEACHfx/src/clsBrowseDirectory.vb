''' <summary>
''' Folder pickers.
''' </summary>
Public Class clsBrowseDirectory

    ''' <summary>
    ''' Asks for a folder: set Description, ShowDialog, then Path.
    ''' </summary>
    Public Class BrowseForFoldersDialog

        ''' <summary>
        ''' Empty until set, in which case the folder browser shows no prompt text.
        ''' </summary>
        Private m_strDescription As String = ""
        Private m_strPath As String = ""

        Public Property Description() As String
            Get
                Description = m_strDescription
            End Get
            Set(ByVal Value As String)
                m_strDescription = Value
            End Set
        End Property

        'The folder chosen, "" until one is
        Public ReadOnly Property Path() As String
            Get
                Path = m_strPath
            End Get
        End Property

        ''' <summary>
        ''' Returns the Windows dialog's result; Path changes only on OK, so a cancel keeps the
        ''' folder from any earlier call.
        ''' </summary>
        Public Function ShowDialog() As DialogResult
            ' Using disposes the folder browser when the call ends, even if ShowDialog throws,
            ' after the chosen path has been copied out.
            Using dlgFolder As New FolderBrowserDialog
                dlgFolder.Description = m_strDescription
                dlgFolder.ShowNewFolderButton = True

                ShowDialog = dlgFolder.ShowDialog()
                If ShowDialog = DialogResult.OK Then m_strPath = dlgFolder.SelectedPath
            End Using
        End Function

    End Class

End Class
