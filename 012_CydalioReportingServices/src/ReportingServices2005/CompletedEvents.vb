' Declares handler delegates and result-carrying event arguments for asynchronous report server
' calls. A completed call passes its return values as an Object array to a Friend constructor
' here, together with any exception, a cancelled flag and the caller's state. The handler then
' reads the typed Result property, which first rethrows any failure or cancellation through
' AsyncCompletedEventArgs and only then converts the first array entry. Calls that return nothing
' use plain AsyncCompletedEventArgs, so their handlers must check Error and Cancelled themselves.
' Every argument class follows this pattern and differs only in the type Result converts to.
Imports System.ComponentModel

Namespace ReportingServices2005

    ' The Completed events of the web methods that Reference.vb does not declare.

    Public Delegate Sub CreateDataDrivenSubscriptionCompletedEventHandler(ByVal sender As Object, ByVal e As CreateDataDrivenSubscriptionCompletedEventArgs)

    ''' <summary>
    ''' Carries the string returned by the data-driven subscription create call. The base class
    ''' holds the error, the cancellation flag and the user state, so this class adds only the
    ''' result array.
    ''' </summary>
    Public Class CreateDataDrivenSubscriptionCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        ''' <summary>
        ''' Holds the raw return values in the order the creator packed them, and only index 0 is
        ''' read. The array is kept by reference, so if its creator later changes it, Result shows
        ''' the change.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Declared Friend, so only code in this assembly can build one; handlers receive it and
        ''' cannot construct their own.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes exception, cancelled and userState to AsyncCompletedEventArgs, which exposes
            ' them as Error, Cancelled and UserState. UserState lets a caller tell apart several
            ' calls of the same method that are in flight at once.
            MyBase.New(exception, cancelled, userState)
            ' Nothing is checked here. A Nothing or empty results array is accepted and fails only
            ' later, when Result indexes it, with NullReferenceException or
            ' IndexOutOfRangeException.
            Me.results = results
        End Sub

        ''' <summary>
        ''' The getter throws on a failed or cancelled call, so a handler that wants to inspect the
        ''' failure should read e.Error before touching Result.
        ''' </summary>
        Public ReadOnly Property Result() As String
            Get
                ' Throws before the result is touched. If an exception was passed in, it throws a
                ' TargetInvocationException that wraps it; if the call was cancelled, it throws
                ' InvalidOperationException. So a failed call never yields a default value.
                Me.RaiseExceptionIfNecessary()
                ' CType from Object to String uses Visual Basic's runtime conversion. A Nothing
                ' entry comes back as Nothing, and a number, for example, is turned into its text
                ' rather than rejected.
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    Public Delegate Sub CreateReportHistorySnapshotCompletedEventHandler(ByVal sender As Object, ByVal e As CreateReportHistorySnapshotCompletedEventArgs)

    ''' <summary>
    ''' Has the same shape as CreateDataDrivenSubscriptionCompletedEventArgs: a string result read
    ''' from index 0 after the error check.
    ''' </summary>
    Public Class CreateReportHistorySnapshotCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Role creation returns no value, so this handler takes AsyncCompletedEventArgs directly and
    ''' has no Result to trigger the error check. A handler must read e.Error and e.Cancelled before
    ''' assuming the call succeeded.
    ''' </summary>
    Public Delegate Sub CreateRoleCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub CreateScheduleCompletedEventHandler(ByVal sender As Object, ByVal e As CreateScheduleCompletedEventArgs)

    ''' <summary>
    ''' Schedule creation returns a string, which is converted the same way as the subscription
    ''' result.
    ''' </summary>
    Public Class CreateScheduleCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    Public Delegate Sub CreateSubscriptionCompletedEventHandler(ByVal sender As Object, ByVal e As CreateSubscriptionCompletedEventArgs)

    Public Class CreateSubscriptionCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Like the other calls that return nothing, deletion handlers get only the base arguments. A
    ''' failure therefore shows up only through e.Error and is never thrown.
    ''' </summary>
    Public Delegate Sub DeleteReportHistorySnapshotCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub DeleteRoleCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub DeleteScheduleCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub DeleteSubscriptionCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub DisableDataSourceCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub EnableDataSourceCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub FindItemsCompletedEventHandler(ByVal sender As Object, ByVal e As FindItemsCompletedEventArgs)

    ''' <summary>
    ''' FindItems carries its matches as a CatalogItem array in index 0 of results.
    ''' </summary>
    Public Class FindItemsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Returns the array produced by the service unchanged. An empty array and Nothing both
        ''' pass straight through, so a handler that loops over the result must allow for Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As CatalogItem()
            Get
                Me.RaiseExceptionIfNecessary()
                ' An array cast is a reference conversion, so no element is copied or converted.
                ' If index 0 holds an array of an unrelated type, the cast throws
                ' InvalidCastException.
                Return CType(Me.results(0), CatalogItem())
            End Get
        End Property
    End Class

    Public Delegate Sub FireEventCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    ''' <summary>
    ''' Data-driven subscription properties come back through a String Result, like the create call
    ''' above.
    ''' </summary>
    Public Delegate Sub GetDataDrivenSubscriptionPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As GetDataDrivenSubscriptionPropertiesCompletedEventArgs)

    Public Class GetDataDrivenSubscriptionPropertiesCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    Public Delegate Sub GetExtensionSettingsCompletedEventHandler(ByVal sender As Object, ByVal e As GetExtensionSettingsCompletedEventArgs)

    Public Class GetExtensionSettingsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ExtensionParameter()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), ExtensionParameter())
            End Get
        End Property
    End Class

    Public Delegate Sub GetItemDataSourcePromptsCompletedEventHandler(ByVal sender As Object, ByVal e As GetItemDataSourcePromptsCompletedEventArgs)

    Public Class GetItemDataSourcePromptsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' An empty DataSourcePrompt array is a valid result and differs from Nothing, and the cast
        ''' keeps that difference.
        ''' </summary>
        Public ReadOnly Property Result() As DataSourcePrompt()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), DataSourcePrompt())
            End Get
        End Property
    End Class

    Public Delegate Sub GetItemDataSourcesCompletedEventHandler(ByVal sender As Object, ByVal e As GetItemDataSourcesCompletedEventArgs)

    Public Class GetItemDataSourcesCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As DataSource()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), DataSource())
            End Get
        End Property
    End Class

    Public Delegate Sub GetPoliciesCompletedEventHandler(ByVal sender As Object, ByVal e As GetPoliciesCompletedEventArgs)

    Public Delegate Sub GetReportHistoryLimitCompletedEventHandler(ByVal sender As Object, ByVal e As GetReportHistoryLimitCompletedEventArgs)

    Public Class GetReportHistoryLimitCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Here Result is a value type, so the conversion differs from the array cases. A Nothing
        ''' entry becomes 0, and a boxed Integer such as 10 comes back as 10.
        ''' </summary>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary()
                ' CType to Integer from Object uses Visual Basic's runtime conversion. So a boxed
                ' Double such as 2.5 would be rounded to the even value 2 rather than rejected.
                Return CType(Me.results(0), Integer)
            End Get
        End Property
    End Class

    Public Delegate Sub GetReportHistoryOptionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetReportHistoryOptionsCompletedEventArgs)

    Public Class GetReportHistoryOptionsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' For Boolean, the same rule turns a Nothing entry into False. Once the error check has
        ''' passed, a handler cannot tell a missing value from a real False.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Boolean)
            End Get
        End Property
    End Class

    Public Delegate Sub GetRolePropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As GetRolePropertiesCompletedEventArgs)

    Public Class GetRolePropertiesCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Uses the same element type as ListTasksCompletedEventArgs.Result, so results from both
        ''' calls can be combined directly.
        ''' </summary>
        Public ReadOnly Property Result() As Task()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Task())
            End Get
        End Property
    End Class

    Public Delegate Sub GetSchedulePropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As GetSchedulePropertiesCompletedEventArgs)

    Public Class GetSchedulePropertiesCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Unlike most Result properties here, this one is a single Schedule, not an array. A
        ''' Nothing entry comes back as Nothing, and there is no empty-array case.
        ''' </summary>
        Public ReadOnly Property Result() As Schedule
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Schedule)
            End Get
        End Property
    End Class

    Public Delegate Sub GetSubscriptionPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As GetSubscriptionPropertiesCompletedEventArgs)

    Public Class GetSubscriptionPropertiesCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), String)
            End Get
        End Property
    End Class

    Public Delegate Sub GetSystemPoliciesCompletedEventHandler(ByVal sender As Object, ByVal e As GetSystemPoliciesCompletedEventArgs)

    ''' <summary>
    ''' Inheriting parent security returns nothing, so its handler gets only the base arguments.
    ''' </summary>
    Public Delegate Sub InheritParentSecurityCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub ListEventsCompletedEventHandler(ByVal sender As Object, ByVal e As ListEventsCompletedEventArgs)

    Public Class ListEventsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Event is bracketed because it is a Visual Basic keyword; the brackets refer to the type
        ''' named Event and are not part of its name.
        ''' </summary>
        Public ReadOnly Property Result() As [Event]()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), [Event]())
            End Get
        End Property
    End Class

    Public Delegate Sub ListExtensionsCompletedEventHandler(ByVal sender As Object, ByVal e As ListExtensionsCompletedEventArgs)

    Public Class ListExtensionsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' If index 0 holds an array whose element type is unrelated to Extension, the cast throws
        ''' InvalidCastException.
        ''' </summary>
        Public ReadOnly Property Result() As Extension()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Extension())
            End Get
        End Property
    End Class

    Public Delegate Sub ListReportHistoryCompletedEventHandler(ByVal sender As Object, ByVal e As ListReportHistoryCompletedEventArgs)

    Public Class ListReportHistoryCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' The array cast neither copies nor sorts the ReportHistorySnapshot entries, so they keep
        ''' the order in which the service returned them.
        ''' </summary>
        Public ReadOnly Property Result() As ReportHistorySnapshot()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), ReportHistorySnapshot())
            End Get
        End Property
    End Class

    Public Delegate Sub ListRolesCompletedEventHandler(ByVal sender As Object, ByVal e As ListRolesCompletedEventArgs)

    Public Class ListRolesCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' If index 0 is Nothing, Result is Nothing rather than an empty Role array.
        ''' </summary>
        Public ReadOnly Property Result() As Role()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Role())
            End Get
        End Property
    End Class

    Public Delegate Sub ListScheduledReportsCompletedEventHandler(ByVal sender As Object, ByVal e As ListScheduledReportsCompletedEventArgs)

    Public Class ListScheduledReportsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' ListScheduledReports and FindItems both return CatalogItem arrays, so code written for
        ''' one result can take the other.
        ''' </summary>
        Public ReadOnly Property Result() As CatalogItem()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), CatalogItem())
            End Get
        End Property
    End Class

    Public Delegate Sub ListSchedulesCompletedEventHandler(ByVal sender As Object, ByVal e As ListSchedulesCompletedEventArgs)

    Public Class ListSchedulesCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Returns a Schedule array, whereas GetSchedulePropertiesCompletedEventArgs returns one
        ''' Schedule.
        ''' </summary>
        Public ReadOnly Property Result() As Schedule()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Schedule())
            End Get
        End Property
    End Class

    Public Delegate Sub ListSubscriptionsCompletedEventHandler(ByVal sender As Object, ByVal e As ListSubscriptionsCompletedEventArgs)

    Public Class ListSubscriptionsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Subscription()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Subscription())
            End Get
        End Property
    End Class

    Public Delegate Sub ListSubscriptionsUsingDataSourceCompletedEventHandler(ByVal sender As Object, ByVal e As ListSubscriptionsUsingDataSourceCompletedEventArgs)

    Public Class ListSubscriptionsUsingDataSourceCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Shares its Subscription array result with ListSubscriptionsCompletedEventArgs; only the
        ''' delegate type, and so the event it is attached to, differs.
        ''' </summary>
        Public ReadOnly Property Result() As Subscription()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Subscription())
            End Get
        End Property
    End Class

    Public Delegate Sub ListTasksCompletedEventHandler(ByVal sender As Object, ByVal e As ListTasksCompletedEventArgs)

    Public Class ListTasksCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Task()
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), Task())
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Pausing and resuming schedules return nothing. Like the Set handlers further down, these
    ''' handlers learn of a failure only from e.Error.
    ''' </summary>
    Public Delegate Sub PauseScheduleCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub PrepareQueryCompletedEventHandler(ByVal sender As Object, ByVal e As PrepareQueryCompletedEventArgs)

    Public Class PrepareQueryCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' PrepareQuery yields one DataSetDefinition object rather than an array. The cast throws
        ''' InvalidCastException if the first entry holds another type.
        ''' </summary>
        Public ReadOnly Property Result() As DataSetDefinition
            Get
                Me.RaiseExceptionIfNecessary()
                Return CType(Me.results(0), DataSetDefinition)
            End Get
        End Property
    End Class

    Public Delegate Sub ResumeScheduleCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    ''' <summary>
    ''' This delegate and the Set delegates after it, up to SetSystemPolicies, report completion
    ''' only; none of their handlers receives a typed result.
    ''' </summary>
    Public Delegate Sub SetDataDrivenSubscriptionPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub SetItemDataSourcesCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub SetPoliciesCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub SetReportHistoryLimitCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub SetReportHistoryOptionsCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub SetRolePropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub SetSchedulePropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub SetSubscriptionPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    Public Delegate Sub SetSystemPoliciesCompletedEventHandler(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)

    ''' <summary>
    ''' Validation returns an ExtensionParameter array, the same Result type as
    ''' GetExtensionSettingsCompletedEventArgs.
    ''' </summary>
    Public Delegate Sub ValidateExtensionSettingsCompletedEventHandler(ByVal sender As Object, ByVal e As ValidateExtensionSettingsCompletedEventArgs)

    Public Class ValidateExtensionSettingsCompletedEventArgs
        Inherits AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' Nothing is cached, so each read of Result repeats the error check and the cast and
        ''' returns the same array reference from results.
        ''' </summary>
        Public ReadOnly Property Result() As ExtensionParameter()
            Get
                Me.RaiseExceptionIfNecessary()
                ' Only index 0 is read; any further values placed in results are ignored by every
                ' argument class in this file.
                Return CType(Me.results(0), ExtensionParameter())
            End Get
        End Property
    End Class

End Namespace
