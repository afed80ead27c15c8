' Handles the scenario settings controls on the explorer form: a transparency slider for the map,
' three sea level check boxes that must keep at least one checked, time step radio buttons, and
' two numeric text boxes. Each box is checked in its Validating handler, and only accepted text
' reaches the matching Validated handler. Radio buttons and Validated handlers all save through
' UpdateSLCConfigurationSettings, which writes one tagged row of tblConfigurationSettings and does
' nothing while blnScenarioDataLoading is True. The fields txtRefusedBox and strRefusedText carry
' a refusal from one Validating call to the next.
Imports System.Data.OleDb

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements System.Collections.IComparer

    Private Sub tbTransparency_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles tbTransparency.MouseUp
        ' The slider value is inverted before it is passed on, so a slider at 30 passes 70; the
        ' popup is then closed and the map refreshed to draw the new setting.
        SetTransparency(Me.AxMap1, 100 - Me.tbTransparency.Value)
        Me.UltraPopupControlContainer1.Close()
        Me.AxMap1.Refresh()
    End Sub

#Region " Mouse Events "

    ''' <summary>
    ''' The IsDisplayed check means the popup is only closed when it is open, whichever way the page
    ''' lost focus.
    ''' </summary>
    Private Sub UltraTabSharedControlsPage1_LostFocus(sender As Object, e As EventArgs) Handles UltraTabSharedControlsPage1.LostFocus

        ' Close popup controls
        If Me.UltraPopupControlContainer1.IsDisplayed Then
            Me.UltraPopupControlContainer1.Close()
        End If

    End Sub

#End Region

#Region " Sea Level Change Add / Remove Check Boxes "

    ''' <summary>
    ''' True when any one of the three boxes is checked, and False only when all three are clear.
    ''' </summary>
    Private Function OneSeaLevelChecked() As Boolean

        Return (Me.chkLow.Checked = True OrElse Me.chkIntermediate.Checked = True OrElse Me.chkHigh.Checked = True)

    End Function

    Private Sub chkLow_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkLow.CheckedChanged
        ' CheckedChanged runs after the box has already changed, so an uncheck that leaves none
        ' checked is undone by checking this box again; that re-check raises the event once more,
        ' but the test then passes and nothing further happens.
        If Not OneSeaLevelChecked() Then
            MessageBox.Show("At least one sea level change value must be selected.  Action canceled.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.chkLow.Checked = True
        End If
    End Sub

    Private Sub chkIntermediate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkIntermediate.CheckedChanged
        If Not OneSeaLevelChecked() Then
            MessageBox.Show("At least one sea level change value must be selected.  Action canceled.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.chkIntermediate.Checked = True
        End If
    End Sub

    Private Sub chkHigh_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkHigh.CheckedChanged
        If Not OneSeaLevelChecked() Then
            MessageBox.Show("At least one sea level change value must be selected.  Action canceled.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.chkHigh.Checked = True
        End If
    End Sub

    Private Sub panScenario_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles panScenario.MouseClick
        ' Force focus when clicked on so that frmExplorer gets activated event fired
        Me.panScenario.Focus()
    End Sub

    Private Sub ugDataGrid_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ugDataGrid.MouseClick
        ' Force focus when clicked on so that frmExplorer gets activated event fired
        Me.ugDataGrid.Focus()
    End Sub

    Private Sub panDataGrid1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles panDataGrid1.MouseClick
        ' Force focus when clicked on so that frmExplorer gets activated event fired
        Me.panDataGrid1.Focus()
    End Sub

#End Region

#Region " Time Step Radio Buttons "

    Private Sub rb1Year_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rb1Year.CheckedChanged
        ' CheckedChanged fires both for the button being cleared and for the one being set; this
        ' guard makes only the newly set button save, so each switch writes one value.
        If Me.rb1Year.Checked = True Then
            UpdateSLCConfigurationSettings("AppliedErosionAdjustmentInterval", 1)
        End If
    End Sub

    Private Sub rb5Year_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rb5Year.CheckedChanged
        If Me.rb5Year.Checked = True Then
            UpdateSLCConfigurationSettings("AppliedErosionAdjustmentInterval", 5)
        End If
    End Sub

    Private Sub rb10Year_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rb10Year.CheckedChanged
        If Me.rb10Year.Checked = True Then
            UpdateSLCConfigurationSettings("AppliedErosionAdjustmentInterval", 10)
        End If
    End Sub

#End Region

#Region " Validating Events "

    ' Under Mono the main window validates the focused box again each time it is activated, as after
    ' every message box. A box's refused text is kept here so that its refusal is shown once.
    Private txtRefusedBox As TextBox = Nothing
    Private strRefusedText As String = ""

    ''' <summary>True, with e cancelled, when the box still holds the text it was last refused.</summary>
    Private Function RefusedAgain(ByVal txtBox As TextBox, ByVal e As System.ComponentModel.CancelEventArgs) As Boolean
        ' Editing the text even by one character makes it differ from strRefusedText, so the next
        ' check runs in full and can warn again.
        If txtBox Is txtRefusedBox AndAlso txtBox.Text = strRefusedText Then e.Cancel = True
        Return e.Cancel
    End Function

    ''' <summary>Keeps the box's text when its check refused it.</summary>
    Private Sub NoteRefusal(ByVal txtBox As TextBox, ByVal e As System.ComponentModel.CancelEventArgs)
        ' A passing check forgets the refused box, so a later refusal of the same text is shown
        ' again rather than silently blocked.
        txtRefusedBox = If(e.Cancel, txtBox, Nothing)
        strRefusedText = txtBox.Text
    End Sub

    Private Sub txtWidthOfActiveProfile_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtWidthOfActiveProfile.Validating
        ' Leaving at once keeps e.Cancel True, so focus stays in the box without a second message
        ' box.
        If RefusedAgain(txtWidthOfActiveProfile, e) Then Exit Sub
        If Me.txtWidthOfActiveProfile.Text = "" Then
            MessageBox.Show("Value cannot be empty!", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
        Else
            Try
                ' The result is discarded; only whether the text converts matters, and a text that
                ' will not convert throws and is refused below.
                Convert.ToDouble(Me.txtWidthOfActiveProfile.Text)
            Catch ex As Exception
                MessageBox.Show("Value must be numeric", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                e.Cancel = True
            End Try
        End If
        NoteRefusal(txtWidthOfActiveProfile, e)
    End Sub

    Private Sub txtVolumeOfErodedMaterial_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtVolumeOfErodedMaterial.Validating
        If RefusedAgain(txtVolumeOfErodedMaterial, e) Then Exit Sub
        If Me.txtVolumeOfErodedMaterial.Text = "" Then
            MessageBox.Show("Value cannot be empty!", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            e.Cancel = True
        Else
            Try
                ' Numbers under 1 are refused and 1 itself passes; for example 0.5 is refused,
                ' while 1 and 2.5 are accepted.
                If Convert.ToDouble(Me.txtVolumeOfErodedMaterial.Text) < 1 Then
                    MessageBox.Show("Value must > 1.0", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    e.Cancel = True
                End If
            Catch ex As Exception
                MessageBox.Show("Value must be numeric", "Attention", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                e.Cancel = True
            End Try
        End If
        NoteRefusal(txtVolumeOfErodedMaterial, e)
    End Sub

    Private Sub txtWidthOfActiveProfile_Validated(sender As Object, e As System.EventArgs) Handles txtWidthOfActiveProfile.Validated
        ' Validated is only raised when Validating was not cancelled, so the text here has already
        ' been shown to convert.
        UpdateSLCConfigurationSettings("BermCrestToDepthOfClosureDistance", Convert.ToDouble(Me.txtWidthOfActiveProfile.Text))
    End Sub

    Private Sub txtVolumeOfErodedMaterial_Validated(sender As Object, e As System.EventArgs) Handles txtVolumeOfErodedMaterial.Validated
        UpdateSLCConfigurationSettings("SLCErosionRatio", Convert.ToDouble(Me.txtVolumeOfErodedMaterial.Text))
    End Sub

    ''' <summary>
    ''' Sets the Value column of the row whose Tag equals p_strTagName; if no row has that tag the
    ''' update simply changes nothing and raises no error.
    ''' </summary>
    Private Sub UpdateSLCConfigurationSettings(p_strTagName As String, p_dblValue As Double)

        'save configuration setting to the database
        Dim cmdConfigurationSettings As OleDbCommand = Nothing
        Dim conSettingsData As OleDbConnection = Nothing
        Dim strSQL As String = ""

        ' While blnScenarioDataLoading is True nothing is written, so changes to the controls made
        ' during that time never reach the database.
        If blnScenarioDataLoading = False Then

            Try

                conSettingsData = New OleDbConnection
                cmdConfigurationSettings = New OleDb.OleDbCommand

                'connect to the database
                If connectToData(conSettingsData, "") Then

                    ' OleDb binds each ? by position, not by parameter name, so the value must be
                    ' added before the tag to match the order of the placeholders.
                    strSQL = "UPDATE tblConfigurationSettings" &
                                " SET [Value] = ?" &
                                " WHERE [Tag] = ?"

                    'update the data
                    cmdConfigurationSettings.Connection = conSettingsData
                    cmdConfigurationSettings.CommandText = strSQL
                    cmdConfigurationSettings.Parameters.AddWithValue("@Value", p_dblValue)
                    cmdConfigurationSettings.Parameters.AddWithValue("@Tag", p_strTagName)
                    cmdConfigurationSettings.ExecuteNonQuery()

                End If

            Catch ex As Exception
                ' The error is logged and not rethrown, so the caller and the user carry on
                ' without knowing that the setting was not saved.
                WriteUnhandledError("UpdateSLCConfigurationSettings", Me.Name, ex, "")
            Finally
                ' This runs whether the connect failed, the update threw, or it succeeded, so the
                ' connection is closed on every path.
                disconnectFromData(conSettingsData)
                conSettingsData = Nothing
                cmdConfigurationSettings = Nothing
            End Try

        End If
    End Sub

#End Region

#Region " Enumerations "

    Private Enum Processes As Integer
        Pan = 0
        ZoomOut = 1
        ZoomIn = 2
        ID = 3
        Selct = 4
        Add = 5
    End Enum

#End Region

#Region " Worker Class "

    ''' <summary>
    ''' Holds the row index, column index and text of one grid cell together in a single value.
    ''' </summary>
    Public Structure CellData
        Public RowIndex As Long
        Public ColIndex As Long
        Public Text As String
    End Structure

#End Region

#Region " Check Boxes "

    Private Sub chkBatchRun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBatchRun.CheckedChanged

    End Sub

#End Region

End Class
