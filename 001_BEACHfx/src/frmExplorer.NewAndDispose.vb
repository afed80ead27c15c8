Imports System.Drawing.Imaging
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements IComparer

#Region "Member Level Variables"

    Private colXAxisChanged As New Collection
    Private colYAxisChanged As New Collection
    Private colTypeChanged As New Collection
    Private isDirty As Boolean
    Private strPreviousRecordPrimaryKey As String = ""
    Private strPreviousRecordID As String = ""
    Private alDistributionColsToCheck As New ArrayList

    ''' <summary>
    ''' Declared WithEvents so its events can be handled through Handles clauses. Renaming the field
    ''' breaks those clauses.
    ''' </summary>
    Private WithEvents UltraTree_DropHightLight_DrawFilter As New clsUltraTreeDropHightLightDrawFilter
    Private geGridEx As New PRIVERIO.Common.clsGridExtensions
    Private blnScenarioDataLoading As Boolean = True

    ''' <summary>
    ''' Initializes a new instance of the <see cref="frmExplorer"/> class.
    ''' </summary>
    ''' <param name="ulStatBar"></param>
    ''' <param name="imImageList"></param>
    Public Sub New(ByRef ulStatBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar, ByRef imImageList As System.Windows.Forms.ImageList)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Stores references to the caller's own status bar and image list rather than copies, so
        ' changes made through these fields show on the caller's controls.
        ulStatusBar = ulStatBar
        imSaveStatusImageList = imImageList
        ' Set after InitializeComponent so that any WindowState the designer assigns cannot
        ' override the maximized state.
        Me.WindowState = FormWindowState.Maximized

    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer creates no container, so the check avoids a
        ' NullReferenceException.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs whether disposing is True or False, so the form's own resources
        ' are always released.
        MyBase.Dispose(disposing)
    End Sub

End Class
