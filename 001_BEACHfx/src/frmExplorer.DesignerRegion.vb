Option Explicit On

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinTree
Imports System.ComponentModel.Design
Imports Infragistics.Win

Partial Public Class frmExplorer
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
#End Region

End Class
