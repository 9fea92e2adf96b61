''' <summary>
''' Typed data set. Per-user settings file: one Main row, the common fields, options and activities.
''' </summary>
Public Class dsApplication
    Inherits DataSet

    ''' <summary>
    ''' The tables are added under the names the properties below look up. ReadFromFile uses
    ''' XmlReadMode.IgnoreSchema, so elements in a file that match none of these tables or columns
    ''' are dropped rather than added.
    ''' </summary>
    Public Sub New()
        DataSetName = "dsApplication"
        Tables.Add(New MainDataTable())
        Tables.Add(New CommonFieldsDataTable())
        Tables.Add(New AppOptionsDataTable())
        Tables.Add(New ActivitysDataTable())
    End Sub

    Public ReadOnly Property Main() As MainDataTable
        Get
            ' Looked up by name on each call; CType throws if a table called Main exists but is of
            ' another type.
            Return CType(Tables("Main"), MainDataTable)
        End Get
    End Property

    Public ReadOnly Property CommonFields() As CommonFieldsDataTable
        Get
            Return CType(Tables("CommonFields"), CommonFieldsDataTable)
        End Get
    End Property

    Public ReadOnly Property AppOptions() As AppOptionsDataTable
        Get
            Return CType(Tables("AppOptions"), AppOptionsDataTable)
        End Get
    End Property

    ''' <summary>
    ''' Activitys.GetActivitys takes this table when it builds the activity list.
    ''' </summary>
    Public ReadOnly Property Activitys() As ActivitysDataTable
        Get
            Return CType(Tables("Activitys"), ActivitysDataTable)
        End Get
    End Property

    Public Class MainDataTable
        Inherits TypedDataTable

        Public Sub New()
            ' Every column is a String, and the table has no key, so nothing stops a file from
            ' holding more than one Main row.
            MyBase.New("Main", _
                New DataColumn("EmailAddress", GetType(String)), _
                New DataColumn("Password", GetType(String)), _
                New DataColumn("SoFTemplate", GetType(String)), _
                New DataColumn("LaytimeTemplate", GetType(String)))
        End Sub

        ''' <summary>
        ''' NewRow builds the row through NewRowFromBuilder, which is why this cast succeeds; the
        ''' row stays detached from the table until AddMainRow adds it.
        ''' </summary>
        Public Function NewMainRow() As MainRow
            Return CType(NewRow(), MainRow)
        End Function

        Public Sub AddMainRow(ByVal row As MainRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' This override makes NewRow and ReadXml create MainRow objects, so every row of this
        ''' table can be cast to MainRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New MainRow(builder)
        End Function

        ''' <summary>
        ''' Reports the row class to the DataTable and must match what NewRowFromBuilder creates.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(MainRow)
        End Function

    End Class

    Public Class MainRow
        Inherits TypedDataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property EmailAddress() As String
            Get
                ' A missing value comes back as Nothing, not as ""; a caller that needs text
                ' appends Nothing, as the work-time fetch does.
                Return GetValue("EmailAddress")
            End Get
            Set(ByVal value As String)
                Me("EmailAddress") = value
            End Set
        End Property

        Public Property Password() As String
            Get
                Return GetValue("Password")
            End Get
            Set(ByVal value As String)
                ' The value is stored as given; the setter neither checks nor changes it.
                Me("Password") = value
            End Set
        End Property

        Public Property SoFTemplate() As String
            Get
                Return GetValue("SoFTemplate")
            End Get
            Set(ByVal value As String)
                Me("SoFTemplate") = value
            End Set
        End Property

        Public Property LaytimeTemplate() As String
            Get
                Return GetValue("LaytimeTemplate")
            End Get
            Set(ByVal value As String)
                Me("LaytimeTemplate") = value
            End Set
        End Property

    End Class

    Public Class CommonFieldsDataTable
        Inherits TypedDataTable

        Public Sub New()
            ' FieldName has no unique constraint or key, so one name can appear in several rows,
            ' and a lookup has to settle which row counts.
            MyBase.New("CommonFields", _
                New DataColumn("FieldName", GetType(String)), _
                New DataColumn("Value", GetType(String)))
        End Sub

        Public Function NewCommonFieldsRow() As CommonFieldsRow
            Return CType(NewRow(), CommonFieldsRow)
        End Function

        Public Sub AddCommonFieldsRow(ByVal row As CommonFieldsRow)
            ' Rows.Add throws if the row already belongs to a table, this one included.
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New CommonFieldsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(CommonFieldsRow)
        End Function

    End Class

    Public Class CommonFieldsRow
        Inherits TypedDataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property FieldName() As String
            Get
                Return GetValue("FieldName")
            End Get
            Set(ByVal value As String)
                Me("FieldName") = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return GetValue("Value")
            End Get
            Set(ByVal value As String)
                Me("Value") = value
            End Set
        End Property

    End Class

    Public Class AppOptionsDataTable
        Inherits TypedDataTable

        Public Sub New()
            ' Name-value pairs held as text; as with CommonFields, Name is not unique.
            MyBase.New("AppOptions", _
                New DataColumn("Name", GetType(String)), _
                New DataColumn("Value", GetType(String)))
        End Sub

        Public Function NewAppOptionsRow() As AppOptionsRow
            Return CType(NewRow(), AppOptionsRow)
        End Function

        Public Sub AddAppOptionsRow(ByVal row As AppOptionsRow)
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New AppOptionsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(AppOptionsRow)
        End Function

    End Class

    Public Class AppOptionsRow
        Inherits TypedDataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Name() As String
            Get
                Return GetValue("Name")
            End Get
            Set(ByVal value As String)
                Me("Name") = value
            End Set
        End Property

        Public Property Value() As String
            Get
                Return GetValue("Value")
            End Get
            Set(ByVal value As String)
                Me("Value") = value
            End Set
        End Property

    End Class

    Public Class ActivitysDataTable
        Inherits TypedDataTable

        ''' <summary>
        ''' A single text column. The table accepts duplicate names, while Activitys.Add rejects a
        ''' duplicate and GetActivitys loads every row as it stands.
        ''' </summary>
        Public Sub New()
            MyBase.New("Activitys", _
                New DataColumn("Activity", GetType(String)))
        End Sub

        Public Function NewActivitysRow() As ActivitysRow
            Return CType(NewRow(), ActivitysRow)
        End Function

        Public Sub AddActivitysRow(ByVal row As ActivitysRow)
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Needed by Activitys.FetchFromDSTable, whose For Each treats each row as an
            ' ActivitysRow.
            Return New ActivitysRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(ActivitysRow)
        End Function

    End Class

    Public Class ActivitysRow
        Inherits TypedDataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Activity() As String
            Get
                ' Activity's FetchFromDSRow copies this result, so a row with no value gives an
                ' Activity whose name is Nothing.
                Return GetValue("Activity")
            End Get
            Set(ByVal value As String)
                Me("Activity") = value
            End Set
        End Property

    End Class

End Class
