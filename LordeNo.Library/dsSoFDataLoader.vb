''' <summary>
''' Typed data set. An .sfd file: the MasterLink key of the SOF report to load.
''' </summary>
Public Class dsSoFDataLoader
    Inherits DataSet

    Public Sub New()
        DataSetName = "dsSoFDataLoader"
        ' The table must keep the name "SoFDataLoader", because the SoFDataLoader property looks
        ' it up by that string, and Tables(name) returns Nothing for a name it does not hold.
        Tables.Add(New SoFDataLoaderDataTable())
    End Sub

    Public ReadOnly Property SoFDataLoader() As SoFDataLoaderDataTable
        Get
            ' The cast always succeeds, because the constructor adds a SoFDataLoaderDataTable
            ' under this name.
            Return CType(Tables("SoFDataLoader"), SoFDataLoaderDataTable)
        End Get
    End Property

    Public Class SoFDataLoaderDataTable
        Inherits TypedDataTable

        Public Sub New()
            MyBase.New("SoFDataLoader", _
                New DataColumn("SoFReportPublicKey", GetType(String)))
        End Sub

        Public Function NewSoFDataLoaderRow() As SoFDataLoaderRow
            ' NewRow builds its row through NewRowFromBuilder below, so the cast holds; the row
            ' stays detached until AddSoFDataLoaderRow adds it.
            Return CType(NewRow(), SoFDataLoaderRow)
        End Function

        Public Sub AddSoFDataLoaderRow(ByVal row As SoFDataLoaderRow)
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' This override is what makes NewRow return SoFDataLoaderRow instances.
            Return New SoFDataLoaderRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(SoFDataLoaderRow)
        End Function

    End Class

    Public Class SoFDataLoaderRow
        Inherits TypedDataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property SoFReportPublicKey() As String
            Get
                Return GetValue("SoFReportPublicKey")
            End Get
            Set(ByVal value As String)
                ' The key must match the column name given to the table's constructor.
                Me("SoFReportPublicKey") = value
            End Set
        End Property

    End Class

End Class
