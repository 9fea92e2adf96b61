' Keeps the list of activity names as CSLA child objects. Activitys is filled from the Activitys
' table of a dsApplication dataset, one Activity per row. It lets callers look up, check and add
' names, and each name also serves as the item's identity. The owning object reads and writes
' these items. After saving, it calls Activitys.MakeOld so that neither the items nor the pending
' removals count as changes.
Imports System.Data.SqlClient
Imports Csla.Validation

<Serializable()> Public Class Activity
  Inherits Csla.BusinessBase(Of Activity)

#Region " Business Methods "

  Private mActivity As String = ""

  ''' <summary>
  ''' Lets the owning list reset this item to existing and unchanged once its data has been written
  ''' out.
  ''' </summary>
  Friend Sub MakeOld()
    MarkOld()
  End Sub

  Protected Overrides Function GetIdValue() As Object
    Return mActivity
  End Function


  Public Property Activity() As String
    Get
      Return mActivity
    End Get
    Set(ByVal value As String)
      ' PropertyHasChanged runs even when the same text is assigned again, so any assignment marks
      ' the item dirty.
      mActivity = value
      PropertyHasChanged("Activity")
    End Set
  End Property

#End Region

#Region " Validation Rules "

#End Region

#Region " Factory Methods "

  Private Sub New()
    ' Child objects are saved through their parent, not on their own.
    MarkAsChild()
    ValidationRules.CheckRules()
  End Sub

  Private Sub New(ByVal row As dsApplication.ActivitysRow)
    MarkAsChild()
    FetchFromDSRow(row)
    ValidationRules.CheckRules()
  End Sub

  Friend Shared Function NewActivity() As Activity
    Return New Activity()
  End Function

  Friend Shared Function GetActivity(ByVal row As dsApplication.ActivitysRow) As Activity
    Return New Activity(row)
  End Function

#End Region

#Region " Data Access Methods "

  Private Sub FetchFromDSRow(ByVal row As dsApplication.ActivitysRow)
    mActivity = row.Activity
    ' Loaded items start out as existing and unchanged, so a freshly read list does not report
    ' itself dirty.
    MarkOld()
  End Sub

#End Region

End Class

<Serializable()> Public Class Activitys
  Inherits Csla.BusinessListBase(Of Activitys, Activity)

#Region " Business Methods "

  Friend Sub MakeOld()
    For Each item As Activity In Me
      item.MakeOld()
    Next
    ' Clearing DeletedList drops the record of removed items, so after a save the list's dirty
    ' state depends only on the items it still holds.
    DeletedList.Clear()
  End Sub

  ''' <summary>
  ''' Linear search that returns the first item whose name matches, or Nothing when none does.
  ''' </summary>
  Public Function GetItem(ByVal Activity As String) As Activity
    For Each item As Activity In Me
      If item.Activity = Activity Then
        Return item
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Used when data binding asks for a new row; the new item starts with an empty name.
  ''' </summary>
  Protected Overrides Function AddNewCore() As Object
    Dim item As Activity = Activity.NewActivity
    Me.Add(item)
    Return item
  End Function

  ''' <summary>
  ''' Example: with "Loading" present, Add("Loading") throws, while Add("Sailing") creates a new
  ''' item, sets its name and appends it.
  ''' </summary>
  Public Overloads Function Add(ByVal Actvty As String) As Activity
    If Not Me.Contains(Actvty) Then
      Dim item As Activity = Activity.NewActivity
      item.Activity = Actvty
      Me.Add(item)
      Return item
    Else
      Throw New Exception("Activity is already in the list.")
    End If
  End Function

  Public Function Contains(ByVal Activity As String) As Boolean
    For Each item As Activity In Me
      If item.Activity = Activity Then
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

  Private Sub New(ByVal table As dsApplication.ActivitysDataTable)
    MarkAsChild()
    FetchFromDSTable(table)
    Me.AllowNew = True
    Me.AllowRemove = True
  End Sub

  Friend Shared Function NewActivitys() As Activitys
    Return New Activitys()
  End Function

  Friend Shared Function GetActivitys(ByVal table As dsApplication.ActivitysDataTable) As Activitys
    Return New Activitys(table)
  End Function

#End Region

#Region " Data Access Methods "

  Private Sub FetchFromDSTable(ByVal table As dsApplication.ActivitysDataTable)
    ' List change notifications are switched off during the bulk load and back on after it, so
    ' bound controls are not notified once per row.
    Me.RaiseListChangedEvents = False
    If table.Rows.Count > 0 Then
      For Each row As dsApplication.ActivitysRow In table
        Me.Add(Activity.GetActivity(row))
      Next
    End If
    Me.RaiseListChangedEvents = True
  End Sub

#End Region

End Class
