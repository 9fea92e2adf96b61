' Stores application options as name/value pairs held in CSLA child objects, with AppOptions
' loading one AppOption per row of the AppOptions table of a dsApplication dataset. An option's
' name is fixed when it is created or read and serves as its identity; only its value can change.
' Looking up a missing name adds a blank option with that name, so lookups always return an item.
Imports System.Data.SqlClient
Imports Csla.Validation

<Serializable()> Public Class AppOption
  Inherits Csla.BusinessBase(Of AppOption)

#Region " Business Methods "

  Private mName As String = ""
  Private mValue As String = ""

  Friend Sub MakeOld()
    MarkOld()
  End Sub

  Protected Overrides Function GetIdValue() As Object
    Return mName
  End Function


  ''' <summary>
  ''' Has no setter; the name is set only by NewAppOption or FetchFromDSRow.
  ''' </summary>
  Public ReadOnly Property Name() As String
    Get
      Return mName
    End Get
  End Property

  Public Property Value() As String
    Get
      Return mValue
    End Get
    Set(ByVal value As String)
      ' Assigning the current value again does not mark the option dirty.
      If mValue <> value Then
        mValue = value
        PropertyHasChanged("Value")
      End If
    End Set
  End Property

#End Region

#Region " Validation Rules "

#End Region

#Region " Factory Methods "

  Private Sub New()
    MarkAsChild()
    ValidationRules.CheckRules()
  End Sub

  Private Sub New(ByVal row As dsApplication.AppOptionsRow)
    MarkAsChild()
    FetchFromDSRow(row)
    ValidationRules.CheckRules()
  End Sub

  ''' <summary>
  ''' The name is written straight to the field because the Name property has no setter; the value
  ''' stays empty.
  ''' </summary>
  Friend Shared Function NewAppOption(Name As String) As AppOption
    Dim Result As AppOption = New AppOption()
    Result.mName = Name
    Return Result
  End Function

  Friend Shared Function GetAppOption(ByVal row As dsApplication.AppOptionsRow) As AppOption
    Return New AppOption(row)
  End Function

#End Region

#Region " Data Access Methods "

  Private Sub FetchFromDSRow(ByVal row As dsApplication.AppOptionsRow)
    mName = row.Name
    ' Concatenating with Nothing yields a String, and a Nothing value becomes an empty string.
    mValue = row.Value & Nothing
    MarkOld()
  End Sub

#End Region

End Class

<Serializable()> Public Class AppOptions
  Inherits Csla.BusinessListBase(Of AppOptions, AppOption)

#Region " Business Methods "

  ''' <summary>
  ''' Marks each option unchanged after a save; DeletedList is left as it is.
  ''' </summary>
  Friend Sub MakeOld()
    For Each item As AppOption In Me
      item.MakeOld()
    Next
  End Sub

  ''' <summary>
  ''' Example: if no option is named "Theme", GetItem("Theme") appends a new option with that name
  ''' and an empty value and returns it, so the result is never Nothing and the list grows by one.
  ''' </summary>
  Public Function GetItem(ByVal Name As String) As AppOption
    For Each item As AppOption In Me
      If item.Name = Name Then
        Return item
      End If
    Next
    ' if we have a name of an AppOption that is not in the list add a blank one with that name
    Dim aol As AppOption
    aol = AppOption.NewAppOption(Name)
    Me.Add(aol)
    Return aol
  End Function

  ''' <summary>
  ''' Throws a plain Exception when the name is already present, keeping names unique within the
  ''' list.
  ''' </summary>
  Friend Function AddAppOption(Name As String, Value As String) As AppOption
    If Not Me.Contains(Name) Then
      Dim item As AppOption = AppOption.NewAppOption(Name)
      item.Value = Value
      Me.Add(item)
      Return item
    Else
      Throw New Exception("List already contains field.")
    End If
  End Function

  Public Function Contains(ByVal Name As String) As Boolean
    For Each item As AppOption In Me
      If item.Name = Name Then
        Return True
      End If
    Next
    Return False
  End Function

#End Region

#Region " Authorization Rules "

#End Region

#Region " Factory Methods "

  Private Sub New()
    MarkAsChild()
    Me.AllowNew = True
  End Sub

  Private Sub New(ByVal table As dsApplication.AppOptionsDataTable)
    MarkAsChild()
    FetchFromDSTable(table)
    ' AllowNew only governs adding through data binding; GetItem and AddAppOption still add items
    ' with Add.
    Me.AllowNew = False
  End Sub

  Friend Shared Function NewAppOptions() As AppOptions
    Return New AppOptions()
  End Function

  Friend Shared Function GetAppOptions(ByVal table As dsApplication.AppOptionsDataTable) As AppOptions
    Return New AppOptions(table)
  End Function

#End Region

#Region " Data Access Methods "

  Private Sub FetchFromDSTable(ByVal table As dsApplication.AppOptionsDataTable)
    Me.RaiseListChangedEvents = False
    For Each row As dsApplication.AppOptionsRow In table
      Me.Add(AppOption.GetAppOption(row))
    Next
    Me.RaiseListChangedEvents = True
  End Sub

#End Region

End Class
