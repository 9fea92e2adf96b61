''' <summary>
''' Typed data set. A saved statement: one WorkspaceFields row (dates as ticks), its common fields and work times.
''' </summary>
Public Class dsLordeNoDocument
    Inherits DataSet

    ''' <summary>
    ''' The table names here are the ones the properties look up and the ones ReadXml matches in a
    ''' file, so renaming one loses that table's data on read.
    ''' </summary>
    Public Sub New()
        DataSetName = "dsLordeNoDocument"
        Tables.Add(New WorkspaceFieldsDataTable())
        Tables.Add(New CommonFieldsDataTable())
        Tables.Add(New WorkTimesDataTable())
    End Sub

    Public ReadOnly Property WorkspaceFields() As WorkspaceFieldsDataTable
        Get
            ' Resolved by name on every call; gives Nothing if the table has been removed from the
            ' set.
            Return CType(Tables("WorkspaceFields"), WorkspaceFieldsDataTable)
        End Get
    End Property

    Public ReadOnly Property CommonFields() As CommonFieldsDataTable
        Get
            Return CType(Tables("CommonFields"), CommonFieldsDataTable)
        End Get
    End Property

    Public ReadOnly Property WorkTimes() As WorkTimesDataTable
        Get
            ' The work-time list is built from this table; WorkTime's FetchFromDSRow turns each
            ' column back into a value.
            Return CType(Tables("WorkTimes"), WorkTimesDataTable)
        End Get
    End Property

    Public Class WorkspaceFieldsDataTable
        Inherits TypedDataTable

        Public Sub New()
            ' Each column has a .NET type, and ReadXml converts the file's text to it. No column
            ' has a default value, so a column absent from a file stays empty and its property
            ' reads as 0, False or Nothing.
            MyBase.New("WorkspaceFields", _
                New DataColumn("VesselOnDemurrageOverride", GetType(Long)), _
                New DataColumn("StatementTemplate", GetType(String)), _
                New DataColumn("WorkspaceType", GetType(Integer)), _
                New DataColumn("DemurrageRate", GetType(Decimal)), _
                New DataColumn("DespatchRate", GetType(Decimal)), _
                New DataColumn("CargoQuantity", GetType(Decimal)), _
                New DataColumn("CargoRate", GetType(Decimal)), _
                New DataColumn("DemurrageID", GetType(String)), _
                New DataColumn("FreeTimeEndID", GetType(String)), _
                New DataColumn("FreeTimeDays", GetType(Integer)), _
                New DataColumn("FreeTimeHours", GetType(Integer)), _
                New DataColumn("FreeTimeMinutes", GetType(Integer)), _
                New DataColumn("FreeTimeEndOverride", GetType(Long)), _
                New DataColumn("AmountDueOverride", GetType(Decimal)), _
                New DataColumn("OverrideAmountDue", GetType(Boolean)), _
                New DataColumn("TimeAllowed", GetType(Decimal)), _
                New DataColumn("TimeUsed", GetType(Decimal)), _
                New DataColumn("TimeLost", GetType(Decimal)), _
                New DataColumn("AmountDue", GetType(Decimal)), _
                New DataColumn("FreeTimeAllowed", GetType(Decimal)), _
                New DataColumn("FreeTimeUsed", GetType(Decimal)), _
                New DataColumn("SoFReportPrivateKey", GetType(String)), _
                New DataColumn("SoFReportPublicKey", GetType(String)), _
                New DataColumn("DataFormatVersion", GetType(Integer)), _
                New DataColumn("RecalculateNeeded", GetType(Boolean)), _
                New DataColumn("StatementDocument", GetType(String)), _
                New DataColumn("SplitTimes", GetType(Boolean)), _
                New DataColumn("AllCaps", GetType(Boolean)), _
                New DataColumn("DocumentChanged", GetType(Boolean)), _
                New DataColumn("WorkTimesChanged", GetType(Boolean)), _
                New DataColumn("CalculationChanged", GetType(Boolean)))
        End Sub

        Public Function NewWorkspaceFieldsRow() As WorkspaceFieldsRow
            ' The row comes from NewRowFromBuilder below and stays detached until
            ' AddWorkspaceFieldsRow.
            Return CType(NewRow(), WorkspaceFieldsRow)
        End Function

        Public Sub AddWorkspaceFieldsRow(ByVal row As WorkspaceFieldsRow)
            ' Nothing here keeps the table to one row; a second Add is accepted.
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Makes both NewRow and ReadXml produce WorkspaceFieldsRow objects.
            Return New WorkspaceFieldsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            ' Must name the same class that NewRowFromBuilder creates.
            Return GetType(WorkspaceFieldsRow)
        End Function

    End Class

    Public Class WorkspaceFieldsRow
        Inherits TypedDataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property VesselOnDemurrageOverride() As Long
            Get
                ' An empty value and a stored 0 both read as 0, so a caller cannot tell an unset
                ' override from one set to zero.
                Return GetValue("VesselOnDemurrageOverride")
            End Get
            Set(ByVal value As Long)
                Me("VesselOnDemurrageOverride") = value
            End Set
        End Property

        Public Property StatementTemplate() As String
            Get
                ' Returns Nothing, not "", when the file holds no value.
                Return GetValue("StatementTemplate")
            End Get
            Set(ByVal value As String)
                Me("StatementTemplate") = value
            End Set
        End Property

        Public Property WorkspaceType() As Integer
            Get
                Return GetValue("WorkspaceType")
            End Get
            Set(ByVal value As Integer)
                Me("WorkspaceType") = value
            End Set
        End Property

        Public Property DemurrageRate() As Decimal
            Get
                ' Every Decimal getter reads an empty cell as 0, so rates, quantities and amounts
                ' default to zero instead of failing.
                Return GetValue("DemurrageRate")
            End Get
            Set(ByVal value As Decimal)
                Me("DemurrageRate") = value
            End Set
        End Property

        Public Property DespatchRate() As Decimal
            Get
                Return GetValue("DespatchRate")
            End Get
            Set(ByVal value As Decimal)
                Me("DespatchRate") = value
            End Set
        End Property

        Public Property CargoQuantity() As Decimal
            Get
                Return GetValue("CargoQuantity")
            End Get
            Set(ByVal value As Decimal)
                Me("CargoQuantity") = value
            End Set
        End Property

        Public Property CargoRate() As Decimal
            Get
                Return GetValue("CargoRate")
            End Get
            Set(ByVal value As Decimal)
                Me("CargoRate") = value
            End Set
        End Property

        Public Property DemurrageID() As String
            Get
                Return GetValue("DemurrageID")
            End Get
            Set(ByVal value As String)
                Me("DemurrageID") = value
            End Set
        End Property

        Public Property FreeTimeEndID() As String
            Get
                Return GetValue("FreeTimeEndID")
            End Get
            Set(ByVal value As String)
                Me("FreeTimeEndID") = value
            End Set
        End Property

        Public Property FreeTimeDays() As Integer
            Get
                ' Days, hours and minutes are separate Integer columns. Nothing here limits hours
                ' to 0–23 or minutes to 0–59, so a value such as 90 minutes is written and read
                ' back unchanged.
                Return GetValue("FreeTimeDays")
            End Get
            Set(ByVal value As Integer)
                Me("FreeTimeDays") = value
            End Set
        End Property

        Public Property FreeTimeHours() As Integer
            Get
                Return GetValue("FreeTimeHours")
            End Get
            Set(ByVal value As Integer)
                Me("FreeTimeHours") = value
            End Set
        End Property

        Public Property FreeTimeMinutes() As Integer
            Get
                Return GetValue("FreeTimeMinutes")
            End Get
            Set(ByVal value As Integer)
                Me("FreeTimeMinutes") = value
            End Set
        End Property

        Public Property FreeTimeEndOverride() As Long
            Get
                ' Like VesselOnDemurrageOverride, an empty cell reads as 0.
                Return GetValue("FreeTimeEndOverride")
            End Get
            Set(ByVal value As Long)
                Me("FreeTimeEndOverride") = value
            End Set
        End Property

        Public Property AmountDueOverride() As Decimal
            Get
                ' Read on its own; nothing in this row ties it to OverrideAmountDue, so the caller
                ' has to check the flag.
                Return GetValue("AmountDueOverride")
            End Get
            Set(ByVal value As Decimal)
                Me("AmountDueOverride") = value
            End Set
        End Property

        Public Property OverrideAmountDue() As Boolean
            Get
                ' A file without this column reads as False, so the override counts as off unless
                ' True was saved.
                Return GetValue("OverrideAmountDue")
            End Get
            Set(ByVal value As Boolean)
                Me("OverrideAmountDue") = value
            End Set
        End Property

        Public Property TimeAllowed() As Decimal
            Get
                ' The totals in this row are only stored values; this class does not recompute
                ' them from the work times.
                Return GetValue("TimeAllowed")
            End Get
            Set(ByVal value As Decimal)
                Me("TimeAllowed") = value
            End Set
        End Property

        Public Property TimeUsed() As Decimal
            Get
                Return GetValue("TimeUsed")
            End Get
            Set(ByVal value As Decimal)
                Me("TimeUsed") = value
            End Set
        End Property

        Public Property TimeLost() As Decimal
            Get
                Return GetValue("TimeLost")
            End Get
            Set(ByVal value As Decimal)
                Me("TimeLost") = value
            End Set
        End Property

        Public Property AmountDue() As Decimal
            Get
                Return GetValue("AmountDue")
            End Get
            Set(ByVal value As Decimal)
                Me("AmountDue") = value
            End Set
        End Property

        Public Property FreeTimeAllowed() As Decimal
            Get
                Return GetValue("FreeTimeAllowed")
            End Get
            Set(ByVal value As Decimal)
                Me("FreeTimeAllowed") = value
            End Set
        End Property

        Public Property FreeTimeUsed() As Decimal
            Get
                Return GetValue("FreeTimeUsed")
            End Get
            Set(ByVal value As Decimal)
                Me("FreeTimeUsed") = value
            End Set
        End Property

        Public Property SoFReportPrivateKey() As String
            Get
                Return GetValue("SoFReportPrivateKey")
            End Get
            Set(ByVal value As String)
                Me("SoFReportPrivateKey") = value
            End Set
        End Property

        Public Property SoFReportPublicKey() As String
            Get
                ' Both key columns are plain strings, with no check on their format here.
                Return GetValue("SoFReportPublicKey")
            End Get
            Set(ByVal value As String)
                Me("SoFReportPublicKey") = value
            End Set
        End Property

        Public Property DataFormatVersion() As Integer
            Get
                ' A file written without this column reads as 0, so 0 stands for both an explicit
                ' 0 and an absent value.
                Return GetValue("DataFormatVersion")
            End Get
            Set(ByVal value As Integer)
                Me("DataFormatVersion") = value
            End Set
        End Property

        Public Property RecalculateNeeded() As Boolean
            Get
                ' An absent value reads as False.
                Return GetValue("RecalculateNeeded")
            End Get
            Set(ByVal value As Boolean)
                Me("RecalculateNeeded") = value
            End Set
        End Property

        Public Property StatementDocument() As String
            Get
                Return GetValue("StatementDocument")
            End Get
            Set(ByVal value As String)
                Me("StatementDocument") = value
            End Set
        End Property

        Public Property SplitTimes() As Boolean
            Get
                Return GetValue("SplitTimes")
            End Get
            Set(ByVal value As Boolean)
                Me("SplitTimes") = value
            End Set
        End Property

        Public Property AllCaps() As Boolean
            Get
                Return GetValue("AllCaps")
            End Get
            Set(ByVal value As Boolean)
                Me("AllCaps") = value
            End Set
        End Property

        Public Property DocumentChanged() As Boolean
            Get
                ' The three Changed flags follow the same rule as the other Boolean columns: an
                ' absent value reads as False.
                Return GetValue("DocumentChanged")
            End Get
            Set(ByVal value As Boolean)
                Me("DocumentChanged") = value
            End Set
        End Property

        Public Property WorkTimesChanged() As Boolean
            Get
                Return GetValue("WorkTimesChanged")
            End Get
            Set(ByVal value As Boolean)
                Me("WorkTimesChanged") = value
            End Set
        End Property

        Public Property CalculationChanged() As Boolean
            Get
                Return GetValue("CalculationChanged")
            End Get
            Set(ByVal value As Boolean)
                Me("CalculationChanged") = value
            End Set
        End Property

    End Class

    Public Class CommonFieldsDataTable
        Inherits TypedDataTable

        Public Sub New()
            ' A separate nested class from dsApplication's CommonFieldsDataTable with the same two
            ' columns. A row belongs to one table only, so moving values between the two data sets
            ' means copying FieldName and Value into a new row.
            MyBase.New("CommonFields", _
                New DataColumn("FieldName", GetType(String)), _
                New DataColumn("Value", GetType(String)))
        End Sub

        ''' <summary>
        ''' Valid because NewRowFromBuilder below creates CommonFieldsRow objects.
        ''' </summary>
        Public Function NewCommonFieldsRow() As CommonFieldsRow
            Return CType(NewRow(), CommonFieldsRow)
        End Function

        Public Sub AddCommonFieldsRow(ByVal row As CommonFieldsRow)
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
                ' Nothing when empty, and names may repeat across rows, so a lookup by FieldName
                ' has to allow for both.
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

    Public Class WorkTimesDataTable
        Inherits TypedDataTable

        Public Sub New()
            ' ID holds a Guid as text and OnStatement a Boolean as text, while TimeStart, TimeEnd
            ' and StatementEndTime are Long ticks; WorkTime's fetch converts each of these back.
            MyBase.New("WorkTimes", _
                New DataColumn("ID", GetType(String)), _
                New DataColumn("TimeStart", GetType(Long)), _
                New DataColumn("TimeEnd", GetType(Long)), _
                New DataColumn("Activity", GetType(String)), _
                New DataColumn("Remarks", GetType(String)), _
                New DataColumn("OnStatement", GetType(String)), _
                New DataColumn("StatementText", GetType(String)), _
                New DataColumn("LaytimePercent", GetType(Decimal)), _
                New DataColumn("FreeTimePercent", GetType(Decimal)), _
                New DataColumn("StatementEndTime", GetType(Long)), _
                New DataColumn("TimeUsed", GetType(Decimal)), _
                New DataColumn("RunningTimeUsed", GetType(Decimal)), _
                New DataColumn("SortPriority", GetType(Long)), _
                New DataColumn("TimeRemaining", GetType(Decimal)))
        End Sub

        Public Function NewWorkTimesRow() As WorkTimesRow
            Return CType(NewRow(), WorkTimesRow)
        End Function

        Public Sub AddWorkTimesRow(ByVal row As WorkTimesRow)
            ' Rows keep the order they are added in; any other order, such as by SortPriority, is
            ' left to the caller.
            Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            ' Lets the WorkTimes list treat each row of this table as a WorkTimesRow when it
            ' loads.
            Return New WorkTimesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(WorkTimesRow)
        End Function

    End Class

    Public Class WorkTimesRow
        Inherits TypedDataRow

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property ID() As String
            Get
                ' The work-time fetch parses this with New Guid, so the text must be in a form
                ' Guid accepts, such as 32 hexadecimal digits with hyphens.
                Return GetValue("ID")
            End Get
            Set(ByVal value As String)
                Me("ID") = value
            End Set
        End Property

        Public Property TimeStart() As Long
            Get
                Return GetValue("TimeStart")
            End Get
            Set(ByVal value As Long)
                Me("TimeStart") = value
            End Set
        End Property

        Public Property TimeEnd() As Long
            Get
                ' TimeEnd minus TimeStart is the length in ticks: a difference of 36,000,000,000
                ' is one hour. Nothing here checks that TimeEnd comes after TimeStart.
                Return GetValue("TimeEnd")
            End Get
            Set(ByVal value As Long)
                Me("TimeEnd") = value
            End Set
        End Property

        Public Property Activity() As String
            Get
                Return GetValue("Activity")
            End Get
            Set(ByVal value As String)
                Me("Activity") = value
            End Set
        End Property

        Public Property Remarks() As String
            Get
                Return GetValue("Remarks")
            End Get
            Set(ByVal value As String)
                Me("Remarks") = value
            End Set
        End Property

        Public Property OnStatement() As String
            Get
                ' Kept as a String. The setter stores whatever text it gets, and the fetch's CBool
                ' throws on text that is neither a Boolean nor a number.
                Return GetValue("OnStatement")
            End Get
            Set(ByVal value As String)
                Me("OnStatement") = value
            End Set
        End Property

        Public Property StatementText() As String
            Get
                Return GetValue("StatementText")
            End Get
            Set(ByVal value As String)
                Me("StatementText") = value
            End Set
        End Property

        Public Property LaytimePercent() As Decimal
            Get
                ' Read as 0 when empty; nothing here bounds it to 0–100.
                Return GetValue("LaytimePercent")
            End Get
            Set(ByVal value As Decimal)
                Me("LaytimePercent") = value
            End Set
        End Property

        Public Property FreeTimePercent() As Decimal
            Get
                Return GetValue("FreeTimePercent")
            End Get
            Set(ByVal value As Decimal)
                Me("FreeTimePercent") = value
            End Set
        End Property

        Public Property StatementEndTime() As Long
            Get
                ' Ticks, like TimeStart and TimeEnd.
                Return GetValue("StatementEndTime")
            End Get
            Set(ByVal value As Long)
                Me("StatementEndTime") = value
            End Set
        End Property

        Public Property TimeUsed() As Decimal
            Get
                ' TimeUsed and RunningTimeUsed are stored separately. This row computes neither
                ' from the other, so they agree only if the writer kept them in step.
                Return GetValue("TimeUsed")
            End Get
            Set(ByVal value As Decimal)
                Me("TimeUsed") = value
            End Set
        End Property

        Public Property RunningTimeUsed() As Decimal
            Get
                Return GetValue("RunningTimeUsed")
            End Get
            Set(ByVal value As Decimal)
                Me("RunningTimeUsed") = value
            End Set
        End Property

        Public Property SortPriority() As Long
            Get
                ' A Long like the tick columns, but the fetch copies it straight into the line
                ' without turning it into a Date.
                Return GetValue("SortPriority")
            End Get
            Set(ByVal value As Long)
                Me("SortPriority") = value
            End Set
        End Property

        Public Property TimeRemaining() As Decimal
            Get
                Return GetValue("TimeRemaining")
            End Get
            Set(ByVal value As Decimal)
                Me("TimeRemaining") = value
            End Set
        End Property

    End Class

End Class
