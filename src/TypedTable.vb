''' <summary>
''' The part that every typed table of the data sets shares: its name, and the row class that
''' NewRow makes. Each table adds its own columns.
''' </summary>
Public MustInherit Class TypedTable(Of TRow As DataRow)
    Inherits TypedTableBase(Of TRow)

    Private ReadOnly _newRow As Func(Of DataRowBuilder, TRow)

    Protected Sub New(ByVal tableName As String, ByVal newRow As Func(Of DataRowBuilder, TRow))
        Me.TableName = tableName
        _newRow = newRow
    End Sub

    Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
        Return _newRow(builder)
    End Function

    Protected Overrides Function GetRowType() As Global.System.Type
        Return GetType(TRow)
    End Function
End Class
