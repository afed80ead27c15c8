' Declares the form's OLE DB data adapter and simulation thread with event hookup, and lets the
' form act as a comparer that sorts CellData items by row and then by column.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Math
Imports Infragistics.Win.UltraWinGrid

Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinStatusBar

Imports Gigasoft.ProEssentials.Enums
Imports Gigasoft.ProEssentials

Imports VB = Microsoft.VisualBasic


Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form
    Implements System.Collections.IComparer

#Region "Declarations"
    Private WithEvents daData As OleDbDataAdapter
#End Region

#Region "UltraTree Drag and Drop Properties"

#End Region

#Region "Module Variables"

    Private WithEvents objSimulation As BEACHfx.clsSimulationThread


#End Region

    ''' <summary>
    ''' Orders cells by row first and checks columns only when rows tie. For example, (2,5) against
    ''' (2,3) returns 1, and (1,9) against (2,0) returns -1.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Both arguments must convert to CellData, or the conversion fails.
        Dim Cell1 As CellData = CType(x, CellData)
        Dim Cell2 As CellData = CType(y, CellData)

        If Cell1.RowIndex < Cell2.RowIndex Then
            Return -1
        ElseIf Cell1.RowIndex = Cell2.RowIndex Then
            If Cell1.ColIndex < Cell2.ColIndex Then
                Return -1
            ElseIf Cell1.ColIndex = Cell2.ColIndex Then
                Return 0
            Else
                Return 1
            End If
        Else
            Return 1
        End If
    End Function

End Class
