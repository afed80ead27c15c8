''' <summary>
''' What the grids need to know of each table they edit, read at start from the embedded
''' BEACHfx.dsTableInformation.xml: ColumnSettings (size, default, nullable, zero length, unique),
''' PrimaryKeys and ForeignKeys.
''' </summary>
Public Class dsTableInformation
    Inherits DataSet

    Public Sub New()
        MyBase.New("dsTableInformation")

        With Me.Tables.Add("ColumnSettings").Columns
            .Add("TableName", GetType(String))
            .Add("ColumnName", GetType(String))
            .Add("MaxFieldSize", GetType(Integer))
            .Add("DefaultValue", GetType(String))
            .Add("Nullable", GetType(Boolean))
            .Add("AllowZeroLength", GetType(Boolean))
            .Add("UniqueColumn", GetType(Boolean))
        End With
        With Me.Tables.Add("PrimaryKeys").Columns
            .Add("TableName", GetType(String))
            .Add("PrimaryKey", GetType(String))
        End With
        With Me.Tables.Add("ForeignKeys").Columns
            .Add("TableName", GetType(String))
            .Add("ForeignKey", GetType(String))
        End With
    End Sub

End Class
