''' <summary>
''' Interface contract exposing document and template text, initialized with a field list and
''' auto-merge flag, filled by SetText, and rendered against a workspace with a Boolean result.
''' </summary>
Public Interface IStatementUI

  ReadOnly Property Document() As String
  ReadOnly Property Template() As String

  Sub Initialize(ByVal FieldList As List(Of String), ByVal AutoMergeOn As Boolean)
  Sub SetText(ByVal Document As String, ByVal Template As String)

  Function Render(ByVal LordeNoWorkspace As Library.LordeNoWorkspace, ByVal ShowMasterLink As Boolean) As Boolean


End Interface
