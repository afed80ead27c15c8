Imports System.Windows.Forms
Public Class frmErrorMessage
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Closing ends the modal dialog and gives the windows behind it back their input.
        Me.Close()
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        Try
            ' True keeps the report on the clipboard after the application exits.
            Clipboard.SetDataObject(("Error Message: " & Me.txtError.Text & ControlChars.NewLine & "Version: " & Me.txtVersion.Text & ControlChars.NewLine & "Procedure: " & Me.txtProcedure.Text & ControlChars.NewLine & "Source: " & Me.txtSource.Text & ControlChars.NewLine & "Target: " & Me.txtTarget.Text & ControlChars.NewLine & "Stack Dump: " & ControlChars.NewLine & Me.txtStackDump.Text & ControlChars.NewLine), True)
        Catch oErr As Exception
            ' A failed copy, such as a busy clipboard, is logged rather than rethrown.
            WriteUnhandledError("cmdCopy_Click", Me.Name, oErr, "")
        End Try
    End Sub
End Class
