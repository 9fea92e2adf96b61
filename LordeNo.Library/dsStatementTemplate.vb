''' <summary>
''' Typed data set. A saved template: its workspace type and body.
''' </summary>
Public Class dsStatementTemplate
    Inherits DataSet

    Public Sub New()
        DataSetName = "dsStatementTemplate"
        ' The table is registered under "Template", the name the Template property reads back.
        Tables.Add(New TemplateDataTable())
    End Sub

    Public ReadOnly Property Template() As TemplateDataTable
        Get
            ' Tables("Template") is always a TemplateDataTable, because the constructor is the
            ' only place that adds it.
            Return CType(Tables("Template"), TemplateDataTable)
        End Get
    End Property

    Public Class TemplateDataTable
        Inherits TypedDataTable

        Public Sub New()
            ' There are two columns: the workspace type stored as an Integer, and the template
            ' text.
            MyBase.New("Template", _
                New DataColumn("WorkspaceType", GetType(Integer)), _
                New DataColumn("Body", GetType(String)))
        End Sub

        Public Function NewTemplateRow() As TemplateRow
            ' NewRow goes through NewRowFromBuilder, so the result is a TemplateRow; it is not
            ' part of the table until AddTemplateRow is called.
            Return CType(NewRow(), TemplateRow)
        End Function

        Public Sub AddTemplateRow(ByVal row As TemplateRow)
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Overriding this makes every row of this table a TemplateRow.
            Return New TemplateRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(TemplateRow)
        End Function

    End Class

    Public Class TemplateRow
        Inherits TypedDataRow

        ''' <summary>
        ''' The constructor is Friend, so outside code gets rows only through NewTemplateRow.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property WorkspaceType() As Integer
            Get
                Return GetValue("WorkspaceType")
            End Get
            Set(ByVal value As Integer)
                ' The string keys in these accessors must stay in step with the DataColumn names
                ' in the table constructor.
                Me("WorkspaceType") = value
            End Set
        End Property

        Public Property Body() As String
            Get
                Return GetValue("Body")
            End Get
            Set(ByVal value As String)
                Me("Body") = value
            End Set
        End Property

    End Class

End Class
