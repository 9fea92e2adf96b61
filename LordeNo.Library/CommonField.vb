' Holds one named field value as a CSLA child object read from the CommonFields table of a
' dsLordeNoDocument dataset; the field name is its identity and cannot change after creation.
Imports System.Data.SqlClient
Imports Csla.Validation


<Serializable()> Public Class CommonField
  Inherits Csla.BusinessBase(Of CommonField)

#Region " Business Methods "

  Private mFieldName As String = ""
  Private mValue As String = ""

  Friend Sub MakeOld()
    MarkOld()
  End Sub

  Protected Overrides Function GetIdValue() As Object
    Return mFieldName
  End Function


  Public ReadOnly Property FieldName() As String
    Get
      Return mFieldName
    End Get
  End Property

  Public Property Value() As String
    Get
      Return mValue
    End Get
    Set(ByVal value As String)
      ' Every assignment flags a change, even when the value is the same.
      mValue = value
      PropertyHasChanged("Value")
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

  ''' <summary>
  ''' Reads from the dsLordeNoDocument row type, not from dsApplication.
  ''' </summary>
  Private Sub New(ByVal row As dsLordeNoDocument.CommonFieldsRow)
    MarkAsChild()
    FetchFromDSRow(row)
    ValidationRules.CheckRules()
  End Sub

  ''' <summary>
  ''' Sets the name directly because FieldName has no setter; the value starts empty.
  ''' </summary>
  Friend Shared Function NewCommonField(ByVal FieldName As String) As CommonField
    Dim Result As CommonField = New CommonField()
    Result.mFieldName = FieldName
    Return Result
  End Function

  Friend Shared Function GetCommonField(ByVal row As dsLordeNoDocument.CommonFieldsRow) As CommonField
    Return New CommonField(row)
  End Function

#End Region

#Region " Data Access Methods "

  Private Sub FetchFromDSRow(ByVal row As dsLordeNoDocument.CommonFieldsRow)
    mFieldName = row.FieldName
    ' Concatenating with Nothing gives a String, and a Nothing value becomes an empty string.
    mValue = row.Value & Nothing
    MarkOld()
  End Sub

#End Region

End Class
