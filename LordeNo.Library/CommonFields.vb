' Groups CommonField items into a child list loaded from a dsLordeNoDocument CommonFields table.
' Lookup, the existence check and the add that rejects duplicates all match on field name. The
' owner calls MakeOld after writing the fields out.
Imports System.Data.SqlClient
Imports Csla.Validation

<Serializable()> Public Class CommonFields
  Inherits Csla.BusinessListBase(Of CommonFields, CommonField)

#Region " Business Methods "

  Friend Sub MakeOld()
    For Each item As CommonField In Me
      item.MakeOld()
    Next
  End Sub

  ''' <summary>
  ''' Unlike AppOptions.GetItem, a missing name returns Nothing rather than adding an item.
  ''' </summary>
  Public Function GetItem(ByVal FieldName As String) As CommonField
    For Each item As CommonField In Me
      If item.FieldName = FieldName Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Throws a plain Exception if the name is already in the list, so field names stay unique.
  ''' </summary>
  Friend Function AddCommonField(ByVal FieldName As String, ByVal Value As String) As CommonField
    If Not Me.Contains(FieldName) Then
      Dim item As CommonField = CommonField.NewCommonField(FieldName)
      item.Value = Value
      Me.Add(item)
      Return item
    Else
      Throw New Exception("List already contains field.")
    End If
  End Function

  Public Function Contains(ByVal Name As String) As Boolean
    For Each item As CommonField In Me
      If item.FieldName = Name Then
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

  Private Sub New(ByVal table As dsLordeNoDocument.CommonFieldsDataTable)
    MarkAsChild()
    FetchFromDSTable(table)
    ' A loaded list refuses additions made through data binding; AddCommonField still adds
    ' directly.
    Me.AllowNew = False
  End Sub

  Friend Shared Function NewCommonFields() As CommonFields
    Return New CommonFields()
  End Function

  Friend Shared Function GetCommonFields(ByVal table As dsLordeNoDocument.CommonFieldsDataTable) As CommonFields
    Return New CommonFields(table)
  End Function

#End Region

#Region " Data Access Methods "

  Private Sub FetchFromDSTable(ByVal table As dsLordeNoDocument.CommonFieldsDataTable)
    ' Change notifications are paused while rows are added and resumed afterwards.
    Me.RaiseListChangedEvents = False
    For Each row As dsLordeNoDocument.CommonFieldsRow In table
      Me.Add(CommonField.GetCommonField(row))
    Next
    Me.RaiseListChangedEvents = True
  End Sub

#End Region

End Class
