Option Strict Off
Option Explicit On
Imports Infragistics.Win.UltraWinTree

''' <summary>
''' Exports the shoreline structures (profiles, reaches, lots, damage elements) to CSV files or
''' shapefiles: all of them, or those of the selected node's object, through the exporters of
''' modExportTemplates. The sibling of frmExportObject.
''' </summary>
Public Class frmExportStructures

    Public Enum ExportType
        CSV
        Shapefile
    End Enum

    Private m_eType As ExportType
    Private m_tnObject As UltraTreeNode     'The profile, reach, lot or damage element exported; Nothing for all structures

    ''' <summary>
    ''' intType 0 exports every structure; any other value exports the data of the selected node's
    ''' object. A header node (Reaches, Lots, Damage Elements) stands for the object it sits under,
    ''' and a node of no structure (the Profiles header) for all structures.
    ''' </summary>
    Public Sub New(ByVal intType As Integer, ByVal tnSelectedNode As UltraTreeNode, ByVal eType As ExportType)
        MyBase.New()
        InitializeComponent()

        m_eType = eType
        If intType <> 0 AndAlso tnSelectedNode IsNot Nothing Then
            m_tnObject = If(TypeOf tnSelectedNode Is clsTreeNodeHeader, tnSelectedNode.Parent, tnSelectedNode)
            If Not (TypeOf m_tnObject Is clsProfile Or TypeOf m_tnObject Is clsReach Or _
                    TypeOf m_tnObject Is clsLot Or TypeOf m_tnObject Is clsDamageElement) Then m_tnObject = Nothing
        End If
        Me.Text = If(m_tnObject Is Nothing, "Export All Shoreline Structures", "Export Data For " & m_tnObject.Text) & _
                  If(eType = ExportType.CSV, " (CSV)", " (Shapefile)")
        ' Profiles have no shapes: the shapefile exporters write reaches, lots and damage elements.
        If eType = ExportType.Shapefile Then
            Me.chkProfiles.Checked = False
            Me.chkProfiles.Enabled = False
        End If
        Me.txtExportDirectory.Text = GetCurrentProjectDirectoryPath() & "\ObjectExports_" & Now.Month & "_" & Now.Day & "_" & Now.Year
    End Sub

#Region " Private Control Procedures "

    Private Sub cmdLocateExportDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLocateExportDirectory.Click
        Try
            Dim dlg As New OpenDirectoryDialog("Please select an export directory below:")
            If dlg.ShowBrowser() = Windows.Forms.DialogResult.OK Then Me.txtExportDirectory.Text = dlg.Path
        Catch ex As Exception
            WriteUnhandledError("cmdLocateExportDirectory_Click", Me.Name, ex, "")
        End Try
    End Sub

    Private Sub txtExportDirectory_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExportDirectory.TextChanged
        Me.ToolTip1.SetToolTip(Me.txtExportDirectory, Me.txtExportDirectory.Text)
        Me.cmdExport.Enabled = (Me.txtExportDirectory.Text <> "")
    End Sub

    Private Sub cmdExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        Dim intRecordCount As Integer = -1      'Records (CSV) or shapes (shapefile) exported; -1 on failure
        Dim blnCSV As Boolean = (m_eType = ExportType.CSV)
        Dim strDir As String = Me.txtExportDirectory.Text
        Dim blnP As Boolean = Me.chkProfiles.Checked
        Dim blnR As Boolean = Me.chkReaches.Checked
        Dim blnL As Boolean = Me.chkLots.Checked
        Dim blnDE As Boolean = Me.chkDamageElements.Checked

        If Not (blnP Or blnR Or blnL Or blnDE) Then
            MsgBox("No structures are selected for export.", MsgBoxStyle.Exclamation, "Attention")
            Exit Sub
        End If

        Try
            Me.Cursor = Cursors.WaitCursor
            Me.cmdExport.Enabled = False
            Select Case True
                Case m_tnObject Is Nothing
                    intRecordCount = If(blnCSV, ExportShorelineStructures(strDir, blnP, blnR, blnL, blnDE), _
                                                ExportShorelineStructuresToShapefile(strDir, blnP, blnR, blnL, blnDE))
                Case TypeOf m_tnObject Is clsProfile
                    intRecordCount = If(blnCSV, ExportDataForSelectedProfile(strDir, m_tnObject, blnP, blnR, blnL, blnDE), _
                                                ExportProfileDataToShapefile(strDir, m_tnObject, blnP, blnR, blnL, blnDE))
                Case TypeOf m_tnObject Is clsReach
                    intRecordCount = If(blnCSV, ExportDataForSelectedReach(strDir, m_tnObject, blnP, blnR, blnL, blnDE), _
                                                ExportReachDataToShapefile(strDir, m_tnObject, blnP, blnR, blnL, blnDE))
                Case TypeOf m_tnObject Is clsLot
                    intRecordCount = If(blnCSV, ExportDataForSelectedLot(strDir, m_tnObject, blnP, blnR, blnL, blnDE), _
                                                ExportLotDataToShapefile(strDir, m_tnObject, blnP, blnR, blnL, blnDE))
                Case TypeOf m_tnObject Is clsDamageElement
                    intRecordCount = If(blnCSV, ExportDataForSelectedDamageElement(strDir, m_tnObject, blnP, blnR, blnL, blnDE), _
                                                ExportDamageElementDataToShapefile(strDir, m_tnObject, blnP, blnR, blnL, blnDE))
            End Select

            ' The exporters log their own failures and return -1; no message follows then.
            If intRecordCount <> -1 Then
                MsgBox("Successfully Exported " & intRecordCount & If(blnCSV, " Records.", " Shapes."), MsgBoxStyle.OkOnly, "Export Successful")
            End If
        Catch ex As Exception
            WriteUnhandledError("cmdExport_Click", Me.Name, ex, "")
        Finally
            Me.Cursor = Cursors.Default
            Me.cmdExport.Enabled = True
        End Try
        Me.Close()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

#End Region

End Class
