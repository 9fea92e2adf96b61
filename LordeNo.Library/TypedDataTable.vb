''' <summary>
''' Base of the tables in the typed data sets (dsApplication, dsLordeNoDocument,
''' dsStatementTemplate, dsSoFDataLoader): a named table with its columns whose rows can be walked
''' with For Each.
''' </summary>
Public MustInherit Class TypedDataTable
    Inherits DataTable
    Implements IEnumerable

    Protected Sub New(ByVal TableName As String, ByVal ParamArray Columns() As DataColumn)
        MyBase.New(TableName)
        Me.Columns.AddRange(Columns)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Rows.GetEnumerator()
    End Function

End Class

''' <summary>
''' Base of the typed rows. A column with no value reads as Nothing, which becomes "" or 0 in the
''' typed properties.
''' </summary>
Public MustInherit Class TypedDataRow
    Inherits DataRow

    Protected Sub New(ByVal rb As DataRowBuilder)
        MyBase.New(rb)
    End Sub

    Protected Function GetValue(ByVal Column As String) As Object
        If IsNull(Column) Then Return Nothing
        Return Me(Column)
    End Function

End Class
