''' <summary>
''' Shows a long text, such as an import's summary or log, under a heading.
''' </summary>
Public Class frmCustormMsgBox

    Public Sub New(ByVal strCaption As String, ByVal strHeading As String, ByVal strMessage As String)
        MyBase.New()
        InitializeComponent()

        Me.Text = strCaption
        Me.lblHeading.Text = strHeading
        Me.txtMessage.Text = strMessage
        Me.txtMessage.Select(0, 0)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

End Class
