' Represents one damage function type as a node in the study tree, attaching itself under the
' Study > DamageFunctionType branch when constructed. Setting the name also sets the node's text,
' setting the ID sets its key, and setting the image index sets its image. Renames and axis edits
' are staged in the New* properties and only take effect when the matching Update* method runs,
' which then empties the staged value. ItemSelected loads this type's description groups into an
' editable grid, and CascadeDeletion removes this type's description rows; database errors in both
' are passed to WriteUnhandledError and are not rethrown.
Imports VB = Microsoft.VisualBasic
Imports System
Imports Infragistics.Win.UltraWinTree
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Infragistics.Win.UltraWinGrid
Imports Gigasoft.ProEssentials

Public Class clsFunctionType
    Inherits UltraTreeNode

    Private m_strFTName As String
    Private m_intFTID As Integer
    Private m_strXAxis As String
    Private m_strYAxis As String
    Private m_intImageIndex As Integer
    ''' <summary>
    ''' Staged name waiting for UpdateNewName; an empty string means no rename is pending.
    ''' </summary>
    Private m_strNewName As String
    Private m_tvTree As UltraTree

    ''' <summary>
    ''' Staged axis labels; an empty string means there is nothing for UpdateNewXAxis or
    ''' UpdateNewYAxis to apply.
    ''' </summary>
    Private m_strNewXAxis As String
    Private m_strNewYAxis As String

    Public Property NewXAxis() As String
        Get
            NewXAxis = m_strNewXAxis
        End Get
        Set(ByVal vNewValue As String)
            m_strNewXAxis = vNewValue
        End Set
    End Property

    Public Property NewYAxis() As String
        Get
            NewYAxis = m_strNewYAxis
        End Get
        Set(ByVal vNewValue As String)
            m_strNewYAxis = vNewValue
        End Set
    End Property

    Public Property NewName() As String
        Get
            NewName = m_strNewName
        End Get
        Set(ByVal vNewValue As String)
            m_strNewName = vNewValue
        End Set
    End Property

    Public Property FunctioneType() As String
        Get
            FunctioneType = m_strFTName
        End Get
        Set(ByVal StrData As String)
            m_strFTName = StrData
            ' Keeps the visible node label in step with the stored name.
            Me.Text = StrData
        End Set
    End Property

    Public Property XAxis() As String
        Get
            XAxis = m_strXAxis
        End Get
        Set(ByVal StrData As String)
            m_strXAxis = StrData
        End Set
    End Property

    Public Property YAxis() As String
        Get
            YAxis = m_strYAxis
        End Get
        Set(ByVal strData As String)
            m_strYAxis = strData
        End Set
    End Property

    Public Property FTID() As Integer
        Get
            FTID = m_intFTID
        End Get
        Set(ByVal intData As Integer)
            m_intFTID = intData
            ' The node key is built from the ID, so ID 12 gives the key "FT 12".
            Me.Key = "FT " & CStr(intData)
        End Set
    End Property

    Public Property ImageIndex() As Integer
        Get
            ImageIndex = m_intImageIndex
        End Get
        Set(ByVal intData As Integer)
            m_intImageIndex = intData
            Me.Override.NodeAppearance.Image = intData
        End Set
    End Property

    'Setup a new function type
    Public Sub New(ByRef tvTree As UltraTree, ByRef strFunctionType As String, ByRef intFunctionTypeID As Integer, ByRef strXAxis As String, ByRef strYAxis As String)
        Try
            Me.FunctioneType = strFunctionType
            Me.FTID = intFunctionTypeID
            ' Every function type node created here starts with image index 8.
            Me.ImageIndex = 8
            Me.XAxis = strXAxis
            Me.YAxis = strYAxis
            m_tvTree = tvTree

            ' The properties are set first so the node already has its key and text when it is
            ' added. If the Study or DamageFunctionType node is missing, the exception is logged
            ' and the node is left out of the tree.
            tvTree.Nodes("Study").Nodes("DamageFunctionType").Nodes.Add(Me)
        Catch ex As Exception
            WriteUnhandledError("New", "clsDamageType", ex, "")
        End Try
    End Sub

    Public Sub ClearNewName()
        ' Discards a staged rename without applying it.
        m_strNewName = ""
    End Sub

    Public Sub UpdateNewName()
        ' Because empty means "nothing staged", this method cannot rename a type to an empty
        ' string.
        If m_strNewName <> "" Then
            Me.FunctioneType = m_strNewName
            ' Clearing after applying keeps a second call from reapplying the same name.
            m_strNewName = ""
        End If
    End Sub

    Public Sub UpdateNewXAxis()
        If m_strNewXAxis <> "" Then
            Me.XAxis = m_strNewXAxis
            m_strNewXAxis = ""
        End If
    End Sub

    Public Sub UpdateNewYAxis()
        If m_strNewYAxis <> "" Then
            Me.YAxis = m_strNewYAxis
            m_strNewYAxis = ""
        End If
    End Sub

    ''' <summary>
    ''' daData is passed ByRef and replaced with a new adapter, so the caller can later save grid
    ''' edits through it. bolChanged forces a reload even when the grid already shows this type.
    ''' </summary>
    Public Sub ItemSelected(ByRef daData As OleDbDataAdapter, ByRef ugDataGrid As UltraGrid, ByRef pgProfileView As Pesgo, ByRef pgPlanView As Pesgo, Optional ByVal bolChanged As Boolean = False)
        Dim strSQL As String = ""
        Dim cnData As OleDbConnection = Nothing
        Dim daDataAdapter As OleDbCommandBuilder = Nothing

        Try
            ' Setup the connection to the DB
            cnData = New OleDbConnection

            If connectToData(cnData, "") Then
                ' Setup the data grid and connect it to the DB
                If ugDataGrid.Text <> "Damage Type: " & Me.FunctioneType Or bolChanged Then
                    ugDataGrid.DataSource = Nothing
                    ' Only groups whose FunctionTypeID matches this node are loaded, ordered by
                    ' group name.
                    strSQL = "SELECT FunctionDescriptionGroupID, FunctionTypeID, FunctionDescriptionGroupName, FunctionDescriptionGroupDescription" & _
                      " FROM tblFunctionDescriptionGroup" & _
                      " WHERE (((tblFunctionDescriptionGroup.FunctionTypeID)=" & Me.FTID & ")) ORDER BY FunctionDescriptionGroupName;"

                    daData = New OleDbDataAdapter(strSQL, cnData)
                    Dim dtData As New DataTable("tblFunctionDescriptionGroup")

                    daData.Fill(dtData)
                    SetupExtendedPropertiesForDatatable(dtData, "tblFunctionDescriptionGroup")

                    'Set the default value to the selected function type.
                    dtData.Columns("FunctionTypeID").DefaultValue = Me.FTID

                    ugDataGrid.Name = "ugDataGrid"
                    ' This caption is what the check above compares against on the next selection.
                    ugDataGrid.Text = "Damage Type: " & Me.FunctioneType
                    ugDataGrid.Tag = "DamageFuncDescriptions"
                    ugDataGrid.Dock = DockStyle.Fill
                    ugDataGrid.DataSource = dtData
                    ugDataGrid.Visible = True

                    ' The command builder derives the insert, delete and update commands from the
                    ' SELECT above. They are assigned to the adapter so the commands remain set
                    ' after the builder reference is released in Finally.
                    daDataAdapter = New OleDbCommandBuilder(daData)
                    daData.InsertCommand = daDataAdapter.GetInsertCommand
                    daData.DeleteCommand = daDataAdapter.GetDeleteCommand
                    daData.UpdateCommand = daDataAdapter.GetUpdateCommand
                End If
            End If

            ' Both chart views are hidden whether or not the grid was reloaded, and also when the
            ' connection fails.
            pgPlanView.Visible = False
            pgProfileView.Visible = False
        Catch ex As Exception
            WriteUnhandledError("ItemSelected", "clsFunctionType", ex, "")
        Finally
            disconnectFromData(cnData)
            daDataAdapter = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Removes every tblFunctionDescription row for this type. An exception is logged and not
    ''' rethrown; as with a failed connection, the caller gets no sign that nothing was deleted.
    ''' </summary>
    Public Sub CascadeDeletion()
        Dim strSQL As String = ""
        Dim cnData As OleDbConnection = Nothing
        Dim cmdCommand As OleDbCommand = Nothing

        Try
            cnData = New OleDbConnection
            cmdCommand = New OleDbCommand

            If connectToData(cnData, "") Then
                ' Only tblFunctionDescription rows are removed here; tblFunctionDescriptionGroup
                ' rows for this type are left in place.
                strSQL = "DELETE * From tblFunctionDescription Where FunctionTypeID=" & Me.FTID
                cmdCommand.CommandText = strSQL
                cmdCommand.Connection = cnData
                cmdCommand.ExecuteNonQuery()
            End If
        Catch ex As Exception
            WriteUnhandledError("CascadeDeletion", "clsFunctionType", ex, "")
        Finally
            disconnectFromData(cnData)
        End Try
    End Sub

    'Return the function type name
    Overrides Function ToString() As String
        ' Lets controls that display the object as text show the type's name.
        Return Me.FunctioneType
    End Function


    'this is raised when the node is removed from a collection because the 
    'object was removed or the Remove method was called on the collection
    Protected Overrides Sub OnRemovedFromCollection(ByVal primaryCollection As Infragistics.Shared.KeyedSubObjectsCollectionBase)
    End Sub

End Class
