Public Class frmAddScenario

    ''' <summary>
    ''' True only after Save with a name.
    ''' </summary>
    Public bolSaved As Boolean

    Private Sub frmAddScenario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            bolSaved = False
        Catch ex As Exception
            WriteUnhandledError("frmAddScenario_Load", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        'The Save click event
        Try
            ' Only an exactly empty name is refused; a name of spaces passes.
            If txtScenarioName.Text = "" Then
                MsgBox("You must enter a name for the Scenario.", MsgBoxStyle.Critical, "Data Error")
                txtScenarioName.Focus()
            Else
                bolSaved = True
                ' Setting the result rather than closing ends the modal wait but keeps the form, so
                ' the caller can still read bolSaved and both text boxes.
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            WriteUnhandledError("cmdSave_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        'The cancel click event
        Try
            bolSaved = False
            Me.DialogResult = DialogResult.Cancel
        Catch ex As Exception
            WriteUnhandledError("cmdCancel_Click", Me.Name, ex, "")
        End Try
    End Sub
End Class
