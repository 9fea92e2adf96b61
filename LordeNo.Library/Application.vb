' Loads the application's settings (email address, password, two template names, common fields,
' activities and options) from an application.xml dataset and writes them back. Construction
' through GetApplication reads the per-user file under the ApplicationData folder and, if that
' fails, the copy in the program's directory. It then builds the three child lists from the
' dataset tables. IsDirty and IsValid combine this object's state with that of its child lists,
' and SaveToFile uses both to decide whether to write, then marks everything unchanged.
Imports System.Xml
Imports System.Data.SqlClient
Imports Csla.Validation

<Serializable()> Public Class Application
  Inherits Csla.BusinessBase(Of Application)

#Region " Business Methods "

  ''' <summary>
  ''' Only one application object exists per load, so a fixed string serves as its identity.
  ''' </summary>
  Protected Overrides Function GetIdValue() As Object
    Return "Application"
  End Function

  Private mCommonFields As CommonFields
  Private mActivitys As Activitys
  Private mEmailAddress As String = ""
  Private mPassword As String = ""
  Private mSoFTemplate As String = ""
  Private mLaytimeTemplate As String = ""
  ''' <summary>
  ''' The per-user path that both loading and saving use.
  ''' </summary>
  Private mApplicationFilename As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Telmevio\Telmevio Master Suite\application.xml"
  Private mOptions As AppOptions

  Public ReadOnly Property AppOptions() As AppOptions
    Get
      Return mOptions
    End Get
  End Property

  Public ReadOnly Property CommonFields() As CommonFields
    Get
      Return mCommonFields
    End Get
  End Property

  Public ReadOnly Property Activitys() As Activitys
    Get
      Return mActivitys
    End Get
  End Property

  Public Property SoFTemplate() As String
    Get
      Return mSoFTemplate
    End Get
    Set(ByVal value As String)
      mSoFTemplate = value
      PropertyHasChanged("SoFTemplate")
    End Set
  End Property

  Public Property LaytimeTemplate() As String
    Get
      Return mLaytimeTemplate
    End Get
    Set(ByVal value As String)
      mLaytimeTemplate = value
      PropertyHasChanged("LaytimeTemplate")
    End Set
  End Property

  Public Property EmailAddress() As String
    Get
      Return mEmailAddress
    End Get
    Set(ByVal value As String)
      mEmailAddress = value
      PropertyHasChanged("EmailAddress")
    End Set
  End Property

  Public Property Password() As String
    Get
      Return mPassword
    End Get
    Set(ByVal value As String)
      mPassword = value
      PropertyHasChanged("Password")
    End Set
  End Property

  ''' <summary>
  ''' Valid only when this object and each of its three child lists are valid; checking stops at the
  ''' first failure.
  ''' </summary>
  Public Overrides ReadOnly Property IsValid() As Boolean
    Get
      If Not MyBase.IsValid Then Return False
      If Not mCommonFields.IsValid Then Return False
      If Not mActivitys.IsValid Then Return False
      If Not mOptions.IsValid Then Return False
      Return True
    End Get
  End Property

  ''' <summary>
  ''' An edit to any child list makes the whole application dirty, which SaveToFile relies on to
  ''' decide whether to write.
  ''' </summary>
  Public Overrides ReadOnly Property IsDirty() As Boolean
    Get
      If MyBase.IsDirty Then
        Return True
      End If
      If mCommonFields.IsDirty Then
        Return True
      End If
      If mActivitys.IsDirty Then
        Return True
      End If
      If mOptions.IsDirty Then
        Return True
      End If

      Return False
    End Get
  End Property

#End Region

#Region " Validation Rules "

#End Region

#Region " Authorization Rules "
#End Region

#Region " Factory Methods "

  Private Sub New()
    Dim errorDetected As Boolean
    Dim ds As dsApplication
    errorDetected = False
    Try
      ds = Utilities.ReadFromApplicationFile(mApplicationFilename)
    Catch ex As Exception
      ' When the per-user file cannot be read, the copy beside the executable is used and the
      ' fallback is remembered so it can be written to the per-user path below. If this read fails
      ' too, its exception goes to the caller.
      Try
        ds = Utilities.ReadFromApplicationFile(My.Application.Info.DirectoryPath & "\application.xml")
        errorDetected = True
      Catch ex2 As Exception
        Throw ex2
      End Try
    End Try
    mActivitys = Activitys.GetActivitys(ds.Activitys)
    ' CommonFields is built from dsLordeNoDocument's table type, so the rows are merged from the
    ' dsApplication table into an empty table of that type.
    Dim commonFieldsTable As New dsLordeNoDocument.CommonFieldsDataTable
    commonFieldsTable.Merge(ds.CommonFields)
    mCommonFields = CommonFields.GetCommonFields(commonFieldsTable)

    Dim tbl As dsApplication.MainDataTable = ds.Main
    ' The scalar settings come from the first row of Main, so that table must hold at least one
    ' row.
    Dim row As dsApplication.MainRow = tbl.Rows(0)
    mEmailAddress = row.EmailAddress
    mPassword = row.Password
    mLaytimeTemplate = row.LaytimeTemplate
    mSoFTemplate = row.SoFTemplate
    mOptions = AppOptions.GetAppOptions(ds.AppOptions)

    If errorDetected Then
      ' Writes the fallback data to the per-user path, subject to SaveToFile's dirty and valid
      ' check.
      SaveToFile()
    End If

    ' Marks the freshly loaded object unchanged so it starts out clean.
    MarkOld()
  End Sub

  Public Shared Function GetApplication() As Application
    Return New Application()
  End Function

#End Region

#Region " Data Access Methods "

  Public Sub SaveToFile()
    ' Nothing is written when there are no changes or when any part is invalid.
    If Not IsDirty OrElse Not IsValid Then Exit Sub
    ' A new dataset is filled from the current state, so items removed from the lists are simply
    ' not written.
    Dim applicationData As dsApplication = New dsApplication

    Dim applicationRow As dsApplication.MainRow = applicationData.Main.NewMainRow()
    applicationRow.EmailAddress = mEmailAddress
    applicationRow.Password = mPassword
    applicationRow.SoFTemplate = mSoFTemplate
    applicationRow.LaytimeTemplate = mLaytimeTemplate
    applicationData.Main.AddMainRow(applicationRow)

    Dim cmnFld As CommonField
    Dim cmnFldRow As dsApplication.CommonFieldsRow
    For Each cmnFld In mCommonFields
      cmnFldRow = applicationData.CommonFields.NewCommonFieldsRow
      cmnFldRow.FieldName = cmnFld.FieldName
      cmnFldRow.Value = cmnFld.Value
      applicationData.CommonFields.AddCommonFieldsRow(cmnFldRow)
    Next

    Dim ao As AppOption
    Dim aoRow As dsApplication.AppOptionsRow
    For Each ao In mOptions
      aoRow = applicationData.AppOptions.NewAppOptionsRow
      aoRow.Name = ao.Name
      aoRow.Value = ao.Value
      applicationData.AppOptions.AddAppOptionsRow(aoRow)
    Next

    Dim act As Activity
    Dim actRow As dsApplication.ActivitysRow
    For Each act In mActivitys
      actRow = applicationData.Activitys.NewActivitysRow
      actRow.Activity = act.Activity
      applicationData.Activitys.AddActivitysRow(actRow)
    Next
    ' The lists and this object are marked unchanged only after the write. If saving throws, they
    ' stay dirty and a later save tries again.
    Utilities.SaveToBinaryFile(applicationData, mApplicationFilename)
    mOptions.MakeOld()
    mActivitys.MakeOld()
    mCommonFields.MakeOld()
    MarkOld()

  End Sub

#End Region

End Class
