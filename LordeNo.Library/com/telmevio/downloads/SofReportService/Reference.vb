Option Strict On
Option Explicit On


Namespace com.telmevio.downloads.SofReportService
    
    ''' <summary>
    ''' Handler for the completion event of the asynchronous CreateOrUpdateSofReport web service
    ''' call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub CreateOrUpdateSofReportCompletedEventHandler(ByVal sender As Object, ByVal e As CreateOrUpdateSofReportCompletedEventArgs)
    
    ''' <summary>
    ''' Same, for the asynchronous LoadSofReport call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408")>  _
    Public Delegate Sub LoadSofReportCompletedEventHandler(ByVal sender As Object, ByVal e As LoadSofReportCompletedEventArgs)
    
    
    ''' <summary>
    ''' MasterLink client: stores an SOF report on the Telmevio repository and loads one back by its
    ''' public key. The address comes from the Library setting.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SofReportServiceSoap", [Namespace]:="http://downloads.telmevio.com/")>  _
    Partial Public Class SofReportService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Each instance carries its own Url and the other client settings of the SOAP base class,
        ''' which a caller may change on the instance before making a call.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' The setting is read once, here. Changing it later does not move an existing
            ' instance, but assigning Url on the instance does.
            Me.Url = Global.LordeNo.Library.My.MySettings.Default.LordeNo_Library_com_telmevio_downloads_SofReportService_SofReportService
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://downloads.telmevio.com/CreateOrUpdateSofReport", RequestNamespace:="http://downloads.telmevio.com/", ResponseNamespace:="http://downloads.telmevio.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreateOrUpdateSofReport(ByVal report As SofReport) As SofReportResponse
            ' Invoke serializes the report into a document/literal SOAP body wrapped in a
            ' CreateOrUpdateSofReport element, posts it and returns the reply's out values. A SOAP
            ' fault or transport failure is thrown from here rather than returned.
            Dim results() As Object = Me.Invoke("CreateOrUpdateSofReport", New Object() {report})
            ' The first out value is the method's return value. Under Option Strict the Object
            ' must be cast explicitly to the response type.
            Return CType(results(0),SofReportResponse)
        End Function
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://downloads.telmevio.com/LoadSofReport", RequestNamespace:="http://downloads.telmevio.com/", ResponseNamespace:="http://downloads.telmevio.com/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LoadSofReport(ByVal publicKey As String) As SofReportResponse
            ' The key is not checked here, so its handling is left to the service.
            Dim results() As Object = Me.Invoke("LoadSofReport", New Object() {publicKey})
            ' Loads return the same SofReportResponse shape as saves, so callers read Errors and
            ' SofReport in the same way after either call.
            Return CType(results(0),SofReportResponse)
        End Function
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://downloads.telmevio.com/")>  _
    Partial Public Class SofReport
        
        ''' <summary>
        ''' The serializer reads and writes the public properties below, not these private fields,
        ''' so each XML element takes its property's name.
        ''' </summary>
        Private sofReportPublicKeyField As String
        
        Private sofReportPrivateKeyField As String
        
        ''' <summary>
        ''' As a value type it is always written, as 0 when never set, so a reader cannot tell an
        ''' unset version from version 0.
        ''' </summary>
        Private dataFormatVersionField As Integer
        
        ''' <summary>
        ''' Inside this namespace WorkTime names the plain wire class below, not the business line
        ''' of the same name in the library, so values must be copied across member by member.
        ''' </summary>
        Private workTimesField As WorkTime()
        
        Public Property SofReportPublicKey() As String
            Get
                Return Me.sofReportPublicKeyField
            End Get
            Set
                Me.sofReportPublicKeyField = value
            End Set
        End Property
        
        Public Property SofReportPrivateKey() As String
            Get
                Return Me.sofReportPrivateKeyField
            End Get
            Set
                Me.sofReportPrivateKeyField = value
            End Set
        End Property
        
        Public Property DataFormatVersion() As Integer
            Get
                Return Me.dataFormatVersionField
            End Get
            Set
                Me.dataFormatVersionField = value
            End Set
        End Property
        
        ''' <summary>
        ''' An array left as Nothing is omitted from the XML, while an empty array is written as an
        ''' empty element.
        ''' </summary>
        Public Property WorkTimes() As WorkTime()
            Get
                Return Me.workTimesField
            End Get
            Set
                Me.workTimesField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://downloads.telmevio.com/")>  _
    Partial Public Class WorkTime
        
        ''' <summary>
        ''' The wire line has five fields: Activity, Remarks, SortPriority and the two time strings.
        ''' The business line's statement, percent and running-total values have no member here and
        ''' are not sent.
        ''' </summary>
        Private activityField As String
        
        Private remarksField As String
        
        ''' <summary>
        ''' This is a Long, like the business line's SortPriority, so its day-and-second priorities
        ''' fit without narrowing.
        ''' </summary>
        Private sortPriorityField As Long
        
        ''' <summary>
        ''' Times travel as text, so their format is set by whoever fills these strings. Nothing
        ''' here parses or checks them.
        ''' </summary>
        Private startTimeStringField As String
        
        Private endTimeStringField As String
        
        Public Property Activity() As String
            Get
                Return Me.activityField
            End Get
            Set
                Me.activityField = value
            End Set
        End Property
        
        Public Property Remarks() As String
            Get
                Return Me.remarksField
            End Get
            Set
                Me.remarksField = value
            End Set
        End Property
        
        Public Property SortPriority() As Long
            Get
                Return Me.sortPriorityField
            End Get
            Set
                Me.sortPriorityField = value
            End Set
        End Property
        
        Public Property StartTimeString() As String
            Get
                Return Me.startTimeStringField
            End Get
            Set
                Me.startTimeStringField = value
            End Set
        End Property
        
        Public Property EndTimeString() As String
            Get
                Return Me.endTimeStringField
            End Get
            Set
                Me.endTimeStringField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.18408"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://downloads.telmevio.com/")>  _
    Partial Public Class SofReportResponse
        
        ''' <summary>
        ''' This stays Nothing when the reply has no errors element, so test for Nothing before
        ''' reading its length.
        ''' </summary>
        Private errorsField As String()
        
        ''' <summary>
        ''' Likewise, this stays Nothing when the reply has no report element.
        ''' </summary>
        Private sofReportField As SofReport
        
        Public Property Errors() As String()
            Get
                Return Me.errorsField
            End Get
            Set
                Me.errorsField = value
            End Set
        End Property
        
        Public Property SofReport() As SofReport
            Get
                Return Me.sofReportField
            End Get
            Set
                Me.sofReportField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CreateOrUpdateSofReportCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the raw out values of the finished call. Result reads the first one.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly creates these arguments. The
        ''' exception and cancelled values feed the base class checks that Result relies on.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SofReportResponse
            Get
                ' Throws InvalidOperationException if the call was cancelled, or a
                ' TargetInvocationException wrapping the error if it failed, so Result never
                ' returns a value from a failed call.
                Me.RaiseExceptionIfNecessary
                ' Uses the same cast as the synchronous call, applied to the first out value.
                Return CType(Me.results(0),SofReportResponse)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.18408"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class LoadSofReportCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Works the same way as the CreateOrUpdateSofReport arguments; only the operation differs.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SofReportResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SofReportResponse)
            End Get
        End Property
    End Class
End Namespace
