' Gives an editor for several lookup tables: a side explorer bar lists the tables and a grid shows
' the one picked. Load builds the explorer bar, then has the "Planned" item fill the grid. Each
' later item click does the same through clsListBarItem.ItemSelected, which gets the grid and the
' form's adapter field. When the grid binds, its Tag string chooses header captions, hidden key
' columns and dropdown value lists. Save sends the grid's DataTable back through daData, so that
' adapter must be the one that filled the bound table; row deletion is refused every time.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinExplorerBar

Public Class frmStatisticsEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keys for the four explorer groups, listed in the order BuildExplorerBar adds them. Option
    ''' Strict is off, so assigning them to the String Key property converts them implicitly.
    ''' </summary>
    Private Enum GroupItems
        NourishmentAlt
        DamageElemt
        DamageFunctions
        StormData
    End Enum

    ''' <summary>
    ''' Shared by every item selection and by Save. Save writes the grid's table through whatever
    ''' adapter this holds at that moment.
    ''' </summary>
    Private daData As OleDbDataAdapter
    Private ulStatusBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar
    Private imSaveStatusImageList As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Set at load to the negation of the shared bolSaveNeeded flag, so it starts out different
    ''' from that flag's current value.
    ''' </summary>
    Private bolPreviousSaveStatus As Boolean

    ''' <summary>
    ''' The status bar and image list come from the creator of the form and are only kept as
    ''' references here. InitializeComponent must run first so that the designer controls used by
    ''' Load exist.
    ''' </summary>
    Public Sub New(ByRef ulStatBar As Infragistics.Win.UltraWinStatusBar.UltraStatusBar, ByRef imImageList As System.Windows.Forms.ImageList)
        MyBase.New()
        InitializeComponent()
        ulStatusBar = ulStatBar
        imSaveStatusImageList = imImageList
    End Sub

    Private Sub frmStatisticsEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Captured before anything is built, so it reflects the flag as it stood when the form
            ' opened.
            bolPreviousSaveStatus = Not (bolSaveNeeded)
            ' Must run before the next line, because Groups(0) and its "Planned" item exist only
            ' once this has added them.
            BuildExplorerBar()
            ' Groups(0) is the nourishment group because it is added first. If BuildExplorerBar
            ' failed before adding it, this lookup throws and the catch below logs it.
            CType(ulExplorer.Groups(0).Items("Planned"), clsListBarItem).ItemSelected(ugDataGrid, daData)
        Catch ex As Exception
            WriteUnhandledError("frmStatisticsEditor_Load", "frmStatisticsEditor", ex, "")
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            WriteUnhandledError("cmdClose_Click", "frmStatisticsEditor", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the displayed table back to the database. Update sends inserts, updates and deletes
    ''' according to each row's state, using daData's commands.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim dtTable As DataTable

        Try
            Me.Cursor = Cursors.WaitCursor

            ' A data source that is not a DataTable makes this cast throw, and the catch logs it.
            ' A missing source gives Nothing and is handled next.
            dtTable = CType(ugDataGrid.DataSource, DataTable)

            If dtTable Is Nothing Then
                ' Leaving from inside Try still runs Finally, so the wait cursor is always reset.
                Exit Sub
            Else
                daData.Update(dtTable)
            End If
        Catch ex As Exception
            WriteUnhandledError("cmdSaveData.Click", "frmStatisticsEditor", ex, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Adds four groups with six items in total. Every item uses image 1 when active and image 0
    ''' otherwise. Item Keys are the names that Load and the item classes look up by, so renaming
    ''' one breaks that lookup.
    ''' </summary>
    Private Sub BuildExplorerBar()
        Dim ulegroup As UltraExplorerBarGroup
        Dim lbItem As clsListBarItem

        Try
            'Make sure no animation is set to eliminate JUMP problem
            'Also not allowing items to be moved and copied to and from groups.
            ulExplorer.AnimationEnabled = False
            ' Editing and dragging are turned off so that the group order and item set stay fixed.
            ' That keeps the index- and key-based lookup in Load valid.
            ulExplorer.GroupSettings.AllowEdit = DefaultableBoolean.False
            ulExplorer.GroupSettings.AllowDrag = DefaultableBoolean.False
            ulExplorer.AllowDrop = False
            ulExplorer.ItemSettings.AllowDragMove = ItemDragStyle.Disabled
            ulExplorer.ItemSettings.AllowDragCopy = ItemDragStyle.Disabled

            'Create nourishment alternatives group and add items to it
            ulegroup = New UltraExplorerBarGroup
            ulegroup.Text = "Nourishment Alternatives"
            ulegroup.Key = GroupItems.NourishmentAlt

            lbItem = New clsListBarItem
            lbItem.Text = "Planned"
            lbItem.Key = "Planned"
            lbItem.Settings.AppearancesLarge.ActiveAppearance.Image = ilIcons.Images(1)
            lbItem.Settings.AppearancesLarge.Appearance.Image = ilIcons.Images(0)
            ulegroup.Items.Add(lbItem)

            lbItem = New clsListBarItem
            lbItem.Text = "Emergency"
            lbItem.Key = "Emergency"
            lbItem.Settings.AppearancesLarge.ActiveAppearance.Image = ilIcons.Images(1)
            lbItem.Settings.AppearancesLarge.Appearance.Image = ilIcons.Images(0)
            ulegroup.Items.Add(lbItem)

            ' Only this first group starts expanded, which matches the "Planned" item being
            ' selected at load.
            ulegroup.Expanded = True
            ulExplorer.Groups.Add(ulegroup)

            'Create elements group and add items to it
            ulegroup = New UltraExplorerBarGroup
            ulegroup.Text = "Damage Element Items"
            ulegroup.Key = GroupItems.DamageElemt

            lbItem = New clsListBarItem
            lbItem.Text = "Foundation Type"
            lbItem.Key = "FoundationType"
            lbItem.Settings.AppearancesLarge.ActiveAppearance.Image = ilIcons.Images(1)
            lbItem.Settings.AppearancesLarge.Appearance.Image = ilIcons.Images(0)
            ulegroup.Items.Add(lbItem)

            lbItem = New clsListBarItem
            lbItem.Text = "Armor Type"
            lbItem.Key = "ArmorType"
            lbItem.Settings.AppearancesLarge.ActiveAppearance.Image = ilIcons.Images(1)
            lbItem.Settings.AppearancesLarge.Appearance.Image = ilIcons.Images(0)
            ulegroup.Items.Add(lbItem)

            ulExplorer.Groups.Add(ulegroup)

            'Create damage functions group and add items to it
            ulegroup = New UltraExplorerBarGroup
            ulegroup.Text = "Damage Functions"
            ulegroup.Key = GroupItems.DamageFunctions

            lbItem = New clsListBarItem
            lbItem.Text = "Combined Damage Functions"
            lbItem.Key = "ComDamageFunction"
            lbItem.Settings.AppearancesLarge.ActiveAppearance.Image = ilIcons.Images(1)
            lbItem.Settings.AppearancesLarge.Appearance.Image = ilIcons.Images(0)
            ulegroup.Items.Add(lbItem)

            ulExplorer.Groups.Add(ulegroup)

            'Create storm data group and add items to it
            ulegroup = New UltraExplorerBarGroup
            ulegroup.Text = "Storm Data"
            ulegroup.Key = GroupItems.StormData

            lbItem = New clsListBarItem
            lbItem.Text = "Storm Seasons"
            lbItem.Key = "StormSeasons"
            lbItem.Settings.AppearancesLarge.ActiveAppearance.Image = ilIcons.Images(1)
            lbItem.Settings.AppearancesLarge.Appearance.Image = ilIcons.Images(0)
            ulegroup.Items.Add(lbItem)

            ulExplorer.Groups.Add(ulegroup)

        Catch ex As Exception
            WriteUnhandledError("BuildExplorerBar", "frmStatisticsEditor", ex, "")
        Finally
            ' Clears only the local references. The groups and items stay owned by ulExplorer's
            ' collections.
            lbItem = Nothing
            ulegroup = Nothing
        End Try
    End Sub

    Private Sub ulExplorer_ItemClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinExplorerBar.ItemEventArgs) Handles ulExplorer.ItemClick
        Try
            ' The cast succeeds for every item built in BuildExplorerBar, since each is a
            ' clsListBarItem.
            CType(e.Item, clsListBarItem).ItemSelected(ugDataGrid, daData)
        Catch ex As Exception
            WriteUnhandledError("ulExplorer_ItemClick", "frmStatisticsEditor", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs each time the grid binds a new data source. An unrecognised Tag leaves only
    ''' single-column header sorting in place. A Nothing Tag makes ToString throw, and the catch
    ''' logs it. Each column name must exist in the bound table; otherwise Columns(...) throws and
    ''' the rest of that case is skipped.
    ''' </summary>
    Private Sub ugDataGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles ugDataGrid.InitializeLayout
        Try

            With e
                ' A header click sorts by that one column and replaces any earlier sort.
                .Layout.Override.HeaderClickAction = HeaderClickAction.SortSingle

                Select Case ugDataGrid.Tag.ToString
                    Case "PNA" ' the PlannedNourishmentAlternative table is to be displayed in the datagrid
                        ' The surrogate key stays in the table for the adapter's updates but is
                        ' hidden from the user.
                        .Layout.Bands(0).Columns("PlannedNourishmentAlternativeID").Hidden = True
                        .Layout.Bands(0).Columns("PlannedNourishmentAlternativeName").Header.Caption = "Name"
                        ' Both nourishment tables tag their name column with the same "Name"
                        ' string, even though their column names differ.
                        .Layout.Bands(0).Columns("PlannedNourishmentAlternativeName").Tag = "Name"
                        .Layout.Bands(0).Columns("PlannedNourishmentAlternativeDescription").Header.Caption = "Description"
                        .Layout.Bands(0).Columns("PlannedNourishmentStartDate").Header.Caption = "Start Date"
                        .Layout.Bands(0).Columns("NourishmentTimeIncrement").Header.Caption = "Time Increment"
                        .Layout.Bands(0).Columns("MobilizationCost").Header.Caption = "Mobilization Cost"
                        .Layout.Bands(0).Columns("DefaultBorrowToPlacementRatio").Header.Caption = "Default Borrow To Placement Ratio"
                        .Layout.Bands(0).Columns("NourishmentMobilizationThreshold").Header.Caption = "Mobilization Threshold"

                    Case "ENA" ' the EmergencyNourishmentAlternative table is to be displayed in the datagrid
                        .Layout.Bands(0).Columns("EmergencyNourishmentAlternativeID").Hidden = True
                        .Layout.Bands(0).Columns("EmergencyNourishmentAlternativeName").Header.Caption = "Name"
                        .Layout.Bands(0).Columns("EmergencyNourishmentAlternativeName").Tag = "Name"
                        .Layout.Bands(0).Columns("EmergencyNourishmentAlternativeDescription").Header.Caption = "Description"

                    Case "ArmorTypes" ' the ArmorType table is to be displayed in the datagrid
                        .Layout.Bands(0).Columns("ArmorTypeID").Hidden = True
                        .Layout.Bands(0).Columns("ArmorTypeCode").Header.Caption = "Code"
                        .Layout.Bands(0).Columns("ArmorTypeDescription").Header.Caption = "Description"
                        .Layout.Bands(0).Columns("ArmorTypeNumber").Header.Caption = "Number"
                        .Layout.Bands(0).Columns("ArmorCostP1").Header.Caption = "Cost P1"
                        .Layout.Bands(0).Columns("ArmorCostP2").Header.Caption = "Cost P2"
                        .Layout.Bands(0).Columns("ArmorCostP3").Header.Caption = "Cost P3"
                        .Layout.Bands(0).Columns("ArmorProtectionLevelP1").Header.Caption = "Protection Level P1"
                        .Layout.Bands(0).Columns("ArmorProtectionLevelP2").Header.Caption = "Protection Level P2"
                        .Layout.Bands(0).Columns("ArmorProtectionLevelP3").Header.Caption = "Protection Level P3"
                        ' Widened because descriptions are longer than the short code and number
                        ' fields.
                        .Layout.Bands(0).Columns("ArmorTypeDescription").Width = 200

                    Case "FoundationType" ' the FoundationType table is to be displayed in the datagrid
                        .Layout.Bands(0).Columns("FoundationTypeID").Hidden = True
                        .Layout.Bands(0).Columns("FoundationTypeCode").Header.Caption = "Code"
                        .Layout.Bands(0).Columns("FoundationTypeDescription").Header.Caption = "Description"
                        .Layout.Bands(0).Columns("FoundationTypeNumber").Header.Caption = "Number"
                        .Layout.Bands(0).Columns("FoundationTypeCriticalErosionAmount").Header.Caption = "Critical Erosion Amount"
                        .Layout.Bands(0).Columns("FoundationTypeDescription").Width = 200

                    Case "ComDamageFunction" ' the ComDamageFunction table is to be displayed in the datagrid
                        .Layout.Bands(0).Columns("CombinedDamageFunctionID").Hidden = True
                        .Layout.Bands(0).Columns("FoundationTypeID").Header.Caption = "Foundation Type"
                        .Layout.Bands(0).Columns("CombinedDamageFunction").Header.Caption = "Combined Damage Function"

                        'These columns will be dropdown, Apply the dropdowns to these columns
                        .Layout.ValueLists.Clear()
                        MakeDamageFunctionTypeDropDowns(ugDataGrid)
                        ' DropDownValidate accepts only values in the list. The cell stores the
                        ' FoundationTypeID and shows the matching text from the list.
                        .Layout.Bands(0).Columns("FoundationTypeID").Style = ColumnStyle.DropDownValidate
                        .Layout.Bands(0).Columns("FoundationTypeID").ValueList = .Layout.ValueLists("FoundationType")

                    Case "StormSeasons" ' the StormSeasons table is to be displayed in the datagrid
                        .Layout.Bands(0).Columns("StormSeasonID").Hidden = True

                        ' Add the month items to the month value list
                        With .Layout.ValueLists
                            ' The lists are rebuilt on every bind, so selecting Storm Seasons
                            ' again never hits a duplicate "Months" key.
                            .Clear()
                            .Add("Months")
                            With .Item("Months").ValueListItems
                                .Clear()
                                ' The stored value is the month number and the text is what the
                                ' user sees. For example, a row with StormSeasonStartMonth = 3
                                ' shows "March", and picking "October" stores 10.
                                .Add(1, "January")
                                .Add(2, "February")
                                .Add(3, "March")
                                .Add(4, "April")
                                .Add(5, "May")
                                .Add(6, "June")
                                .Add(7, "July")
                                .Add(8, "August")
                                .Add(9, "September")
                                .Add(10, "October")
                                .Add(11, "November")
                                .Add(12, "December")
                            End With
                        End With

                        .Layout.Bands(0).Columns("StormSeasonNumber").Header.Caption = "Number"
                        .Layout.Bands(0).Columns("StormSeasonDescription").Header.Caption = "Description"
                        .Layout.Bands(0).Columns("StormSeasonStartMonth").Header.Caption = "Start Month"
                        .Layout.Bands(0).Columns("StormSeasonStartDay").Header.Caption = "Start Day"
                        .Layout.Bands(0).Columns("StormSeasonEndMonth").Header.Caption = "End Month"
                        .Layout.Bands(0).Columns("StormSeasonEndDay").Header.Caption = "End Day"
                        .Layout.Bands(0).Columns("ProbabilityOfExtraTropicalStorm").Header.Caption = "Probability Of Extra Tropical Storm"
                        .Layout.Bands(0).Columns("ProbabilityOfTropicalStorm").Header.Caption = "Probability Of Tropical Storm"
                        ' The caption drops "Inter" from the column name
                        ' MinimumStormInterArrivalTime.
                        .Layout.Bands(0).Columns("MinimumStormInterArrivalTime").Header.Caption = "Minimum Storm Arrival Time"

                        'These columns will be dropdown, Apply the dropdowns to these columns
                        .Layout.Bands(0).Columns("StormSeasonStartMonth").Style = ColumnStyle.DropDownValidate
                        ' Start and end months share one list object, so both columns accept only
                        ' 1 to 12.
                        .Layout.Bands(0).Columns("StormSeasonStartMonth").ValueList = .Layout.ValueLists("Months")
                        .Layout.Bands(0).Columns("StormSeasonEndMonth").Style = ColumnStyle.DropDownValidate
                        .Layout.Bands(0).Columns("StormSeasonEndMonth").ValueList = .Layout.ValueLists("Months")
                End Select


            End With
        Catch ex As Exception
            WriteUnhandledError("ugDataGrid_InitializeLayout", "frmStatisticsEditor", ex, "")
        End Try
    End Sub
    ''' <summary>
    ''' Nothing is done after a cell edit. Changes stay in the DataTable until Save runs.
    ''' </summary>
    Private Sub ugDataGrid_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles ugDataGrid.AfterCellUpdate

    End Sub

    Private Sub ugDataGrid_BeforeRowsDeleted(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.BeforeRowsDeletedEventArgs) Handles ugDataGrid.BeforeRowsDeleted
        Try
            ' Every delete request from the grid is cancelled, so rows never get the Deleted state
            ' and Save never sends deletes that start here. The empty catch discards any exception
            ' this raises.
            e.Cancel = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Nothing is done here, so the close is never cancelled and no save is attempted on the way
    ''' out.
    ''' </summary>
    Private Sub frmStatisticsEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    End Sub
End Class
