' Wraps each report server operation as a client-side SOAP call made through Invoke and
' InvokeAsync, with every request and response qualified by the one namespace constant Ns. Each
' operation has three paths. A blocking method sends its arguments in declaration order and casts
' the returned object array back to typed values. An Async method sends the same array and names a
' private completion callback, and that callback turns the framework's InvokeCompletedEventArgs
' into the operation's Completed event. Methods marked with the SoapHeader attribute read the
' shared BatchHeaderValue field each time they are sent, so a value set on one instance goes out
' with every later marked call until the field is changed. Response values after index 0 fill
' ByRef out parameters on the blocking path and stay in the event's results on the async path.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportingServices2005

    ' The report server's web methods: each one as a SOAP call, its Async form and its Completed event.
    <System.Web.Services.WebServiceBinding(Name:="ReportingService2005Soap", [Namespace]:="http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices")>
    Partial Public Class ReportingService2005

        ''' <summary>
        ''' Each operation attribute uses the constant three times: as the prefix of its SOAPAction
        ''' (Ns &amp; "/CancelBatch" and so on), as the request wrapper namespace and as the
        ''' response wrapper namespace. Editing it therefore changes every message this class sends
        ''' and every response it expects.
        ''' </summary>
        Private Const Ns As String = "http://schemas.microsoft.com/sqlserver/2005/06/30/reporting/reportingservices"

        ''' <summary>
        ''' Sent with the calls that change the catalog; while it names a batch (CreateBatch), the
        ''' server queues those calls until ExecuteBatch.
        ''' </summary>
        Public BatchHeaderValue As BatchHeader

        ''' <summary>True when url names a service on this machine above the reserved ports.</summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Null or empty input returns False before the Uri constructor runs, which would
            ' otherwise throw on it.
            If String.IsNullOrEmpty(url) Then Return False
            ' Any other string must parse as an absolute URI, or this line throws
            ' UriFormatException instead of returning False.
            Dim wsUri As New System.Uri(url)
            ' Both tests must pass. A URL with host LOCALHOST and port 8080 gives True, because
            ' 8080 >= 1024 and the host compare ignores case. The same host with no port uses the
            ' scheme default of 80, so it gives False. A loopback IP written as digits fails the
            ' host test whatever the port.
            Return wsUri.Port >= 1024 AndAlso String.Compare(wsUri.Host, "localHost", StringComparison.OrdinalIgnoreCase) = 0
        End Function

        ''' <summary>
        ''' The request body is empty and the batch header is the only data attached. Whatever the
        ''' server acts on must come from BatchHeaderValue, so the field has to be set before this
        ''' call.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CancelBatch", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub CancelBatch()
            ' Invoke finds this method's SOAP attributes by the string it is given, so the string
            ' must stay equal to the method's own name. The returned array is discarded because
            ' the method declares no result.
            Me.Invoke("CancelBatch", New Object() {})
        End Sub

        ''' <summary>
        ''' Builds the same request without blocking and returns at once. The outcome arrives only
        ''' through CancelBatchCompleted, which carries userState back so the caller can tell
        ''' overlapping calls apart or cancel this one with CancelAsync.
        ''' </summary>
        Public Sub CancelBatchAsync(ByVal userState As Object)
            Me.InvokeAsync("CancelBatch", New Object() {}, AddressOf Me.OnCancelBatchCompleted, userState)
        End Sub

        ''' <summary>
        ''' The framework hands completion data over as Object, so it is cast back to
        ''' InvokeCompletedEventArgs before its fields are read.
        ''' </summary>
        Private Sub OnCancelBatchCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' With no result to report, the plain AsyncCompletedEventArgs carries only the error,
            ' the cancel flag and userState. A SOAP fault shows up in Error instead of being
            ' thrown, and RaiseEvent does nothing when no handler is attached.
            RaiseEvent CancelBatchCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        ''' <summary>
        ''' The completion callback is posted to the synchronization context captured when the Async
        ''' call began, so on a UI thread these handlers run on that thread.
        ''' </summary>
        Public Event CancelBatchCompleted As CancelBatchCompletedEventHandler

        ''' <summary>
        ''' Sends JobID as the only wrapped parameter and reads back one Boolean from the response
        ''' element named Result. The batch header is attached here as well.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CancelJob", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CancelJob(ByVal JobID As String) As <XmlElement("Result")> Boolean
            ' Element 0 of Invoke's array holds the declared return value. CType unboxes it, and a
            ' missing value converts to False.
            Return CType(Me.Invoke("CancelJob", New Object() {JobID})(0), Boolean)
        End Function

        Public Sub CancelJobAsync(ByVal JobID As String, ByVal userState As Object)
            ' Values map to wrapped elements by their position in this array, not by argument
            ' names, so the order must match the blocking method's signature.
            Me.InvokeAsync("CancelJob", New Object() {JobID}, AddressOf Me.OnCancelJobCompleted, userState)
        End Sub

        Private Sub OnCancelJobCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' Unlike the void operations, this passes e.Results so the typed event arguments can
            ' reach the Boolean at index 0.
            RaiseEvent CancelJobCompleted(Me, New CancelJobCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CancelJobCompleted As CancelJobCompletedEventHandler

        ''' <summary>
        ''' Returns the BatchID string from element 0 but does not store it. Any later call that
        ''' should join the batch needs it placed in BatchHeaderValue first, and a value still held
        ''' from an earlier batch is sent with this request too.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateBatch", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CreateBatch() As <XmlElement("BatchID")> String
            ' A response without a BatchID element leaves Nothing here, because CType of Nothing
            ' to String stays Nothing.
            Return CType(Me.Invoke("CreateBatch", New Object() {})(0), String)
        End Function

        ''' <summary>
        ''' The new ID reaches the caller only through CreateBatchCompleted, so calls that should be
        ''' grouped under it must wait for that event before the header is set.
        ''' </summary>
        Public Sub CreateBatchAsync(ByVal userState As Object)
            Me.InvokeAsync("CreateBatch", New Object() {}, AddressOf Me.OnCreateBatchCompleted, userState)
        End Sub

        Private Sub OnCreateBatchCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' e.Results is passed through because the BatchID sits at index 0 and
            ' CreateBatchCompletedEventArgs needs it.
            RaiseEvent CreateBatchCompleted(Me, New CreateBatchCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateBatchCompleted As CreateBatchCompletedEventHandler

        ''' <summary>
        ''' Sends seven values inside one wrapper element named after the operation, in the order
        ''' declared, and returns the new SubscriptionID from element 0.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateDataDrivenSubscription", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CreateDataDrivenSubscription(ByVal Report As String, ByVal ExtensionSettings As ExtensionSettings, ByVal DataRetrievalPlan As DataRetrievalPlan, ByVal Description As String, ByVal EventType As String, ByVal MatchData As String, ByVal Parameters As ParameterValueOrFieldReference()) As <XmlElement("SubscriptionID")> String
            ' Reordering this array without reordering the signature would put each value under
            ' the wrong element, since Invoke binds entries to the method's parameters by
            ' position.
            Return CType(Me.Invoke("CreateDataDrivenSubscription", New Object() {Report, ExtensionSettings, DataRetrievalPlan, Description, EventType, MatchData, Parameters})(0), String)
        End Function

        Public Sub CreateDataDrivenSubscriptionAsync(ByVal Report As String, ByVal ExtensionSettings As ExtensionSettings, ByVal DataRetrievalPlan As DataRetrievalPlan, ByVal Description As String, ByVal EventType As String, ByVal MatchData As String, ByVal Parameters As ParameterValueOrFieldReference(), ByVal userState As Object)
            ' userState is not sent to the server; it only travels back inside the completed
            ' event.
            Me.InvokeAsync("CreateDataDrivenSubscription", New Object() {Report, ExtensionSettings, DataRetrievalPlan, Description, EventType, MatchData, Parameters}, AddressOf Me.OnCreateDataDrivenSubscriptionCompleted, userState)
        End Sub

        Private Sub OnCreateDataDrivenSubscriptionCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' The SubscriptionID stays inside e.Results, so handlers read it from the typed
            ' arguments instead of from a return value.
            RaiseEvent CreateDataDrivenSubscriptionCompleted(Me, New CreateDataDrivenSubscriptionCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateDataDrivenSubscriptionCompleted As CreateDataDrivenSubscriptionCompletedEventHandler

        ''' <summary>
        ''' Property is a Visual Basic keyword, so the type is written in brackets. As a Sub, this
        ''' method signals success only by not throwing.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateDataSource", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub CreateDataSource(ByVal DataSource As String, ByVal Parent As String, ByVal Overwrite As Boolean, ByVal Definition As DataSourceDefinition, ByVal Properties As [Property]())
            ' Overwrite goes out as an XML Boolean beside the other values; this client makes no
            ' existence check of its own before sending.
            Me.Invoke("CreateDataSource", New Object() {DataSource, Parent, Overwrite, Definition, Properties})
        End Sub

        Public Sub CreateDataSourceAsync(ByVal DataSource As String, ByVal Parent As String, ByVal Overwrite As Boolean, ByVal Definition As DataSourceDefinition, ByVal Properties As [Property](), ByVal userState As Object)
            ' Uses the same five-value array as the blocking form, so the two paths produce
            ' identical request bodies.
            Me.InvokeAsync("CreateDataSource", New Object() {DataSource, Parent, Overwrite, Definition, Properties}, AddressOf Me.OnCreateDataSourceCompleted, userState)
        End Sub

        Private Sub OnCreateDataSourceCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' No results are forwarded because the operation returns nothing; only Error tells a
            ' handler whether the call failed.
            RaiseEvent CreateDataSourceCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateDataSourceCompleted As CreateDataSourceCompletedEventHandler

        ''' <summary>
        ''' Three values are sent in declared order and nothing is read back, so a failure surfaces
        ''' only as an exception from Invoke.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateFolder", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub CreateFolder(ByVal Folder As String, ByVal Parent As String, ByVal Properties As [Property]())
            Me.Invoke("CreateFolder", New Object() {Folder, Parent, Properties})
        End Sub

        Public Sub CreateFolderAsync(ByVal Folder As String, ByVal Parent As String, ByVal Properties As [Property](), ByVal userState As Object)
            ' The Properties array goes out as sent; a Nothing array is handled by the serializer,
            ' not by this code.
            Me.InvokeAsync("CreateFolder", New Object() {Folder, Parent, Properties}, AddressOf Me.OnCreateFolderCompleted, userState)
        End Sub

        Private Sub OnCreateFolderCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' Only error, cancel flag and userState reach handlers, as with every void operation
            ' here.
            RaiseEvent CreateFolderCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateFolderCompleted As CreateFolderCompletedEventHandler

        ''' <summary>
        ''' Report, Parent, Link and Properties are wrapped in that order. Like the other
        ''' catalog-changing calls it carries the batch header.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateLinkedReport", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub CreateLinkedReport(ByVal Report As String, ByVal Parent As String, ByVal Link As String, ByVal Properties As [Property]())
            Me.Invoke("CreateLinkedReport", New Object() {Report, Parent, Link, Properties})
        End Sub

        Public Sub CreateLinkedReportAsync(ByVal Report As String, ByVal Parent As String, ByVal Link As String, ByVal Properties As [Property](), ByVal userState As Object)
            ' The non-blocking form shares the blocking method's metadata through the operation
            ' name string, so both must keep the same name.
            Me.InvokeAsync("CreateLinkedReport", New Object() {Report, Parent, Link, Properties}, AddressOf Me.OnCreateLinkedReportCompleted, userState)
        End Sub

        Private Sub OnCreateLinkedReportCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' Completion carries no payload beyond the error and cancel state.
            RaiseEvent CreateLinkedReportCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateLinkedReportCompleted As CreateLinkedReportCompletedEventHandler

        ''' <summary>
        ''' Definition bytes travel base64-encoded inside the XML, which is how XmlSerializer writes
        ''' a Byte array. The response's Warnings array comes back at element 0.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateReport", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CreateReport(ByVal Report As String, ByVal Parent As String, ByVal Overwrite As Boolean, ByVal Definition As Byte(), ByVal Properties As [Property]()) As <XmlArray("Warnings")> Warning()
            ' A response with no Warnings element yields Nothing rather than an empty array, so
            ' callers should test for Nothing before looping.
            Return CType(Me.Invoke("CreateReport", New Object() {Report, Parent, Overwrite, Definition, Properties})(0), Warning())
        End Function

        Public Sub CreateReportAsync(ByVal Report As String, ByVal Parent As String, ByVal Overwrite As Boolean, ByVal Definition As Byte(), ByVal Properties As [Property](), ByVal userState As Object)
            ' The byte array is referenced, not copied, by the object array, so changing it before
            ' the request is serialized would change what is sent.
            Me.InvokeAsync("CreateReport", New Object() {Report, Parent, Overwrite, Definition, Properties}, AddressOf Me.OnCreateReportCompleted, userState)
        End Sub

        Private Sub OnCreateReportCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' Warnings reach handlers only through e.Results, wrapped by
            ' CreateReportCompletedEventArgs.
            RaiseEvent CreateReportCompleted(Me, New CreateReportCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateReportCompleted As CreateReportCompletedEventHandler

        ''' <summary>
        ''' Returns the HistoryID string from element 0, the same type that
        ''' DeleteReportHistorySnapshot and GetReportParameters take for their HistoryID parameters.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateReportHistorySnapshot", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CreateReportHistorySnapshot(ByVal Report As String) As <XmlElement("HistoryID")> String
            ' If the response lacks the element the caller receives Nothing, not an empty string.
            Return CType(Me.Invoke("CreateReportHistorySnapshot", New Object() {Report})(0), String)
        End Function

        Public Sub CreateReportHistorySnapshotAsync(ByVal Report As String, ByVal userState As Object)
            Me.InvokeAsync("CreateReportHistorySnapshot", New Object() {Report}, AddressOf Me.OnCreateReportHistorySnapshotCompleted, userState)
        End Sub

        Private Sub OnCreateReportHistorySnapshotCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' The HistoryID stays in e.Results for the typed arguments to expose.
            RaiseEvent CreateReportHistorySnapshotCompleted(Me, New CreateReportHistorySnapshotCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateReportHistorySnapshotCompleted As CreateReportHistorySnapshotCompletedEventHandler

        ''' <summary>
        ''' Contents are base64-encoded in the request, and MimeType travels as a separate string
        ''' next to them. Six values go in declared order.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateResource", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub CreateResource(ByVal Resource As String, ByVal Parent As String, ByVal Overwrite As Boolean, ByVal Contents As Byte(), ByVal MimeType As String, ByVal Properties As [Property]())
            ' Nothing comes back to the caller; the response array from Invoke is dropped.
            Me.Invoke("CreateResource", New Object() {Resource, Parent, Overwrite, Contents, MimeType, Properties})
        End Sub

        Public Sub CreateResourceAsync(ByVal Resource As String, ByVal Parent As String, ByVal Overwrite As Boolean, ByVal Contents As Byte(), ByVal MimeType As String, ByVal Properties As [Property](), ByVal userState As Object)
            ' Same six values as the blocking form, plus userState kept on the client side only.
            Me.InvokeAsync("CreateResource", New Object() {Resource, Parent, Overwrite, Contents, MimeType, Properties}, AddressOf Me.OnCreateResourceCompleted, userState)
        End Sub

        Private Sub OnCreateResourceCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent CreateResourceCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateResourceCompleted As CreateResourceCompletedEventHandler

        ''' <summary>
        ''' Sends Name, Description and a Task array. GetRoleProperties returns the same Task type,
        ''' so its result can be fed back here.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateRole", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub CreateRole(ByVal Name As String, ByVal Description As String, ByVal Tasks As Task())
            Me.Invoke("CreateRole", New Object() {Name, Description, Tasks})
        End Sub

        Public Sub CreateRoleAsync(ByVal Name As String, ByVal Description As String, ByVal Tasks As Task(), ByVal userState As Object)
            ' Completion reports only error and cancel state through CreateRoleCompleted.
            Me.InvokeAsync("CreateRole", New Object() {Name, Description, Tasks}, AddressOf Me.OnCreateRoleCompleted, userState)
        End Sub

        Private Sub OnCreateRoleCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent CreateRoleCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateRoleCompleted As CreateRoleCompletedEventHandler

        ''' <summary>
        ''' Returns a ScheduleID string. DeleteSchedule, PauseSchedule, ResumeSchedule,
        ''' GetScheduleProperties, SetScheduleProperties and ListScheduledReports all take a
        ''' ScheduleID of the same type.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateSchedule", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CreateSchedule(ByVal Name As String, ByVal ScheduleDefinition As ScheduleDefinition) As <XmlElement("ScheduleID")> String
            ' Element 0 is cast to String; the ScheduleDefinition is sent but nothing about it is
            ' returned.
            Return CType(Me.Invoke("CreateSchedule", New Object() {Name, ScheduleDefinition})(0), String)
        End Function

        Public Sub CreateScheduleAsync(ByVal Name As String, ByVal ScheduleDefinition As ScheduleDefinition, ByVal userState As Object)
            Me.InvokeAsync("CreateSchedule", New Object() {Name, ScheduleDefinition}, AddressOf Me.OnCreateScheduleCompleted, userState)
        End Sub

        Private Sub OnCreateScheduleCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' The new ScheduleID reaches handlers only through e.Results.
            RaiseEvent CreateScheduleCompleted(Me, New CreateScheduleCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateScheduleCompleted As CreateScheduleCompletedEventHandler

        ''' <summary>
        ''' Shares its response element name, SubscriptionID, with the data-driven variant but sends
        ''' a ParameterValue array, not ParameterValueOrFieldReference, and has no DataRetrievalPlan
        ''' slot.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/CreateSubscription", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function CreateSubscription(ByVal Report As String, ByVal ExtensionSettings As ExtensionSettings, ByVal Description As String, ByVal EventType As String, ByVal MatchData As String, ByVal Parameters As ParameterValue()) As <XmlElement("SubscriptionID")> String
            ' Six values go in this exact order; the return is read from element 0.
            Return CType(Me.Invoke("CreateSubscription", New Object() {Report, ExtensionSettings, Description, EventType, MatchData, Parameters})(0), String)
        End Function

        Public Sub CreateSubscriptionAsync(ByVal Report As String, ByVal ExtensionSettings As ExtensionSettings, ByVal Description As String, ByVal EventType As String, ByVal MatchData As String, ByVal Parameters As ParameterValue(), ByVal userState As Object)
            Me.InvokeAsync("CreateSubscription", New Object() {Report, ExtensionSettings, Description, EventType, MatchData, Parameters}, AddressOf Me.OnCreateSubscriptionCompleted, userState)
        End Sub

        Private Sub OnCreateSubscriptionCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' e.Results carries the SubscriptionID to CreateSubscriptionCompletedEventArgs.
            RaiseEvent CreateSubscriptionCompleted(Me, New CreateSubscriptionCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event CreateSubscriptionCompleted As CreateSubscriptionCompletedEventHandler

        ''' <summary>
        ''' A single Item string is the whole request. The batch header rides along, so with
        ''' BatchHeaderValue set this goes out under that batch.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/DeleteItem", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub DeleteItem(ByVal Item As String)
            ' Any SOAP fault raised for the item surfaces here as an exception; there is no return
            ' value to check.
            Me.Invoke("DeleteItem", New Object() {Item})
        End Sub

        Public Sub DeleteItemAsync(ByVal Item As String, ByVal userState As Object)
            ' The outcome arrives through DeleteItemCompleted, with failures in Error.
            Me.InvokeAsync("DeleteItem", New Object() {Item}, AddressOf Me.OnDeleteItemCompleted, userState)
        End Sub

        Private Sub OnDeleteItemCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent DeleteItemCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event DeleteItemCompleted As DeleteItemCompletedEventHandler

        ''' <summary>
        ''' Needs both the report and the HistoryID; the pair is sent in that order.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/DeleteReportHistorySnapshot", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub DeleteReportHistorySnapshot(ByVal Report As String, ByVal HistoryID As String)
            ' The array order Report, HistoryID must match the declared parameter order.
            Me.Invoke("DeleteReportHistorySnapshot", New Object() {Report, HistoryID})
        End Sub

        Public Sub DeleteReportHistorySnapshotAsync(ByVal Report As String, ByVal HistoryID As String, ByVal userState As Object)
            Me.InvokeAsync("DeleteReportHistorySnapshot", New Object() {Report, HistoryID}, AddressOf Me.OnDeleteReportHistorySnapshotCompleted, userState)
        End Sub

        Private Sub OnDeleteReportHistorySnapshotCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent DeleteReportHistorySnapshotCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event DeleteReportHistorySnapshotCompleted As DeleteReportHistorySnapshotCompletedEventHandler

        ''' <summary>
        ''' Identifies the role by Name alone, the same string CreateRole sent as its first value.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/DeleteRole", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub DeleteRole(ByVal Name As String)
            Me.Invoke("DeleteRole", New Object() {Name})
        End Sub

        Public Sub DeleteRoleAsync(ByVal Name As String, ByVal userState As Object)
            ' Nothing but Name and userState are involved; userState never reaches the server.
            Me.InvokeAsync("DeleteRole", New Object() {Name}, AddressOf Me.OnDeleteRoleCompleted, userState)
        End Sub

        Private Sub OnDeleteRoleCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent DeleteRoleCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event DeleteRoleCompleted As DeleteRoleCompletedEventHandler

        ''' <summary>
        ''' Takes a ScheduleID, not a name, unlike DeleteRole.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/DeleteSchedule", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub DeleteSchedule(ByVal ScheduleID As String)
            Me.Invoke("DeleteSchedule", New Object() {ScheduleID})
        End Sub

        Public Sub DeleteScheduleAsync(ByVal ScheduleID As String, ByVal userState As Object)
            ' The async form completes through DeleteScheduleCompleted with only error state.
            Me.InvokeAsync("DeleteSchedule", New Object() {ScheduleID}, AddressOf Me.OnDeleteScheduleCompleted, userState)
        End Sub

        Private Sub OnDeleteScheduleCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent DeleteScheduleCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event DeleteScheduleCompleted As DeleteScheduleCompletedEventHandler

        ''' <summary>
        ''' Sends only the SubscriptionID string; either create method returns that type.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/DeleteSubscription", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub DeleteSubscription(ByVal SubscriptionID As String)
            Me.Invoke("DeleteSubscription", New Object() {SubscriptionID})
        End Sub

        Public Sub DeleteSubscriptionAsync(ByVal SubscriptionID As String, ByVal userState As Object)
            ' Same one-element array as the blocking form.
            Me.InvokeAsync("DeleteSubscription", New Object() {SubscriptionID}, AddressOf Me.OnDeleteSubscriptionCompleted, userState)
        End Sub

        Private Sub OnDeleteSubscriptionCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent DeleteSubscriptionCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event DeleteSubscriptionCompleted As DeleteSubscriptionCompletedEventHandler

        ''' <summary>
        ''' Has the same single-string shape as EnableDataSource; only the operation name differs,
        ''' so swapping the two strings would swap which action is sent.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/DisableDataSource", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub DisableDataSource(ByVal DataSource As String)
            ' The string "DisableDataSource" drives both the SOAPAction lookup and the wrapper
            ' element name.
            Me.Invoke("DisableDataSource", New Object() {DataSource})
        End Sub

        Public Sub DisableDataSourceAsync(ByVal DataSource As String, ByVal userState As Object)
            Me.InvokeAsync("DisableDataSource", New Object() {DataSource}, AddressOf Me.OnDisableDataSourceCompleted, userState)
        End Sub

        Private Sub OnDisableDataSourceCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent DisableDataSourceCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event DisableDataSourceCompleted As DisableDataSourceCompletedEventHandler

        ''' <summary>
        ''' Mirror of DisableDataSource: one DataSource string, no result, batch header attached.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/EnableDataSource", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub EnableDataSource(ByVal DataSource As String)
            ' As with all void calls, success is only the absence of an exception.
            Me.Invoke("EnableDataSource", New Object() {DataSource})
        End Sub

        Public Sub EnableDataSourceAsync(ByVal DataSource As String, ByVal userState As Object)
            Me.InvokeAsync("EnableDataSource", New Object() {DataSource}, AddressOf Me.OnEnableDataSourceCompleted, userState)
        End Sub

        Private Sub OnEnableDataSourceCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent EnableDataSourceCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event EnableDataSourceCompleted As EnableDataSourceCompletedEventHandler

        ''' <summary>
        ''' Takes no parameters, so it depends entirely on BatchHeaderValue. The field keeps its
        ''' value after this returns; nothing here resets it.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/ExecuteBatch", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub ExecuteBatch()
            ' An empty parameter array still produces a wrapped request element named
            ' ExecuteBatch.
            Me.Invoke("ExecuteBatch", New Object() {})
        End Sub

        Public Sub ExecuteBatchAsync(ByVal userState As Object)
            ' A caller that clears BatchHeaderValue right after starting this should wait for
            ' ExecuteBatchCompleted, since the field is read when the request is built.
            Me.InvokeAsync("ExecuteBatch", New Object() {}, AddressOf Me.OnExecuteBatchCompleted, userState)
        End Sub

        Private Sub OnExecuteBatchCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ExecuteBatchCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ExecuteBatchCompleted As ExecuteBatchCompletedEventHandler

        ''' <summary>
        ''' Has no SoapHeader attribute, so it is sent without the batch header even while
        ''' BatchHeaderValue is set. BooleanOperator is written as its enum member name by
        ''' XmlSerializer.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/FindItems", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function FindItems(ByVal Folder As String, ByVal BooleanOperator As BooleanOperatorEnum, ByVal Conditions As SearchCondition()) As <XmlArray("Items")> CatalogItem()
            ' The CatalogItem array is read from the wrapper element named Items.
            Return CType(Me.Invoke("FindItems", New Object() {Folder, BooleanOperator, Conditions})(0), CatalogItem())
        End Function

        Public Sub FindItemsAsync(ByVal Folder As String, ByVal BooleanOperator As BooleanOperatorEnum, ByVal Conditions As SearchCondition(), ByVal userState As Object)
            Me.InvokeAsync("FindItems", New Object() {Folder, BooleanOperator, Conditions}, AddressOf Me.OnFindItemsCompleted, userState)
        End Sub

        Private Sub OnFindItemsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' e.Results gives FindItemsCompletedEventArgs access to the CatalogItem array at index
            ' 0.
            RaiseEvent FindItemsCompleted(Me, New FindItemsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event FindItemsCompleted As FindItemsCompletedEventHandler

        ''' <summary>
        ''' Sends EventType and EventData as two strings and returns nothing; the batch header is
        ''' attached.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/FireEvent", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub FireEvent(ByVal EventType As String, ByVal EventData As String)
            ' Order matters here too: EventType first, then EventData.
            Me.Invoke("FireEvent", New Object() {EventType, EventData})
        End Sub

        Public Sub FireEventAsync(ByVal EventType As String, ByVal EventData As String, ByVal userState As Object)
            Me.InvokeAsync("FireEvent", New Object() {EventType, EventData}, AddressOf Me.OnFireEventCompleted, userState)
        End Sub

        Private Sub OnFireEventCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent FireEventCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event FireEventCompleted As FireEventCompletedEventHandler

        ''' <summary>
        ''' One Report string and the batch header make up the request.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/FlushCache", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub FlushCache(ByVal Report As String)
            ' No value is returned, so there is no way to see from this call what was affected.
            Me.Invoke("FlushCache", New Object() {Report})
        End Sub

        Public Sub FlushCacheAsync(ByVal Report As String, ByVal userState As Object)
            Me.InvokeAsync("FlushCache", New Object() {Report}, AddressOf Me.OnFlushCacheCompleted, userState)
        End Sub

        Private Sub OnFlushCacheCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent FlushCacheCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event FlushCacheCompleted As FlushCacheCompletedEventHandler

        ''' <summary>
        ''' The request carries only Report; Item is an out parameter filled from the response, not
        ''' sent.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetCacheOptions", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetCacheOptions(ByVal Report As String, <Out()> ByRef Item As ExpirationDefinition) As <XmlElement("CacheReport")> Boolean
            ' For a Wrapped call Invoke returns the return value first and then each out value in
            ' declaration order: results(0) is CacheReport, results(1) the ExpirationDefinition.
            Dim results() As Object = Me.Invoke("GetCacheOptions", New Object() {Report})
            ' Item is assigned before the return, so it is set even if a caller ignores the
            ' Boolean. A missing element leaves Item as Nothing.
            Item = CType(results(1), ExpirationDefinition)
            ' A missing CacheReport element converts to False.
            Return CType(results(0), Boolean)
        End Function

        Public Sub GetCacheOptionsAsync(ByVal Report As String, ByVal userState As Object)
            ' There is no out slot here; the Boolean and the ExpirationDefinition both stay in
            ' e.Results for the typed arguments.
            Me.InvokeAsync("GetCacheOptions", New Object() {Report}, AddressOf Me.OnGetCacheOptionsCompleted, userState)
        End Sub

        Private Sub OnGetCacheOptionsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetCacheOptionsCompleted(Me, New GetCacheOptionsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetCacheOptionsCompleted As GetCacheOptionsCompletedEventHandler

        ''' <summary>
        ''' Reads only the element named Owner. No other part of the response is mapped to a
        ''' parameter, so nothing else reaches the caller.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetDataDrivenSubscriptionProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetDataDrivenSubscriptionProperties(ByVal DataDrivenSubscriptionID As String) As <XmlElement("Owner")> String
            ' Element 0 is the Owner string; no batch header is sent.
            Return CType(Me.Invoke("GetDataDrivenSubscriptionProperties", New Object() {DataDrivenSubscriptionID})(0), String)
        End Function

        Public Sub GetDataDrivenSubscriptionPropertiesAsync(ByVal DataDrivenSubscriptionID As String, ByVal userState As Object)
            Me.InvokeAsync("GetDataDrivenSubscriptionProperties", New Object() {DataDrivenSubscriptionID}, AddressOf Me.OnGetDataDrivenSubscriptionPropertiesCompleted, userState)
        End Sub

        Private Sub OnGetDataDrivenSubscriptionPropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' e.Results holds just the one value this method maps.
            RaiseEvent GetDataDrivenSubscriptionPropertiesCompleted(Me, New GetDataDrivenSubscriptionPropertiesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetDataDrivenSubscriptionPropertiesCompleted As GetDataDrivenSubscriptionPropertiesCompletedEventHandler

        ''' <summary>
        ''' Returns a DataSourceDefinition from the Definition element, the same type
        ''' CreateDataSource and SetDataSourceContents send.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetDataSourceContents", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetDataSourceContents(ByVal DataSource As String) As <XmlElement("Definition")> DataSourceDefinition
            ' A missing element gives Nothing rather than an empty definition.
            Return CType(Me.Invoke("GetDataSourceContents", New Object() {DataSource})(0), DataSourceDefinition)
        End Function

        Public Sub GetDataSourceContentsAsync(ByVal DataSource As String, ByVal userState As Object)
            Me.InvokeAsync("GetDataSourceContents", New Object() {DataSource}, AddressOf Me.OnGetDataSourceContentsCompleted, userState)
        End Sub

        Private Sub OnGetDataSourceContentsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetDataSourceContentsCompleted(Me, New GetDataSourceContentsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetDataSourceContentsCompleted As GetDataSourceContentsCompletedEventHandler

        ''' <summary>
        ''' The return and the out parameter arrive together: results(0) is the
        ''' ExecutionSettingEnum, results(1) the ScheduleDefinitionOrReference.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetExecutionOptions", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetExecutionOptions(ByVal Report As String, <Out()> ByRef Item As ScheduleDefinitionOrReference) As <XmlElement("ExecutionSetting")> ExecutionSettingEnum
            ' Only Report is sent; the out parameter contributes nothing to the request.
            Dim results() As Object = Me.Invoke("GetExecutionOptions", New Object() {Report})
            ' Filled from index 1; SetExecutionOptions takes the same two values in the same
            ' order, so a read-modify-write passes them straight back.
            Item = CType(results(1), ScheduleDefinitionOrReference)
            ' The enum is unboxed from element 0.
            Return CType(results(0), ExecutionSettingEnum)
        End Function

        Public Sub GetExecutionOptionsAsync(ByVal Report As String, ByVal userState As Object)
            ' The async form has no out parameter; both values come back in e.Results.
            Me.InvokeAsync("GetExecutionOptions", New Object() {Report}, AddressOf Me.OnGetExecutionOptionsCompleted, userState)
        End Sub

        Private Sub OnGetExecutionOptionsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetExecutionOptionsCompleted(Me, New GetExecutionOptionsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetExecutionOptionsCompleted As GetExecutionOptionsCompletedEventHandler

        ''' <summary>
        ''' Returns an ExtensionParameter array read from the ExtensionParameters wrapper for the
        ''' named extension.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetExtensionSettings", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetExtensionSettings(ByVal Extension As String) As <XmlArray("ExtensionParameters")> ExtensionParameter()
            ' No header and no out values, just element 0.
            Return CType(Me.Invoke("GetExtensionSettings", New Object() {Extension})(0), ExtensionParameter())
        End Function

        Public Sub GetExtensionSettingsAsync(ByVal Extension As String, ByVal userState As Object)
            Me.InvokeAsync("GetExtensionSettings", New Object() {Extension}, AddressOf Me.OnGetExtensionSettingsCompleted, userState)
        End Sub

        Private Sub OnGetExtensionSettingsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetExtensionSettingsCompleted(Me, New GetExtensionSettingsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetExtensionSettingsCompleted As GetExtensionSettingsCompletedEventHandler

        ''' <summary>
        ''' One Item string in, a DataSourcePrompt array out from the DataSourcePrompts wrapper.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetItemDataSourcePrompts", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetItemDataSourcePrompts(ByVal Item As String) As <XmlArray("DataSourcePrompts")> DataSourcePrompt()
            Return CType(Me.Invoke("GetItemDataSourcePrompts", New Object() {Item})(0), DataSourcePrompt())
        End Function

        Public Sub GetItemDataSourcePromptsAsync(ByVal Item As String, ByVal userState As Object)
            Me.InvokeAsync("GetItemDataSourcePrompts", New Object() {Item}, AddressOf Me.OnGetItemDataSourcePromptsCompleted, userState)
        End Sub

        Private Sub OnGetItemDataSourcePromptsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetItemDataSourcePromptsCompleted(Me, New GetItemDataSourcePromptsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetItemDataSourcePromptsCompleted As GetItemDataSourcePromptsCompletedEventHandler

        ''' <summary>
        ''' Returns a DataSource array; SetItemDataSources sends the same type back for an item.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetItemDataSources", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetItemDataSources(ByVal Item As String) As <XmlArray("DataSources")> DataSource()
            ' Missing wrapper means Nothing, so check before indexing.
            Return CType(Me.Invoke("GetItemDataSources", New Object() {Item})(0), DataSource())
        End Function

        Public Sub GetItemDataSourcesAsync(ByVal Item As String, ByVal userState As Object)
            Me.InvokeAsync("GetItemDataSources", New Object() {Item}, AddressOf Me.OnGetItemDataSourcesCompleted, userState)
        End Sub

        Private Sub OnGetItemDataSourcesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetItemDataSourcesCompleted(Me, New GetItemDataSourcesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetItemDataSourcesCompleted As GetItemDataSourcesCompletedEventHandler

        ''' <summary>
        ''' The response Type element is deserialized into ItemTypeEnum by its member name; an
        ''' unknown name fails deserialization before this cast.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetItemType", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetItemType(ByVal Item As String) As <XmlElement("Type")> ItemTypeEnum
            ' CType unboxes the enum from element 0.
            Return CType(Me.Invoke("GetItemType", New Object() {Item})(0), ItemTypeEnum)
        End Function

        Public Sub GetItemTypeAsync(ByVal Item As String, ByVal userState As Object)
            Me.InvokeAsync("GetItemType", New Object() {Item}, AddressOf Me.OnGetItemTypeCompleted, userState)
        End Sub

        Private Sub OnGetItemTypeCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetItemTypeCompleted(Me, New GetItemTypeCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetItemTypeCompleted As GetItemTypeCompletedEventHandler

        ''' <summary>
        ''' results(0) is the Policy array and results(1) the InheritParent Boolean, matching the
        ''' declared order of return then out parameter.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetPolicies", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetPolicies(ByVal Item As String, <Out()> ByRef InheritParent As Boolean) As <XmlArray("Policies")> Policy()
            ' Only Item is sent; InheritParent is output only.
            Dim results() As Object = Me.Invoke("GetPolicies", New Object() {Item})
            ' Set from index 1; a missing element converts to False.
            InheritParent = CType(results(1), Boolean)
            ' Returned after the out value is assigned, so both are populated when the call
            ' returns.
            Return CType(results(0), Policy())
        End Function

        Public Sub GetPoliciesAsync(ByVal Item As String, ByVal userState As Object)
            ' On the async path InheritParent is not available as a parameter; it stays in
            ' e.Results.
            Me.InvokeAsync("GetPolicies", New Object() {Item}, AddressOf Me.OnGetPoliciesCompleted, userState)
        End Sub

        Private Sub OnGetPoliciesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetPoliciesCompleted(Me, New GetPoliciesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetPoliciesCompleted As GetPoliciesCompletedEventHandler

        ''' <summary>
        ''' Sends the Properties array as the request list and returns a Property array from the
        ''' Values wrapper.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetProperties(ByVal Item As String, ByVal Properties As [Property]()) As <XmlArray("Values")> [Property]()
            ' The returned array is a new deserialized object, separate from the one passed in.
            Return CType(Me.Invoke("GetProperties", New Object() {Item, Properties})(0), [Property]())
        End Function

        Public Sub GetPropertiesAsync(ByVal Item As String, ByVal Properties As [Property](), ByVal userState As Object)
            Me.InvokeAsync("GetProperties", New Object() {Item, Properties}, AddressOf Me.OnGetPropertiesCompleted, userState)
        End Sub

        Private Sub OnGetPropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetPropertiesCompleted(Me, New GetPropertiesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetPropertiesCompleted As GetPropertiesCompletedEventHandler

        ''' <summary>
        ''' Sends Format and DeviceInfo; results(0) is the byte content and results(1) the MimeType
        ''' out value.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetRenderResource", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetRenderResource(ByVal Format As String, ByVal DeviceInfo As String, <Out()> ByRef MimeType As String) As <XmlElement("Result")> Byte()
            ' MimeType is not part of the request even though it is a parameter, because it is
            ' marked Out.
            Dim results() As Object = Me.Invoke("GetRenderResource", New Object() {Format, DeviceInfo})
            ' Filled from index 1 before the bytes are returned.
            MimeType = CType(results(1), String)
            ' The byte array was base64 in the XML and arrives decoded.
            Return CType(results(0), Byte())
        End Function

        Public Sub GetRenderResourceAsync(ByVal Format As String, ByVal DeviceInfo As String, ByVal userState As Object)
            Me.InvokeAsync("GetRenderResource", New Object() {Format, DeviceInfo}, AddressOf Me.OnGetRenderResourceCompleted, userState)
        End Sub

        Private Sub OnGetRenderResourceCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetRenderResourceCompleted(Me, New GetRenderResourceCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetRenderResourceCompleted As GetRenderResourceCompletedEventHandler

        ''' <summary>
        ''' Returns the definition bytes of a report, the same Byte array type CreateReport and
        ''' SetReportDefinition send.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetReportDefinition", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetReportDefinition(ByVal Report As String) As <XmlElement("Definition")> Byte()
            ' Nothing comes back if the Definition element is absent.
            Return CType(Me.Invoke("GetReportDefinition", New Object() {Report})(0), Byte())
        End Function

        Public Sub GetReportDefinitionAsync(ByVal Report As String, ByVal userState As Object)
            Me.InvokeAsync("GetReportDefinition", New Object() {Report}, AddressOf Me.OnGetReportDefinitionCompleted, userState)
        End Sub

        Private Sub OnGetReportDefinitionCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetReportDefinitionCompleted(Me, New GetReportDefinitionCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetReportDefinitionCompleted As GetReportDefinitionCompletedEventHandler

        ''' <summary>
        ''' Returns an Integer read from the Value element; no batch header is sent.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetReportHistoryLimit", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetReportHistoryLimit(ByVal Report As String) As <XmlElement("Value")> Integer
            ' A missing value converts to 0, which cannot be told apart from a real zero.
            Return CType(Me.Invoke("GetReportHistoryLimit", New Object() {Report})(0), Integer)
        End Function

        Public Sub GetReportHistoryLimitAsync(ByVal Report As String, ByVal userState As Object)
            Me.InvokeAsync("GetReportHistoryLimit", New Object() {Report}, AddressOf Me.OnGetReportHistoryLimitCompleted, userState)
        End Sub

        Private Sub OnGetReportHistoryLimitCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetReportHistoryLimitCompleted(Me, New GetReportHistoryLimitCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetReportHistoryLimitCompleted As GetReportHistoryLimitCompletedEventHandler

        ''' <summary>
        ''' Maps only EnableManualSnapshotCreation, although SetReportHistoryOptions sends four
        ''' values; the other settings cannot be read through this method.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetReportHistoryOptions", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetReportHistoryOptions(ByVal Report As String) As <XmlElement("EnableManualSnapshotCreation")> Boolean
            ' A missing element becomes False.
            Return CType(Me.Invoke("GetReportHistoryOptions", New Object() {Report})(0), Boolean)
        End Function

        Public Sub GetReportHistoryOptionsAsync(ByVal Report As String, ByVal userState As Object)
            Me.InvokeAsync("GetReportHistoryOptions", New Object() {Report}, AddressOf Me.OnGetReportHistoryOptionsCompleted, userState)
        End Sub

        Private Sub OnGetReportHistoryOptionsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetReportHistoryOptionsCompleted(Me, New GetReportHistoryOptionsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetReportHistoryOptionsCompleted As GetReportHistoryOptionsCompletedEventHandler

        ''' <summary>
        ''' Returns the Link string, the same type SetReportLink and CreateLinkedReport send as
        ''' Link.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetReportLink", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetReportLink(ByVal Report As String) As <XmlElement("Link")> String
            ' Nothing if the response has no Link element.
            Return CType(Me.Invoke("GetReportLink", New Object() {Report})(0), String)
        End Function

        Public Sub GetReportLinkAsync(ByVal Report As String, ByVal userState As Object)
            Me.InvokeAsync("GetReportLink", New Object() {Report}, AddressOf Me.OnGetReportLinkCompleted, userState)
        End Sub

        Private Sub OnGetReportLinkCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetReportLinkCompleted(Me, New GetReportLinkCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetReportLinkCompleted As GetReportLinkCompletedEventHandler

        ''' <summary>
        ''' Sends five values: Report, HistoryID, ForRendering and two arrays. Returns a
        ''' ReportParameter array, the type SetReportParameters accepts.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetReportParameters", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetReportParameters(ByVal Report As String, ByVal HistoryID As String, ByVal ForRendering As Boolean, ByVal Values As ParameterValue(), ByVal Credentials As DataSourceCredentials()) As <XmlArray("Parameters")> ReportParameter()
            ' Array order must stay Report, HistoryID, ForRendering, Values, Credentials to match
            ' the signature.
            Return CType(Me.Invoke("GetReportParameters", New Object() {Report, HistoryID, ForRendering, Values, Credentials})(0), ReportParameter())
        End Function

        Public Sub GetReportParametersAsync(ByVal Report As String, ByVal HistoryID As String, ByVal ForRendering As Boolean, ByVal Values As ParameterValue(), ByVal Credentials As DataSourceCredentials(), ByVal userState As Object)
            Me.InvokeAsync("GetReportParameters", New Object() {Report, HistoryID, ForRendering, Values, Credentials}, AddressOf Me.OnGetReportParametersCompleted, userState)
        End Sub

        Private Sub OnGetReportParametersCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetReportParametersCompleted(Me, New GetReportParametersCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetReportParametersCompleted As GetReportParametersCompletedEventHandler

        ''' <summary>
        ''' Returns the stored bytes decoded from base64; SetResourceContents and CreateResource
        ''' send the same type.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetResourceContents", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetResourceContents(ByVal Resource As String) As <XmlElement("Contents")> Byte()
            Return CType(Me.Invoke("GetResourceContents", New Object() {Resource})(0), Byte())
        End Function

        Public Sub GetResourceContentsAsync(ByVal Resource As String, ByVal userState As Object)
            Me.InvokeAsync("GetResourceContents", New Object() {Resource}, AddressOf Me.OnGetResourceContentsCompleted, userState)
        End Sub

        Private Sub OnGetResourceContentsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetResourceContentsCompleted(Me, New GetResourceContentsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetResourceContentsCompleted As GetResourceContentsCompletedEventHandler

        ''' <summary>
        ''' Returns only the Tasks array for the named role; the description is not mapped, although
        ''' SetRoleProperties sends one.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetRoleProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetRoleProperties(ByVal Name As String) As <XmlArray("Tasks")> Task()
            Return CType(Me.Invoke("GetRoleProperties", New Object() {Name})(0), Task())
        End Function

        Public Sub GetRolePropertiesAsync(ByVal Name As String, ByVal userState As Object)
            Me.InvokeAsync("GetRoleProperties", New Object() {Name}, AddressOf Me.OnGetRolePropertiesCompleted, userState)
        End Sub

        Private Sub OnGetRolePropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetRolePropertiesCompleted(Me, New GetRolePropertiesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetRolePropertiesCompleted As GetRolePropertiesCompletedEventHandler

        ''' <summary>
        ''' Returns a single Schedule object from the Schedule element, keyed by ScheduleID.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetScheduleProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetScheduleProperties(ByVal ScheduleID As String) As <XmlElement("Schedule")> Schedule
            Return CType(Me.Invoke("GetScheduleProperties", New Object() {ScheduleID})(0), Schedule)
        End Function

        Public Sub GetSchedulePropertiesAsync(ByVal ScheduleID As String, ByVal userState As Object)
            Me.InvokeAsync("GetScheduleProperties", New Object() {ScheduleID}, AddressOf Me.OnGetSchedulePropertiesCompleted, userState)
        End Sub

        Private Sub OnGetSchedulePropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetSchedulePropertiesCompleted(Me, New GetSchedulePropertiesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetSchedulePropertiesCompleted As GetSchedulePropertiesCompletedEventHandler

        ''' <summary>
        ''' Like GetDataDrivenSubscriptionProperties, only the Owner element is mapped, so that one
        ''' string is all the caller gets.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetSubscriptionProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetSubscriptionProperties(ByVal SubscriptionID As String) As <XmlElement("Owner")> String
            ' Element 0 is the Owner string.
            Return CType(Me.Invoke("GetSubscriptionProperties", New Object() {SubscriptionID})(0), String)
        End Function

        Public Sub GetSubscriptionPropertiesAsync(ByVal SubscriptionID As String, ByVal userState As Object)
            Me.InvokeAsync("GetSubscriptionProperties", New Object() {SubscriptionID}, AddressOf Me.OnGetSubscriptionPropertiesCompleted, userState)
        End Sub

        Private Sub OnGetSubscriptionPropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetSubscriptionPropertiesCompleted(Me, New GetSubscriptionPropertiesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetSubscriptionPropertiesCompleted As GetSubscriptionPropertiesCompletedEventHandler

        ''' <summary>
        ''' Takes no input and returns the Policy array from the Policies wrapper; it has no
        ''' InheritParent output, unlike GetPolicies.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetSystemPolicies", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetSystemPolicies() As <XmlArray("Policies")> Policy()
            Return CType(Me.Invoke("GetSystemPolicies", New Object() {})(0), Policy())
        End Function

        Public Sub GetSystemPoliciesAsync(ByVal userState As Object)
            Me.InvokeAsync("GetSystemPolicies", New Object() {}, AddressOf Me.OnGetSystemPoliciesCompleted, userState)
        End Sub

        Private Sub OnGetSystemPoliciesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetSystemPoliciesCompleted(Me, New GetSystemPoliciesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetSystemPoliciesCompleted As GetSystemPoliciesCompletedEventHandler

        ''' <summary>
        ''' Three outputs come back: results(0) the Property array, results(1) ErrorCode, results(2)
        ''' ErrorMessage, in the declared order of return then out parameters.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/GetSystemProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function GetSystemProperties(ByVal Properties As [Property](), <Out()> ByRef ErrorCode As Integer, <Out()> ByRef ErrorMessage As String) As <XmlArray("Values")> [Property]()
            ' Only Properties is sent; both error outputs are response-only.
            Dim results() As Object = Me.Invoke("GetSystemProperties", New Object() {Properties})
            ' A missing ErrorCode element converts to 0.
            ErrorCode = CType(results(1), Integer)
            ' A missing ErrorMessage stays Nothing.
            ErrorMessage = CType(results(2), String)
            Return CType(results(0), [Property]())
        End Function

        Public Sub GetSystemPropertiesAsync(ByVal Properties As [Property](), ByVal userState As Object)
            ' On the async path all three values remain in e.Results for
            ' GetSystemPropertiesCompletedEventArgs.
            Me.InvokeAsync("GetSystemProperties", New Object() {Properties}, AddressOf Me.OnGetSystemPropertiesCompleted, userState)
        End Sub

        Private Sub OnGetSystemPropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent GetSystemPropertiesCompleted(Me, New GetSystemPropertiesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event GetSystemPropertiesCompleted As GetSystemPropertiesCompletedEventHandler

        ''' <summary>
        ''' One Item string plus the batch header. It changes security settings, while SetPolicies
        ''' supplies explicit ones.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/InheritParentSecurity", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub InheritParentSecurity(ByVal Item As String)
            ' No return value; a fault is the only failure signal.
            Me.Invoke("InheritParentSecurity", New Object() {Item})
        End Sub

        Public Sub InheritParentSecurityAsync(ByVal Item As String, ByVal userState As Object)
            Me.InvokeAsync("InheritParentSecurity", New Object() {Item}, AddressOf Me.OnInheritParentSecurityCompleted, userState)
        End Sub

        Private Sub OnInheritParentSecurityCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent InheritParentSecurityCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event InheritParentSecurityCompleted As InheritParentSecurityCompletedEventHandler

        ''' <summary>
        ''' Recursive is sent as a Boolean beside Item, and the result is a CatalogItem array read
        ''' from the CatalogItems wrapper.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListChildren", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListChildren(ByVal Item As String, ByVal Recursive As Boolean) As <XmlArray("CatalogItems")> CatalogItem()
            ' Array order Item, Recursive must match the signature.
            Return CType(Me.Invoke("ListChildren", New Object() {Item, Recursive})(0), CatalogItem())
        End Function

        Public Sub ListChildrenAsync(ByVal Item As String, ByVal Recursive As Boolean, ByVal userState As Object)
            Me.InvokeAsync("ListChildren", New Object() {Item, Recursive}, AddressOf Me.OnListChildrenCompleted, userState)
        End Sub

        Private Sub OnListChildrenCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListChildrenCompleted(Me, New ListChildrenCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListChildrenCompleted As ListChildrenCompletedEventHandler

        ''' <summary>
        ''' Uses the same CatalogItems wrapper name as ListChildren but deserializes into a String
        ''' array instead of CatalogItem objects.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListDependentItems", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListDependentItems(ByVal Item As String) As <XmlArray("CatalogItems")> String()
            ' Each entry is a plain string; there are no item objects to inspect.
            Return CType(Me.Invoke("ListDependentItems", New Object() {Item})(0), String())
        End Function

        Public Sub ListDependentItemsAsync(ByVal Item As String, ByVal userState As Object)
            Me.InvokeAsync("ListDependentItems", New Object() {Item}, AddressOf Me.OnListDependentItemsCompleted, userState)
        End Sub

        Private Sub OnListDependentItemsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListDependentItemsCompleted(Me, New ListDependentItemsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListDependentItemsCompleted As ListDependentItemsCompletedEventHandler

        ''' <summary>
        ''' Event is a Visual Basic keyword, hence the brackets on the element type. No parameters
        ''' are sent.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListEvents", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListEvents() As <XmlArray("Events")> [Event]()
            Return CType(Me.Invoke("ListEvents", New Object() {})(0), [Event]())
        End Function

        Public Sub ListEventsAsync(ByVal userState As Object)
            Me.InvokeAsync("ListEvents", New Object() {}, AddressOf Me.OnListEventsCompleted, userState)
        End Sub

        Private Sub OnListEventsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListEventsCompleted(Me, New ListEventsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListEventsCompleted As ListEventsCompletedEventHandler

        ''' <summary>
        ''' ExtensionType is serialized by enum member name; an Extension array comes back from the
        ''' Extensions wrapper.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListExtensions", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListExtensions(ByVal ExtensionType As ExtensionTypeEnum) As <XmlArray("Extensions")> Extension()
            Return CType(Me.Invoke("ListExtensions", New Object() {ExtensionType})(0), Extension())
        End Function

        Public Sub ListExtensionsAsync(ByVal ExtensionType As ExtensionTypeEnum, ByVal userState As Object)
            Me.InvokeAsync("ListExtensions", New Object() {ExtensionType}, AddressOf Me.OnListExtensionsCompleted, userState)
        End Sub

        Private Sub OnListExtensionsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListExtensionsCompleted(Me, New ListExtensionsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListExtensionsCompleted As ListExtensionsCompletedEventHandler

        ''' <summary>
        ''' No parameters; returns a Job array. CancelJob takes a JobID string, so an ID taken from
        ''' these results can be passed to it.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListJobs", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListJobs() As <XmlArray("Jobs")> Job()
            Return CType(Me.Invoke("ListJobs", New Object() {})(0), Job())
        End Function

        Public Sub ListJobsAsync(ByVal userState As Object)
            Me.InvokeAsync("ListJobs", New Object() {}, AddressOf Me.OnListJobsCompleted, userState)
        End Sub

        Private Sub OnListJobsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListJobsCompleted(Me, New ListJobsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListJobsCompleted As ListJobsCompletedEventHandler

        ''' <summary>
        ''' Returns ReportHistorySnapshot objects for one report from the ReportHistory wrapper.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListReportHistory", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListReportHistory(ByVal Report As String) As <XmlArray("ReportHistory")> ReportHistorySnapshot()
            Return CType(Me.Invoke("ListReportHistory", New Object() {Report})(0), ReportHistorySnapshot())
        End Function

        Public Sub ListReportHistoryAsync(ByVal Report As String, ByVal userState As Object)
            Me.InvokeAsync("ListReportHistory", New Object() {Report}, AddressOf Me.OnListReportHistoryCompleted, userState)
        End Sub

        Private Sub OnListReportHistoryCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListReportHistoryCompleted(Me, New ListReportHistoryCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListReportHistoryCompleted As ListReportHistoryCompletedEventHandler

        ''' <summary>
        ''' Takes a SecurityScopeEnum, the same input ListTasks takes, and returns Role objects.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListRoles", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListRoles(ByVal SecurityScope As SecurityScopeEnum) As <XmlArray("Roles")> Role()
            Return CType(Me.Invoke("ListRoles", New Object() {SecurityScope})(0), Role())
        End Function

        Public Sub ListRolesAsync(ByVal SecurityScope As SecurityScopeEnum, ByVal userState As Object)
            Me.InvokeAsync("ListRoles", New Object() {SecurityScope}, AddressOf Me.OnListRolesCompleted, userState)
        End Sub

        Private Sub OnListRolesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListRolesCompleted(Me, New ListRolesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListRolesCompleted As ListRolesCompletedEventHandler

        ''' <summary>
        ''' Returns CatalogItem objects from the Reports wrapper for one ScheduleID.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListScheduledReports", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListScheduledReports(ByVal ScheduleID As String) As <XmlArray("Reports")> CatalogItem()
            Return CType(Me.Invoke("ListScheduledReports", New Object() {ScheduleID})(0), CatalogItem())
        End Function

        Public Sub ListScheduledReportsAsync(ByVal ScheduleID As String, ByVal userState As Object)
            Me.InvokeAsync("ListScheduledReports", New Object() {ScheduleID}, AddressOf Me.OnListScheduledReportsCompleted, userState)
        End Sub

        Private Sub OnListScheduledReportsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListScheduledReportsCompleted(Me, New ListScheduledReportsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListScheduledReportsCompleted As ListScheduledReportsCompletedEventHandler

        ''' <summary>
        ''' Takes nothing and returns every Schedule the response lists.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListSchedules", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListSchedules() As <XmlArray("Schedules")> Schedule()
            Return CType(Me.Invoke("ListSchedules", New Object() {})(0), Schedule())
        End Function

        Public Sub ListSchedulesAsync(ByVal userState As Object)
            Me.InvokeAsync("ListSchedules", New Object() {}, AddressOf Me.OnListSchedulesCompleted, userState)
        End Sub

        Private Sub OnListSchedulesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListSchedulesCompleted(Me, New ListSchedulesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListSchedulesCompleted As ListSchedulesCompletedEventHandler

        ''' <summary>
        ''' Returns plain strings from the SecureMethods wrapper.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListSecureMethods", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListSecureMethods() As <XmlArray("SecureMethods")> String()
            Return CType(Me.Invoke("ListSecureMethods", New Object() {})(0), String())
        End Function

        Public Sub ListSecureMethodsAsync(ByVal userState As Object)
            Me.InvokeAsync("ListSecureMethods", New Object() {}, AddressOf Me.OnListSecureMethodsCompleted, userState)
        End Sub

        Private Sub OnListSecureMethodsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListSecureMethodsCompleted(Me, New ListSecureMethodsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListSecureMethodsCompleted As ListSecureMethodsCompletedEventHandler

        ''' <summary>
        ''' Sends Report and Owner in that order; both are plain strings.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListSubscriptions", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListSubscriptions(ByVal Report As String, ByVal Owner As String) As <XmlArray("SubscriptionItems")> Subscription()
            Return CType(Me.Invoke("ListSubscriptions", New Object() {Report, Owner})(0), Subscription())
        End Function

        Public Sub ListSubscriptionsAsync(ByVal Report As String, ByVal Owner As String, ByVal userState As Object)
            Me.InvokeAsync("ListSubscriptions", New Object() {Report, Owner}, AddressOf Me.OnListSubscriptionsCompleted, userState)
        End Sub

        Private Sub OnListSubscriptionsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListSubscriptionsCompleted(Me, New ListSubscriptionsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListSubscriptionsCompleted As ListSubscriptionsCompletedEventHandler

        ''' <summary>
        ''' Same result type and wrapper name as ListSubscriptions, keyed by a DataSource string
        ''' instead.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListSubscriptionsUsingDataSource", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListSubscriptionsUsingDataSource(ByVal DataSource As String) As <XmlArray("SubscriptionItems")> Subscription()
            Return CType(Me.Invoke("ListSubscriptionsUsingDataSource", New Object() {DataSource})(0), Subscription())
        End Function

        Public Sub ListSubscriptionsUsingDataSourceAsync(ByVal DataSource As String, ByVal userState As Object)
            Me.InvokeAsync("ListSubscriptionsUsingDataSource", New Object() {DataSource}, AddressOf Me.OnListSubscriptionsUsingDataSourceCompleted, userState)
        End Sub

        Private Sub OnListSubscriptionsUsingDataSourceCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListSubscriptionsUsingDataSourceCompleted(Me, New ListSubscriptionsUsingDataSourceCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListSubscriptionsUsingDataSourceCompleted As ListSubscriptionsUsingDataSourceCompletedEventHandler

        ''' <summary>
        ''' Same SecurityScopeEnum input as ListRoles, but the result is a Task array under a Tasks
        ''' wrapper.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ListTasks", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ListTasks(ByVal SecurityScope As SecurityScopeEnum) As <XmlArray("Tasks")> Task()
            Return CType(Me.Invoke("ListTasks", New Object() {SecurityScope})(0), Task())
        End Function

        Public Sub ListTasksAsync(ByVal SecurityScope As SecurityScopeEnum, ByVal userState As Object)
            Me.InvokeAsync("ListTasks", New Object() {SecurityScope}, AddressOf Me.OnListTasksCompleted, userState)
        End Sub

        Private Sub OnListTasksCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ListTasksCompleted(Me, New ListTasksCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ListTasksCompleted As ListTasksCompletedEventHandler

        ''' <summary>
        ''' Sends Item then Target; swapping the array order would swap source and destination on
        ''' the wire.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/MoveItem", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub MoveItem(ByVal Item As String, ByVal Target As String)
            ' No result; the batch header attaches when BatchHeaderValue is set.
            Me.Invoke("MoveItem", New Object() {Item, Target})
        End Sub

        Public Sub MoveItemAsync(ByVal Item As String, ByVal Target As String, ByVal userState As Object)
            Me.InvokeAsync("MoveItem", New Object() {Item, Target}, AddressOf Me.OnMoveItemCompleted, userState)
        End Sub

        Private Sub OnMoveItemCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent MoveItemCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event MoveItemCompleted As MoveItemCompletedEventHandler

        ''' <summary>
        ''' One ScheduleID and the batch header; ResumeSchedule has the identical shape.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/PauseSchedule", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub PauseSchedule(ByVal ScheduleID As String)
            ' Only the operation name separates this request from ResumeSchedule's.
            Me.Invoke("PauseSchedule", New Object() {ScheduleID})
        End Sub

        Public Sub PauseScheduleAsync(ByVal ScheduleID As String, ByVal userState As Object)
            Me.InvokeAsync("PauseSchedule", New Object() {ScheduleID}, AddressOf Me.OnPauseScheduleCompleted, userState)
        End Sub

        Private Sub OnPauseScheduleCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent PauseScheduleCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event PauseScheduleCompleted As PauseScheduleCompletedEventHandler

        ''' <summary>
        ''' Sends a DataSource object and a DataSetDefinition and returns another DataSetDefinition
        ''' read from the element named DataSettable. No batch header is attached.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/PrepareQuery", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function PrepareQuery(ByVal DataSource As DataSource, ByVal DataSet As DataSetDefinition) As <XmlElement("DataSettable")> DataSetDefinition
            ' The returned definition is a new object; the DataSet argument is not updated in
            ' place.
            Return CType(Me.Invoke("PrepareQuery", New Object() {DataSource, DataSet})(0), DataSetDefinition)
        End Function

        Public Sub PrepareQueryAsync(ByVal DataSource As DataSource, ByVal DataSet As DataSetDefinition, ByVal userState As Object)
            Me.InvokeAsync("PrepareQuery", New Object() {DataSource, DataSet}, AddressOf Me.OnPrepareQueryCompleted, userState)
        End Sub

        Private Sub OnPrepareQueryCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent PrepareQueryCompleted(Me, New PrepareQueryCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event PrepareQueryCompleted As PrepareQueryCompletedEventHandler

        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/ResumeSchedule", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub ResumeSchedule(ByVal ScheduleID As String)
            Me.Invoke("ResumeSchedule", New Object() {ScheduleID})
        End Sub

        Public Sub ResumeScheduleAsync(ByVal ScheduleID As String, ByVal userState As Object)
            Me.InvokeAsync("ResumeSchedule", New Object() {ScheduleID}, AddressOf Me.OnResumeScheduleCompleted, userState)
        End Sub

        Private Sub OnResumeScheduleCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent ResumeScheduleCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ResumeScheduleCompleted As ResumeScheduleCompletedEventHandler

        ''' <summary>
        ''' Sends Report, CacheReport and Item in the order GetCacheOptions returns CacheReport and
        ''' Item, so values read there can be passed straight back.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetCacheOptions", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetCacheOptions(ByVal Report As String, ByVal CacheReport As Boolean, ByVal Item As ExpirationDefinition)
            ' Nothing is returned to confirm the setting.
            Me.Invoke("SetCacheOptions", New Object() {Report, CacheReport, Item})
        End Sub

        Public Sub SetCacheOptionsAsync(ByVal Report As String, ByVal CacheReport As Boolean, ByVal Item As ExpirationDefinition, ByVal userState As Object)
            Me.InvokeAsync("SetCacheOptions", New Object() {Report, CacheReport, Item}, AddressOf Me.OnSetCacheOptionsCompleted, userState)
        End Sub

        Private Sub OnSetCacheOptionsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetCacheOptionsCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetCacheOptionsCompleted As SetCacheOptionsCompletedEventHandler

        ''' <summary>
        ''' Same seven-slot shape as CreateDataDrivenSubscription, except the first slot is the
        ''' existing DataDrivenSubscriptionID instead of a report path.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetDataDrivenSubscriptionProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetDataDrivenSubscriptionProperties(ByVal DataDrivenSubscriptionID As String, ByVal ExtensionSettings As ExtensionSettings, ByVal DataRetrievalPlan As DataRetrievalPlan, ByVal Description As String, ByVal EventType As String, ByVal MatchData As String, ByVal Parameters As ParameterValueOrFieldReference())
            ' Position in this array decides which element each value is sent under.
            Me.Invoke("SetDataDrivenSubscriptionProperties", New Object() {DataDrivenSubscriptionID, ExtensionSettings, DataRetrievalPlan, Description, EventType, MatchData, Parameters})
        End Sub

        Public Sub SetDataDrivenSubscriptionPropertiesAsync(ByVal DataDrivenSubscriptionID As String, ByVal ExtensionSettings As ExtensionSettings, ByVal DataRetrievalPlan As DataRetrievalPlan, ByVal Description As String, ByVal EventType As String, ByVal MatchData As String, ByVal Parameters As ParameterValueOrFieldReference(), ByVal userState As Object)
            Me.InvokeAsync("SetDataDrivenSubscriptionProperties", New Object() {DataDrivenSubscriptionID, ExtensionSettings, DataRetrievalPlan, Description, EventType, MatchData, Parameters}, AddressOf Me.OnSetDataDrivenSubscriptionPropertiesCompleted, userState)
        End Sub

        Private Sub OnSetDataDrivenSubscriptionPropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetDataDrivenSubscriptionPropertiesCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetDataDrivenSubscriptionPropertiesCompleted As SetDataDrivenSubscriptionPropertiesCompletedEventHandler

        ''' <summary>
        ''' Sends a path and a DataSourceDefinition, the type GetDataSourceContents returns.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetDataSourceContents", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetDataSourceContents(ByVal DataSource As String, ByVal Definition As DataSourceDefinition)
            Me.Invoke("SetDataSourceContents", New Object() {DataSource, Definition})
        End Sub

        Public Sub SetDataSourceContentsAsync(ByVal DataSource As String, ByVal Definition As DataSourceDefinition, ByVal userState As Object)
            Me.InvokeAsync("SetDataSourceContents", New Object() {DataSource, Definition}, AddressOf Me.OnSetDataSourceContentsCompleted, userState)
        End Sub

        Private Sub OnSetDataSourceContentsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetDataSourceContentsCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetDataSourceContentsCompleted As SetDataSourceContentsCompletedEventHandler

        ''' <summary>
        ''' Counterpart of GetExecutionOptions: the enum and the schedule value go in the order that
        ''' method returns them.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetExecutionOptions", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetExecutionOptions(ByVal Report As String, ByVal ExecutionSetting As ExecutionSettingEnum, ByVal Item As ScheduleDefinitionOrReference)
            Me.Invoke("SetExecutionOptions", New Object() {Report, ExecutionSetting, Item})
        End Sub

        Public Sub SetExecutionOptionsAsync(ByVal Report As String, ByVal ExecutionSetting As ExecutionSettingEnum, ByVal Item As ScheduleDefinitionOrReference, ByVal userState As Object)
            Me.InvokeAsync("SetExecutionOptions", New Object() {Report, ExecutionSetting, Item}, AddressOf Me.OnSetExecutionOptionsCompleted, userState)
        End Sub

        Private Sub OnSetExecutionOptionsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetExecutionOptionsCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetExecutionOptionsCompleted As SetExecutionOptionsCompletedEventHandler

        ''' <summary>
        ''' Sends a DataSource array for one item, the same type GetItemDataSources returns.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetItemDataSources", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetItemDataSources(ByVal Item As String, ByVal DataSources As DataSource())
            Me.Invoke("SetItemDataSources", New Object() {Item, DataSources})
        End Sub

        Public Sub SetItemDataSourcesAsync(ByVal Item As String, ByVal DataSources As DataSource(), ByVal userState As Object)
            Me.InvokeAsync("SetItemDataSources", New Object() {Item, DataSources}, AddressOf Me.OnSetItemDataSourcesCompleted, userState)
        End Sub

        Private Sub OnSetItemDataSourcesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetItemDataSourcesCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetItemDataSourcesCompleted As SetItemDataSourcesCompletedEventHandler

        ''' <summary>
        ''' Sends a Policy array for one item; there is no InheritParent input, though GetPolicies
        ''' returns one.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetPolicies", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetPolicies(ByVal Item As String, ByVal Policies As Policy())
            Me.Invoke("SetPolicies", New Object() {Item, Policies})
        End Sub

        Public Sub SetPoliciesAsync(ByVal Item As String, ByVal Policies As Policy(), ByVal userState As Object)
            Me.InvokeAsync("SetPolicies", New Object() {Item, Policies}, AddressOf Me.OnSetPoliciesCompleted, userState)
        End Sub

        Private Sub OnSetPoliciesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetPoliciesCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetPoliciesCompleted As SetPoliciesCompletedEventHandler

        ''' <summary>
        ''' Sends the item path and a Property array; nothing comes back.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetProperties(ByVal Item As String, ByVal Properties As [Property]())
            Me.Invoke("SetProperties", New Object() {Item, Properties})
        End Sub

        Public Sub SetPropertiesAsync(ByVal Item As String, ByVal Properties As [Property](), ByVal userState As Object)
            Me.InvokeAsync("SetProperties", New Object() {Item, Properties}, AddressOf Me.OnSetPropertiesCompleted, userState)
        End Sub

        Private Sub OnSetPropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetPropertiesCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetPropertiesCompleted As SetPropertiesCompletedEventHandler

        ''' <summary>
        ''' One of the few catalog-changing calls with a result: the Warnings array at element 0,
        ''' read the same way CreateReport reads its warnings.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetReportDefinition", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function SetReportDefinition(ByVal Report As String, ByVal Definition As Byte()) As <XmlArray("Warnings")> Warning()
            ' Nothing when the response has no Warnings element.
            Return CType(Me.Invoke("SetReportDefinition", New Object() {Report, Definition})(0), Warning())
        End Function

        Public Sub SetReportDefinitionAsync(ByVal Report As String, ByVal Definition As Byte(), ByVal userState As Object)
            Me.InvokeAsync("SetReportDefinition", New Object() {Report, Definition}, AddressOf Me.OnSetReportDefinitionCompleted, userState)
        End Sub

        Private Sub OnSetReportDefinitionCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' Warnings pass through e.Results to SetReportDefinitionCompletedEventArgs.
            RaiseEvent SetReportDefinitionCompleted(Me, New SetReportDefinitionCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetReportDefinitionCompleted As SetReportDefinitionCompletedEventHandler

        ''' <summary>
        ''' Sends UseSystem and HistoryLimit together. GetReportHistoryLimit returns only an
        ''' Integer, so the UseSystem flag cannot be read back through it.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetReportHistoryLimit", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetReportHistoryLimit(ByVal Report As String, ByVal UseSystem As Boolean, ByVal HistoryLimit As Integer)
            ' The Integer is boxed into the array; Invoke serializes it as an XML int.
            Me.Invoke("SetReportHistoryLimit", New Object() {Report, UseSystem, HistoryLimit})
        End Sub

        Public Sub SetReportHistoryLimitAsync(ByVal Report As String, ByVal UseSystem As Boolean, ByVal HistoryLimit As Integer, ByVal userState As Object)
            Me.InvokeAsync("SetReportHistoryLimit", New Object() {Report, UseSystem, HistoryLimit}, AddressOf Me.OnSetReportHistoryLimitCompleted, userState)
        End Sub

        Private Sub OnSetReportHistoryLimitCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetReportHistoryLimitCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetReportHistoryLimitCompleted As SetReportHistoryLimitCompletedEventHandler

        ''' <summary>
        ''' Sends four values, three more than GetReportHistoryOptions reads back.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetReportHistoryOptions", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetReportHistoryOptions(ByVal Report As String, ByVal EnableManualSnapshotCreation As Boolean, ByVal KeepExecutionSnapshots As Boolean, ByVal Item As ScheduleDefinitionOrReference)
            Me.Invoke("SetReportHistoryOptions", New Object() {Report, EnableManualSnapshotCreation, KeepExecutionSnapshots, Item})
        End Sub

        Public Sub SetReportHistoryOptionsAsync(ByVal Report As String, ByVal EnableManualSnapshotCreation As Boolean, ByVal KeepExecutionSnapshots As Boolean, ByVal Item As ScheduleDefinitionOrReference, ByVal userState As Object)
            Me.InvokeAsync("SetReportHistoryOptions", New Object() {Report, EnableManualSnapshotCreation, KeepExecutionSnapshots, Item}, AddressOf Me.OnSetReportHistoryOptionsCompleted, userState)
        End Sub

        Private Sub OnSetReportHistoryOptionsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetReportHistoryOptionsCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetReportHistoryOptionsCompleted As SetReportHistoryOptionsCompletedEventHandler

        ''' <summary>
        ''' Report and Link go in that order; nothing is returned.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetReportLink", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetReportLink(ByVal Report As String, ByVal Link As String)
            Me.Invoke("SetReportLink", New Object() {Report, Link})
        End Sub

        Public Sub SetReportLinkAsync(ByVal Report As String, ByVal Link As String, ByVal userState As Object)
            Me.InvokeAsync("SetReportLink", New Object() {Report, Link}, AddressOf Me.OnSetReportLinkCompleted, userState)
        End Sub

        Private Sub OnSetReportLinkCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetReportLinkCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetReportLinkCompleted As SetReportLinkCompletedEventHandler

        ''' <summary>
        ''' Sends a ReportParameter array, the type GetReportParameters returns, so fetched
        ''' parameters can be edited and sent back.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetReportParameters", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetReportParameters(ByVal Report As String, ByVal Parameters As ReportParameter())
            Me.Invoke("SetReportParameters", New Object() {Report, Parameters})
        End Sub

        Public Sub SetReportParametersAsync(ByVal Report As String, ByVal Parameters As ReportParameter(), ByVal userState As Object)
            Me.InvokeAsync("SetReportParameters", New Object() {Report, Parameters}, AddressOf Me.OnSetReportParametersCompleted, userState)
        End Sub

        Private Sub OnSetReportParametersCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetReportParametersCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetReportParametersCompleted As SetReportParametersCompletedEventHandler

        ''' <summary>
        ''' Contents are base64-encoded, and MimeType is sent beside them as a plain string.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetResourceContents", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetResourceContents(ByVal Resource As String, ByVal Contents As Byte(), ByVal MimeType As String)
            Me.Invoke("SetResourceContents", New Object() {Resource, Contents, MimeType})
        End Sub

        Public Sub SetResourceContentsAsync(ByVal Resource As String, ByVal Contents As Byte(), ByVal MimeType As String, ByVal userState As Object)
            Me.InvokeAsync("SetResourceContents", New Object() {Resource, Contents, MimeType}, AddressOf Me.OnSetResourceContentsCompleted, userState)
        End Sub

        Private Sub OnSetResourceContentsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetResourceContentsCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetResourceContentsCompleted As SetResourceContentsCompletedEventHandler

        ''' <summary>
        ''' Same three-value shape as CreateRole, sent to a different action.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetRoleProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetRoleProperties(ByVal Name As String, ByVal Description As String, ByVal Tasks As Task())
            Me.Invoke("SetRoleProperties", New Object() {Name, Description, Tasks})
        End Sub

        Public Sub SetRolePropertiesAsync(ByVal Name As String, ByVal Description As String, ByVal Tasks As Task(), ByVal userState As Object)
            Me.InvokeAsync("SetRoleProperties", New Object() {Name, Description, Tasks}, AddressOf Me.OnSetRolePropertiesCompleted, userState)
        End Sub

        Private Sub OnSetRolePropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetRolePropertiesCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetRolePropertiesCompleted As SetRolePropertiesCompletedEventHandler

        ''' <summary>
        ''' Name comes first and ScheduleID second; this order must stay aligned with the array
        ''' below.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetScheduleProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetScheduleProperties(ByVal Name As String, ByVal ScheduleID As String, ByVal ScheduleDefinition As ScheduleDefinition)
            ' Swapping Name and ScheduleID here would send each under the other's element.
            Me.Invoke("SetScheduleProperties", New Object() {Name, ScheduleID, ScheduleDefinition})
        End Sub

        Public Sub SetSchedulePropertiesAsync(ByVal Name As String, ByVal ScheduleID As String, ByVal ScheduleDefinition As ScheduleDefinition, ByVal userState As Object)
            Me.InvokeAsync("SetScheduleProperties", New Object() {Name, ScheduleID, ScheduleDefinition}, AddressOf Me.OnSetSchedulePropertiesCompleted, userState)
        End Sub

        Private Sub OnSetSchedulePropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetSchedulePropertiesCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetSchedulePropertiesCompleted As SetSchedulePropertiesCompletedEventHandler

        ''' <summary>
        ''' Six values mirror CreateSubscription's inputs, with the SubscriptionID in place of the
        ''' report path.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetSubscriptionProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetSubscriptionProperties(ByVal SubscriptionID As String, ByVal ExtensionSettings As ExtensionSettings, ByVal Description As String, ByVal EventType As String, ByVal MatchData As String, ByVal Parameters As ParameterValue())
            Me.Invoke("SetSubscriptionProperties", New Object() {SubscriptionID, ExtensionSettings, Description, EventType, MatchData, Parameters})
        End Sub

        Public Sub SetSubscriptionPropertiesAsync(ByVal SubscriptionID As String, ByVal ExtensionSettings As ExtensionSettings, ByVal Description As String, ByVal EventType As String, ByVal MatchData As String, ByVal Parameters As ParameterValue(), ByVal userState As Object)
            Me.InvokeAsync("SetSubscriptionProperties", New Object() {SubscriptionID, ExtensionSettings, Description, EventType, MatchData, Parameters}, AddressOf Me.OnSetSubscriptionPropertiesCompleted, userState)
        End Sub

        Private Sub OnSetSubscriptionPropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetSubscriptionPropertiesCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetSubscriptionPropertiesCompleted As SetSubscriptionPropertiesCompletedEventHandler

        ''' <summary>
        ''' Sends a Policy array and nothing else; GetSystemPolicies returns the same type.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetSystemPolicies", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetSystemPolicies(ByVal Policies As Policy())
            Me.Invoke("SetSystemPolicies", New Object() {Policies})
        End Sub

        Public Sub SetSystemPoliciesAsync(ByVal Policies As Policy(), ByVal userState As Object)
            Me.InvokeAsync("SetSystemPolicies", New Object() {Policies}, AddressOf Me.OnSetSystemPoliciesCompleted, userState)
        End Sub

        Private Sub OnSetSystemPoliciesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetSystemPoliciesCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetSystemPoliciesCompleted As SetSystemPoliciesCompletedEventHandler

        ''' <summary>
        ''' Sends a Property array; unlike GetSystemProperties, no error code or message comes back.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/SetSystemProperties", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub SetSystemProperties(ByVal Properties As [Property]())
            Me.Invoke("SetSystemProperties", New Object() {Properties})
        End Sub

        Public Sub SetSystemPropertiesAsync(ByVal Properties As [Property](), ByVal userState As Object)
            Me.InvokeAsync("SetSystemProperties", New Object() {Properties}, AddressOf Me.OnSetSystemPropertiesCompleted, userState)
        End Sub

        Private Sub OnSetSystemPropertiesCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent SetSystemPropertiesCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event SetSystemPropertiesCompleted As SetSystemPropertiesCompletedEventHandler

        ''' <summary>
        ''' One Report string and the batch header; no value is returned.
        ''' </summary>
        <SoapHeader("BatchHeaderValue")>
        <SoapDocumentMethod(Ns & "/UpdateReportExecutionSnapshot", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Sub UpdateReportExecutionSnapshot(ByVal Report As String)
            Me.Invoke("UpdateReportExecutionSnapshot", New Object() {Report})
        End Sub

        Public Sub UpdateReportExecutionSnapshotAsync(ByVal Report As String, ByVal userState As Object)
            Me.InvokeAsync("UpdateReportExecutionSnapshot", New Object() {Report}, AddressOf Me.OnUpdateReportExecutionSnapshotCompleted, userState)
        End Sub

        Private Sub OnUpdateReportExecutionSnapshotCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            RaiseEvent UpdateReportExecutionSnapshotCompleted(Me, New AsyncCompletedEventArgs(e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event UpdateReportExecutionSnapshotCompleted As UpdateReportExecutionSnapshotCompletedEventHandler

        ''' <summary>
        ''' Sends an extension name and ParameterValueOrFieldReference values, and returns an
        ''' ExtensionParameter array from the ParameterErrors wrapper, the same element type
        ''' GetExtensionSettings returns.
        ''' </summary>
        <SoapDocumentMethod(Ns & "/ValidateExtensionSettings", RequestNamespace:=Ns, ResponseNamespace:=Ns, Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function ValidateExtensionSettings(ByVal Extension As String, ByVal ParameterValues As ParameterValueOrFieldReference()) As <XmlArray("ParameterErrors")> ExtensionParameter()
            ' Element 0 holds the error list; a missing wrapper gives Nothing.
            Return CType(Me.Invoke("ValidateExtensionSettings", New Object() {Extension, ParameterValues})(0), ExtensionParameter())
        End Function

        Public Sub ValidateExtensionSettingsAsync(ByVal Extension As String, ByVal ParameterValues As ParameterValueOrFieldReference(), ByVal userState As Object)
            ' The async form sends the same two values and keeps userState on the client.
            Me.InvokeAsync("ValidateExtensionSettings", New Object() {Extension, ParameterValues}, AddressOf Me.OnValidateExtensionSettingsCompleted, userState)
        End Sub

        Private Sub OnValidateExtensionSettingsCompleted(ByVal arg As Object)
            Dim e As InvokeCompletedEventArgs = CType(arg, InvokeCompletedEventArgs)
            ' e.Results gives ValidateExtensionSettingsCompletedEventArgs access to the
            ' ParameterErrors array.
            RaiseEvent ValidateExtensionSettingsCompleted(Me, New ValidateExtensionSettingsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
        End Sub

        Public Event ValidateExtensionSettingsCompleted As ValidateExtensionSettingsCompletedEventHandler

    End Class

End Namespace
