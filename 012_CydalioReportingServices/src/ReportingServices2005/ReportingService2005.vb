' Gives the ReportingService2005 SOAP client shared, stateless helpers that take their
' reference-type arguments as Object, convert each one with DirectCast to its concrete type and
' forward it. Each Call helper casts the service object to ReportingService2005 and starts the
' instance Async method of the same name. The caller's userState is passed through without a cast.
' Each Invoke helper casts a delegate to one completed-event handler type and calls it with the
' sender, which is also left uncast, and the cast event args. Enum, Boolean and Integer parameters
' are already typed and are forwarded unchanged. No fields are shared, so the helpers can run in
' any order.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportingServices2005
    
    Partial Public Class ReportingService2005
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' NoInlining stops the JIT from folding this helper into its caller, so it always runs as
        ''' its own method and call frame. The service must be a ReportingService2005 or a derived
        ''' instance, or an InvalidCastException is thrown before any request starts. A Nothing
        ''' service passes the cast and then fails with NullReferenceException at the member call.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallEnableDataSourceAsync(ByVal service As Object, ByVal dataSourcePath As Object, ByVal userState As Object)
            ' DirectCast to String does not convert. Nothing passes through as Nothing, but a
            ' boxed Integer such as 42 throws InvalidCastException instead of becoming "42".
            DirectCast(service, ReportingService2005).EnableDataSourceAsync(DirectCast(dataSourcePath, String), userState)
        End Sub
        
        ''' <summary>
        ''' The handler must really be an EnableDataSourceCompletedEventHandler. DirectCast never
        ''' converts one delegate type to another, so a delegate with the same signature but a
        ''' different type fails here.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeEnableDataSourceCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            ' The args cast targets the base AsyncCompletedEventArgs, so an instance of any
            ' subclass is accepted. A Nothing handler passes the cast and fails with
            ' NullReferenceException at Invoke.
            DirectCast(handler, EnableDataSourceCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Mirrors the enable helper: one path string and userState. Because userState stays Object
        ''' and is never cast, Nothing or any value reaches DisableDataSourceAsync as given.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallDisableDataSourceAsync(ByVal service As Object, ByVal dataSourcePath As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).DisableDataSourceAsync(DirectCast(dataSourcePath, String), userState)
        End Sub
        
        ''' <summary>
        ''' This operation returns no data, so its args are only cast to AsyncCompletedEventArgs.
        ''' The same holds for every Invoke helper here whose cast names that base type.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeDisableDataSourceCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, DisableDataSourceCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Both casts run before the call. Arguments are evaluated left to right, so a bad service
        ''' or itemPath throws before sources is examined.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallSetItemDataSourcesAsync(ByVal service As Object, ByVal itemPath As Object, ByVal sources As Object, ByVal userState As Object)
            ' sources must be a DataSource() array or Nothing. Through CLR array covariance, an
            ' array whose element type derives from DataSource also passes, while an Object() that
            ' holds DataSource items is rejected.
            DirectCast(service, ReportingService2005).SetItemDataSourcesAsync(DirectCast(itemPath, String), DirectCast(sources, DataSource()), userState)
        End Sub
        
        ''' <summary>
        ''' This relays completion of the item-data-source update to a
        ''' SetItemDataSourcesCompletedEventHandler, passing sender along unchanged.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeSetItemDataSourcesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, SetItemDataSourcesCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Only itemPath and userState travel with the request. A Nothing itemPath is forwarded as
        ''' Nothing, because nothing here checks it.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetItemDataSourcesAsync(ByVal service As Object, ByVal itemPath As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetItemDataSourcesAsync(DirectCast(itemPath, String), userState)
        End Sub
        
        ''' <summary>
        ''' Unlike the base-class casts above, this one needs the specific
        ''' GetItemDataSourcesCompletedEventArgs type. A plain AsyncCompletedEventArgs fails, so
        ''' whoever builds the args must use that type or a subclass.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetItemDataSourcesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetItemDataSourcesCompletedEventHandler).Invoke(sender, DirectCast(args, GetItemDataSourcesCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Same single-path shape as GetItemDataSources, but it starts
        ''' GetItemDataSourcePromptsAsync, a separate operation with its own completion type.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetItemDataSourcePromptsAsync(ByVal service As Object, ByVal itemPath As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetItemDataSourcePromptsAsync(DirectCast(itemPath, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be GetItemDataSourcePromptsCompletedEventArgs. Args meant for the
        ''' GetItemDataSources event are a different type and are rejected unless they derive from
        ''' this one.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetItemDataSourcePromptsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetItemDataSourcePromptsCompletedEventHandler).Invoke(sender, DirectCast(args, GetItemDataSourcePromptsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' reportPath is the only request value. It is cast to String and forwarded with userState
        ''' to CreateReportHistorySnapshotAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallCreateReportHistorySnapshotAsync(ByVal service As Object, ByVal reportPath As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).CreateReportHistorySnapshotAsync(DirectCast(reportPath, String), userState)
        End Sub
        
        ''' <summary>
        ''' This completion carries a specific args type,
        ''' CreateReportHistorySnapshotCompletedEventArgs, rather than the base class, so the cast
        ''' rejects plain AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeCreateReportHistorySnapshotCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, CreateReportHistorySnapshotCompletedEventHandler).Invoke(sender, DirectCast(args, CreateReportHistorySnapshotCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' The two Boolean flags are declared Boolean and need no cast. Only report and
        ''' execSnapshotSchedule are converted.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallSetReportHistoryOptionsAsync(ByVal service As Object, ByVal report As Object, ByVal EnableManualSnapshotCreation As Boolean, ByVal KeepExecutionSnapshots As Boolean, ByVal execSnapshotSchedule As Object, ByVal userState As Object)
            ' execSnapshotSchedule must be a ScheduleDefinitionOrReference, a subclass of it, or
            ' Nothing. The Boolean flags keep their positions, second and third after report.
            DirectCast(service, ReportingService2005).SetReportHistoryOptionsAsync(DirectCast(report, String), EnableManualSnapshotCreation, KeepExecutionSnapshots, DirectCast(execSnapshotSchedule, ScheduleDefinitionOrReference), userState)
        End Sub
        
        ''' <summary>
        ''' The history-options update has no result payload, so only the base
        ''' AsyncCompletedEventArgs is required.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeSetReportHistoryOptionsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, SetReportHistoryOptionsCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This reads back what SetReportHistoryOptions writes, but it sends only the report path
        ''' and userState.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetReportHistoryOptionsAsync(ByVal service As Object, ByVal report As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetReportHistoryOptionsAsync(DirectCast(report, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be GetReportHistoryOptionsCompletedEventArgs or derived from it. Whatever
        ''' result it holds is left for the handler to read.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetReportHistoryOptionsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetReportHistoryOptionsCompletedEventHandler).Invoke(sender, DirectCast(args, GetReportHistoryOptionsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' UseSystem and HistoryLimit are not range-checked here. For example, UseSystem False with
        ''' HistoryLimit -1 reaches SetReportHistoryLimitAsync exactly as given.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallSetReportHistoryLimitAsync(ByVal service As Object, ByVal report As Object, ByVal UseSystem As Boolean, ByVal HistoryLimit As Integer, ByVal userState As Object)
            ' HistoryLimit is an Integer, so no cast or boxing happens on this path. Only report
            ' goes through DirectCast.
            DirectCast(service, ReportingService2005).SetReportHistoryLimitAsync(DirectCast(report, String), UseSystem, HistoryLimit, userState)
        End Sub
        
        ''' <summary>
        ''' The limit update reports completion with plain AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeSetReportHistoryLimitCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, SetReportHistoryLimitCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This starts the read counterpart of SetReportHistoryLimit with only the report path.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetReportHistoryLimitAsync(ByVal service As Object, ByVal report As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetReportHistoryLimitAsync(DirectCast(report, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args are cast to GetReportHistoryLimitCompletedEventArgs, so the handler receives
        ''' the typed args rather than the base class.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetReportHistoryLimitCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetReportHistoryLimitCompletedEventHandler).Invoke(sender, DirectCast(args, GetReportHistoryLimitCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' reportPath is forwarded to ListReportHistoryAsync. An empty string passes the cast like
        ''' any other string.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallListReportHistoryAsync(ByVal service As Object, ByVal reportPath As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ListReportHistoryAsync(DirectCast(reportPath, String), userState)
        End Sub
        
        ''' <summary>
        ''' A ListReportHistoryCompletedEventHandler receives ListReportHistoryCompletedEventArgs.
        ''' If either object has another runtime type, InvalidCastException is thrown before the
        ''' handler runs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeListReportHistoryCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ListReportHistoryCompletedEventHandler).Invoke(sender, DirectCast(args, ListReportHistoryCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Two string casts run in argument order. With reportPath valid and historyID a boxed
        ''' number, the call throws at the historyID cast and DeleteReportHistorySnapshotAsync is
        ''' never reached.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallDeleteReportHistorySnapshotAsync(ByVal service As Object, ByVal reportPath As Object, ByVal historyID As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).DeleteReportHistorySnapshotAsync(DirectCast(reportPath, String), DirectCast(historyID, String), userState)
        End Sub
        
        ''' <summary>
        ''' The snapshot deletion completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeDeleteReportHistorySnapshotCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, DeleteReportHistorySnapshotCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' BooleanOperator is typed as the enum and forwarded without checks. A value outside the
        ''' named members, such as one made with CType from an Integer, still passes through.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallFindItemsAsync(ByVal service As Object, ByVal folder As Object, ByVal BooleanOperator As BooleanOperatorEnum, ByVal conditions As Object, ByVal userState As Object)
            ' conditions must be a SearchCondition() array or Nothing. An empty array passes the
            ' cast unchanged.
            DirectCast(service, ReportingService2005).FindItemsAsync(DirectCast(folder, String), BooleanOperator, DirectCast(conditions, SearchCondition()), userState)
        End Sub
        
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeFindItemsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            ' The search results, if any, come in FindItemsCompletedEventArgs, which the cast
            ' requires exactly or by subclass.
            DirectCast(handler, FindItemsCompletedEventHandler).Invoke(sender, DirectCast(args, FindItemsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' scheduleName is cast to String and definition to ScheduleDefinition. A
        ''' ScheduleDefinitionOrReference value passes here only if its runtime type is
        ''' ScheduleDefinition or derives from it.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallCreateScheduleAsync(ByVal service As Object, ByVal scheduleName As Object, ByVal definition As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).CreateScheduleAsync(DirectCast(scheduleName, String), DirectCast(definition, ScheduleDefinition), userState)
        End Sub
        
        ''' <summary>
        ''' Creation completes with CreateScheduleCompletedEventArgs rather than the base type, so
        ''' the handler gets the typed args.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeCreateScheduleCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, CreateScheduleCompletedEventHandler).Invoke(sender, DirectCast(args, CreateScheduleCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This takes a schedule identifier string, not the name used by CreateSchedule. Both are
        ''' plain strings, so the cast cannot tell them apart.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallDeleteScheduleAsync(ByVal service As Object, ByVal scheduleID As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).DeleteScheduleAsync(DirectCast(scheduleID, String), userState)
        End Sub
        
        ''' <summary>
        ''' Deletion completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeDeleteScheduleCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, DeleteScheduleCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' firstValue and secondValue are both cast to String and passed in that order. Swapping
        ''' them at a call site still compiles and runs, because the casts only check the type.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallSetSchedulePropertiesAsync(ByVal service As Object, ByVal firstValue As Object, ByVal secondValue As Object, ByVal definition As Object, ByVal userState As Object)
            ' definition uses the same ScheduleDefinition cast as CreateSchedule, with the same
            ' rule for subclasses and Nothing.
            DirectCast(service, ReportingService2005).SetSchedulePropertiesAsync(DirectCast(firstValue, String), DirectCast(secondValue, String), DirectCast(definition, ScheduleDefinition), userState)
        End Sub
        
        ''' <summary>
        ''' The schedule property update completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeSetSchedulePropertiesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, SetSchedulePropertiesCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Only scheduleID is cast. It is forwarded with userState to GetSchedulePropertiesAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetSchedulePropertiesAsync(ByVal service As Object, ByVal scheduleID As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetSchedulePropertiesAsync(DirectCast(scheduleID, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be GetSchedulePropertiesCompletedEventArgs, so the handler gets a typed
        ''' object.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetSchedulePropertiesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetSchedulePropertiesCompletedEventHandler).Invoke(sender, DirectCast(args, GetSchedulePropertiesCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Same scheduleID-only shape as the pause and resume helpers, but the call goes to
        ''' ListScheduledReportsAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallListScheduledReportsAsync(ByVal service As Object, ByVal scheduleID As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ListScheduledReportsAsync(DirectCast(scheduleID, String), userState)
        End Sub
        
        ''' <summary>
        ''' ListScheduledReportsCompletedEventArgs is required. Args built for ListSchedules have a
        ''' different type and fail this cast.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeListScheduledReportsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ListScheduledReportsCompletedEventHandler).Invoke(sender, DirectCast(args, ListScheduledReportsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' No request arguments are cast here. Only the service object is converted, and userState
        ''' is passed through.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallListSchedulesAsync(ByVal service As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ListSchedulesAsync(userState)
        End Sub
        
        ''' <summary>
        ''' This relays the schedule listing result, cast to ListSchedulesCompletedEventArgs, to a
        ''' ListSchedulesCompletedEventHandler.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeListSchedulesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ListSchedulesCompletedEventHandler).Invoke(sender, DirectCast(args, ListSchedulesCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Pause and resume have identical signatures. Each casts one scheduleID string and differs
        ''' only in the instance method it starts.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallPauseScheduleAsync(ByVal service As Object, ByVal scheduleID As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).PauseScheduleAsync(DirectCast(scheduleID, String), userState)
        End Sub
        
        ''' <summary>
        ''' Pausing completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokePauseScheduleCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, PauseScheduleCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This is the resume counterpart of CallPauseScheduleAsync. The cast rules are the same.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallResumeScheduleAsync(ByVal service As Object, ByVal scheduleID As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ResumeScheduleAsync(DirectCast(scheduleID, String), userState)
        End Sub
        
        ''' <summary>
        ''' Resuming completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeResumeScheduleCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ResumeScheduleCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Six values are converted in declaration order, so the first mismatched one, from left to
        ''' right, is the one that throws. parameters must be a ParameterValue() array.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallCreateSubscriptionAsync(ByVal service As Object, ByVal report As Object, ByVal settings As Object, ByVal description As Object, ByVal eventType As Object, ByVal matchData As Object, ByVal parameters As Object, ByVal userState As Object)
            ' description, eventType and matchData are all strings. A call site that swaps them
            ' still passes every cast.
            DirectCast(service, ReportingService2005).CreateSubscriptionAsync(DirectCast(report, String), DirectCast(settings, ExtensionSettings), DirectCast(description, String), DirectCast(eventType, String), DirectCast(matchData, String), DirectCast(parameters, ParameterValue()), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be CreateSubscriptionCompletedEventArgs. The handler reads whatever that
        ''' type carries.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeCreateSubscriptionCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, CreateSubscriptionCompletedEventHandler).Invoke(sender, DirectCast(args, CreateSubscriptionCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This adds a DataRetrievalPlan cast. The parameters array must have a runtime element
        ''' type of ParameterValueOrFieldReference or one derived from it, which differs from the
        ''' ParameterValue() cast in CallCreateSubscriptionAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallCreateDataDrivenSubscriptionAsync(ByVal service As Object, ByVal report As Object, ByVal settings As Object, ByVal plan As Object, ByVal description As Object, ByVal eventType As Object, ByVal matchData As Object, ByVal parameters As Object, ByVal userState As Object)
            ' plan comes third, between settings and description. The argument order matches the
            ' Async method's positional parameters exactly.
            DirectCast(service, ReportingService2005).CreateDataDrivenSubscriptionAsync(DirectCast(report, String), DirectCast(settings, ExtensionSettings), DirectCast(plan, DataRetrievalPlan), DirectCast(description, String), DirectCast(eventType, String), DirectCast(matchData, String), DirectCast(parameters, ParameterValueOrFieldReference()), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be CreateDataDrivenSubscriptionCompletedEventArgs, a different type from
        ''' the one used for ordinary subscriptions.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeCreateDataDrivenSubscriptionCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, CreateDataDrivenSubscriptionCompletedEventHandler).Invoke(sender, DirectCast(args, CreateDataDrivenSubscriptionCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This takes the same values as CallCreateSubscriptionAsync, but it starts with
        ''' subscriptionID where that helper starts with report, and parameters is again
        ''' ParameterValue().
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallSetSubscriptionPropertiesAsync(ByVal service As Object, ByVal subscriptionID As Object, ByVal settings As Object, ByVal description As Object, ByVal eventType As Object, ByVal matchData As Object, ByVal parameters As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).SetSubscriptionPropertiesAsync(DirectCast(subscriptionID, String), DirectCast(settings, ExtensionSettings), DirectCast(description, String), DirectCast(eventType, String), DirectCast(matchData, String), DirectCast(parameters, ParameterValue()), userState)
        End Sub
        
        ''' <summary>
        ''' Updating subscription properties completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeSetSubscriptionPropertiesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, SetSubscriptionPropertiesCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This is the data-driven form of the property update. It casts plan to DataRetrievalPlan
        ''' and parameters to ParameterValueOrFieldReference().
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallSetDataDrivenSubscriptionPropertiesAsync(ByVal service As Object, ByVal subscriptionID As Object, ByVal settings As Object, ByVal plan As Object, ByVal description As Object, ByVal eventType As Object, ByVal matchData As Object, ByVal parameters As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).SetDataDrivenSubscriptionPropertiesAsync(DirectCast(subscriptionID, String), DirectCast(settings, ExtensionSettings), DirectCast(plan, DataRetrievalPlan), DirectCast(description, String), DirectCast(eventType, String), DirectCast(matchData, String), DirectCast(parameters, ParameterValueOrFieldReference()), userState)
        End Sub
        
        ''' <summary>
        ''' The data-driven update completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeSetDataDrivenSubscriptionPropertiesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, SetDataDrivenSubscriptionPropertiesCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Only subscriptionID is converted. It is forwarded with userState to
        ''' GetSubscriptionPropertiesAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetSubscriptionPropertiesAsync(ByVal service As Object, ByVal subscriptionID As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetSubscriptionPropertiesAsync(DirectCast(subscriptionID, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be GetSubscriptionPropertiesCompletedEventArgs. Data-driven reads use a
        ''' separate type in the next pair of helpers.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetSubscriptionPropertiesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetSubscriptionPropertiesCompletedEventHandler).Invoke(sender, DirectCast(args, GetSubscriptionPropertiesCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This has the same single-ID signature as the ordinary read, but it starts
        ''' GetDataDrivenSubscriptionPropertiesAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetDataDrivenSubscriptionPropertiesAsync(ByVal service As Object, ByVal subscriptionID As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetDataDrivenSubscriptionPropertiesAsync(DirectCast(subscriptionID, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args cast requires GetDataDrivenSubscriptionPropertiesCompletedEventArgs, so args
        ''' from the ordinary read fail unless they derive from it.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetDataDrivenSubscriptionPropertiesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetDataDrivenSubscriptionPropertiesCompletedEventHandler).Invoke(sender, DirectCast(args, GetDataDrivenSubscriptionPropertiesCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' subscriptionID is the only request value. A Nothing value reaches
        ''' DeleteSubscriptionAsync unchanged.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallDeleteSubscriptionAsync(ByVal service As Object, ByVal subscriptionID As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).DeleteSubscriptionAsync(DirectCast(subscriptionID, String), userState)
        End Sub
        
        ''' <summary>
        ''' Deleting a subscription completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeDeleteSubscriptionCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, DeleteSubscriptionCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' source here is a single DataSource rather than the DataSource() array used by
        ''' CallSetItemDataSourcesAsync, so passing an array throws InvalidCastException. definition
        ''' must be a DataSetDefinition.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallPrepareQueryAsync(ByVal service As Object, ByVal source As Object, ByVal definition As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).PrepareQueryAsync(DirectCast(source, DataSource), DirectCast(definition, DataSetDefinition), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be PrepareQueryCompletedEventArgs or derived from it.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokePrepareQueryCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, PrepareQueryCompletedEventHandler).Invoke(sender, DirectCast(args, PrepareQueryCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' extension is cast to String and forwarded. The same string can then be passed to
        ''' CallValidateExtensionSettingsAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetExtensionSettingsAsync(ByVal service As Object, ByVal extension As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetExtensionSettingsAsync(DirectCast(extension, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be GetExtensionSettingsCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetExtensionSettingsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetExtensionSettingsCompletedEventHandler).Invoke(sender, DirectCast(args, GetExtensionSettingsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' parameterValues uses the ParameterValueOrFieldReference() array cast, the same one used
        ''' by the data-driven subscription helpers.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallValidateExtensionSettingsAsync(ByVal service As Object, ByVal extension As Object, ByVal parameterValues As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ValidateExtensionSettingsAsync(DirectCast(extension, String), DirectCast(parameterValues, ParameterValueOrFieldReference()), userState)
        End Sub
        
        ''' <summary>
        ''' The validation result arrives as ValidateExtensionSettingsCompletedEventArgs, which the
        ''' cast requires.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeValidateExtensionSettingsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ValidateExtensionSettingsCompletedEventHandler).Invoke(sender, DirectCast(args, ValidateExtensionSettingsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' report and owner are cast separately. Either may be Nothing, and this helper forwards
        ''' both as they are.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallListSubscriptionsAsync(ByVal service As Object, ByVal report As Object, ByVal owner As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ListSubscriptionsAsync(DirectCast(report, String), DirectCast(owner, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be ListSubscriptionsCompletedEventArgs. Args from the data-source variant
        ''' that follows are a different type.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeListSubscriptionsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ListSubscriptionsCompletedEventHandler).Invoke(sender, DirectCast(args, ListSubscriptionsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This lists subscriptions by dataSourcePath instead of by report and owner. Only that one
        ''' string is cast.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallListSubscriptionsUsingDataSourceAsync(ByVal service As Object, ByVal dataSourcePath As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ListSubscriptionsUsingDataSourceAsync(DirectCast(dataSourcePath, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be ListSubscriptionsUsingDataSourceCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeListSubscriptionsUsingDataSourceCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ListSubscriptionsUsingDataSourceCompletedEventHandler).Invoke(sender, DirectCast(args, ListSubscriptionsUsingDataSourceCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' ExtensionType is typed as ExtensionTypeEnum and forwarded unchanged. Only the service
        ''' object goes through DirectCast.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallListExtensionsAsync(ByVal service As Object, ByVal ExtensionType As ExtensionTypeEnum, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ListExtensionsAsync(ExtensionType, userState)
        End Sub
        
        ''' <summary>
        ''' The extension list arrives as ListExtensionsCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeListExtensionsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ListExtensionsCompletedEventHandler).Invoke(sender, DirectCast(args, ListExtensionsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Like CallListSchedulesAsync, this sends no request values beyond userState.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallListEventsAsync(ByVal service As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ListEventsAsync(userState)
        End Sub
        
        ''' <summary>
        ''' The args must be ListEventsCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeListEventsCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ListEventsCompletedEventHandler).Invoke(sender, DirectCast(args, ListEventsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' eventType and eventData are both strings, cast in that order. Swapping them at a call
        ''' site is not detected here.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallFireEventAsync(ByVal service As Object, ByVal eventType As Object, ByVal eventData As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).FireEventAsync(DirectCast(eventType, String), DirectCast(eventData, String), userState)
        End Sub
        
        ''' <summary>
        ''' Firing an event completes with base AsyncCompletedEventArgs and no result payload.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeFireEventCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, FireEventCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' SecurityScope is typed as SecurityScopeEnum and forwarded without validation, the same
        ''' way CallListRolesAsync handles it.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallListTasksAsync(ByVal service As Object, ByVal SecurityScope As SecurityScopeEnum, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ListTasksAsync(SecurityScope, userState)
        End Sub
        
        ''' <summary>
        ''' The args must be ListTasksCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeListTasksCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ListTasksCompletedEventHandler).Invoke(sender, DirectCast(args, ListTasksCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This has the same signature as CallListTasksAsync but starts ListRolesAsync, so the two
        ''' must not be mixed up when wiring the matching Invoke helper.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallListRolesAsync(ByVal service As Object, ByVal SecurityScope As SecurityScopeEnum, ByVal userState As Object)
            DirectCast(service, ReportingService2005).ListRolesAsync(SecurityScope, userState)
        End Sub
        
        ''' <summary>
        ''' The role list arrives as ListRolesCompletedEventArgs, not the ListTasks type.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeListRolesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, ListRolesCompletedEventHandler).Invoke(sender, DirectCast(args, ListRolesCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' roleName and description are cast to String and tasks to a Task() array, the same three
        ''' casts used by CallSetRolePropertiesAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallCreateRoleAsync(ByVal service As Object, ByVal roleName As Object, ByVal description As Object, ByVal tasks As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).CreateRoleAsync(DirectCast(roleName, String), DirectCast(description, String), DirectCast(tasks, Task()), userState)
        End Sub
        
        ''' <summary>
        ''' Role creation completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeCreateRoleCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, CreateRoleCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Only roleName is cast before DeleteRoleAsync is started.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallDeleteRoleAsync(ByVal service As Object, ByVal roleName As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).DeleteRoleAsync(DirectCast(roleName, String), userState)
        End Sub
        
        ''' <summary>
        ''' Role deletion completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeDeleteRoleCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, DeleteRoleCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' roleName is the only request value. It is forwarded with userState to
        ''' GetRolePropertiesAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetRolePropertiesAsync(ByVal service As Object, ByVal roleName As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetRolePropertiesAsync(DirectCast(roleName, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be GetRolePropertiesCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetRolePropertiesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetRolePropertiesCompletedEventHandler).Invoke(sender, DirectCast(args, GetRolePropertiesCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This has the same parameter shape and casts as CallCreateRoleAsync but starts
        ''' SetRolePropertiesAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallSetRolePropertiesAsync(ByVal service As Object, ByVal roleName As Object, ByVal description As Object, ByVal tasks As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).SetRolePropertiesAsync(DirectCast(roleName, String), DirectCast(description, String), DirectCast(tasks, Task()), userState)
        End Sub
        
        ''' <summary>
        ''' Updating role properties completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeSetRolePropertiesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, SetRolePropertiesCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' System-wide policies need no path, so only the service and userState are passed.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetSystemPoliciesAsync(ByVal service As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetSystemPoliciesAsync(userState)
        End Sub
        
        ''' <summary>
        ''' The args must be GetSystemPoliciesCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetSystemPoliciesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetSystemPoliciesCompletedEventHandler).Invoke(sender, DirectCast(args, GetSystemPoliciesCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' policies must be a Policy() array or Nothing. Array covariance also admits arrays whose
        ''' element type derives from Policy.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallSetSystemPoliciesAsync(ByVal service As Object, ByVal policies As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).SetSystemPoliciesAsync(DirectCast(policies, Policy()), userState)
        End Sub
        
        ''' <summary>
        ''' Setting system policies completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeSetSystemPoliciesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, SetSystemPoliciesCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' This is the per-item form of CallGetSystemPoliciesAsync. It adds an itemPath string
        ''' cast.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallGetPoliciesAsync(ByVal service As Object, ByVal itemPath As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).GetPoliciesAsync(DirectCast(itemPath, String), userState)
        End Sub
        
        ''' <summary>
        ''' The args must be GetPoliciesCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeGetPoliciesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, GetPoliciesCompletedEventHandler).Invoke(sender, DirectCast(args, GetPoliciesCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' The casts run in order, itemPath first and then the Policy() array, so a wrong itemPath
        ''' type throws before policies is examined.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallSetPoliciesAsync(ByVal service As Object, ByVal itemPath As Object, ByVal policies As Object, ByVal userState As Object)
            DirectCast(service, ReportingService2005).SetPoliciesAsync(DirectCast(itemPath, String), DirectCast(policies, Policy()), userState)
        End Sub
        
        ''' <summary>
        ''' Setting item policies completes with base AsyncCompletedEventArgs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub InvokeSetPoliciesCompleted(ByVal handler As Object, ByVal sender As Object, ByVal args As Object)
            DirectCast(handler, SetPoliciesCompletedEventHandler).Invoke(sender, DirectCast(args, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' itemPath is the only request value. It is cast to String and, with userState, starts
        ''' InheritParentSecurityAsync.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>  _
        Friend Shared Sub CallInheritParentSecurityAsync(ByVal service As Object, ByVal itemPath As Object, ByVal userState As Object)
            ' As in every Call helper here, a service whose runtime type is not
            ' ReportingService2005 throws InvalidCastException before the Async method runs.
            DirectCast(service, ReportingService2005).InheritParentSecurityAsync(DirectCast(itemPath, String), userState)
        End Sub
        
    End Class
    
End Namespace
