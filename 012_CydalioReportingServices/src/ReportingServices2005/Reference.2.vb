' Wraps the raw object array from a completed asynchronous web service call in typed, read-only
' properties, with one class per operation. Each class takes the results array, any exception, a
' cancelled flag and the caller's user state through a Friend constructor, so only code in the
' same assembly can build one, and it hands the last three to AsyncCompletedEventArgs. A reader
' then goes through Result, and in the two policy classes also through InheritParent. Each of
' these first asks the base class to throw on error or cancellation and only then casts a fixed
' slot of the array. The array is the only state, and it is shared between whoever built the
' object and every property read.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportingServices2005
    
    ''' <summary>
    ''' Carries the outcome of one asynchronous call. Read Result only after the call completes,
    ''' because reading it checks for errors and cancellation first.
    ''' </summary>
    Public Class GetSystemPoliciesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the call's return value in slot 0, followed by any output values in call order.
        ''' Each property casts its slot to a fixed type, so a slot's contents must match that type.
        ''' </summary>
        Private results() As Object

        ''' <summary>
        ''' Passing exception and cancelled to the base is what lets RaiseExceptionIfNecessary
        ''' refuse to read results later. If an exception is supplied, every property throws even
        ''' when the array holds valid data.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the reference, not a copy, so changes made to the array after construction
            ' show up in later reads. Nothing checks the length here: an empty array fails only
            ' when a property indexes it, with IndexOutOfRangeException, and a Nothing array fails
            ' with NullReferenceException.
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Policy()
            Get
                ' Check the error state before touching results. A failed call throws
                ' TargetInvocationException wrapping Error, and a cancelled one throws
                ' InvalidOperationException, so bad data is never returned. Every property in this
                ' file follows this order.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Policy())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Unlike GetSystemPoliciesCompletedEventArgs, this class exposes two values, so its array
    ''' needs a second slot.
    ''' </summary>
    Public Class GetPoliciesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Expected layout is two slots, a Policy array and then a Boolean. For example, {policies,
        ''' True} gives Result = policies and InheritParent = True.
        ''' </summary>
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Policy()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Policy())
            End Get
        End Property
        
        ''' <summary>
        ''' Each property runs the error check on its own, so reading InheritParent after a failed
        ''' call throws even if Result was never read.
        ''' </summary>
        Public ReadOnly Property InheritParent() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' InheritParent reads the second slot. The policy array must stay in slot 0 and
                ' the flag in slot 1, or both properties read the wrong value or the cast fails.
                Return CType(Me.results(1),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Applies no meaning to the permission strings and returns the array from slot 0 unchanged.
    ''' </summary>
    Public Class GetSystemPermissionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' If slot 0 holds anything other than a String array, the cast throws
        ''' InvalidCastException. A slot holding Nothing yields Nothing.
        ''' </summary>
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as GetSystemPermissionsCompletedEventArgs. Only the class name tells the two
    ''' results apart.
    ''' </summary>
    Public Class GetPermissionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Returns warnings rather than the created item, so a successful call can still carry messages
    ''' the caller should inspect.
    ''' </summary>
    Public Class CreateModelCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' A Nothing slot and an empty Warning array both pass through unchanged, so callers need
        ''' to handle both.
        ''' </summary>
        Public ReadOnly Property Result() As Warning()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Warning())
            End Get
        End Property
    End Class
    
    Public Class GetModelDefinitionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The model definition comes back as raw bytes and is not parsed here.
        ''' </summary>
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Has the same result shape as CreateModelCompletedEventArgs: a Warning array in slot 0 and
    ''' nothing else.
    ''' </summary>
    Public Class SetModelDefinitionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Warning()
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast raises no error when slot 0 is Nothing, so a call with no warnings can
                ' hand back Nothing rather than an empty array.
                Return CType(Me.results(0),Warning())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Holds a single ModelCatalogItem array in slot 0.
    ''' </summary>
    Public Class ListModelPerspectivesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ModelCatalogItem()
            Get
                Me.RaiseExceptionIfNecessary
                ' The items come back in the array's own order, with no sorting or filtering here.
                Return CType(Me.results(0),ModelCatalogItem())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Like GetModelDefinitionCompletedEventArgs, this class returns the model as unparsed bytes.
    ''' </summary>
    Public Class GetUserModelCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The Byte array returned is the same object held in slot 0, so a caller that edits it
        ''' changes what later reads of Result return.
        ''' </summary>
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Holds a single ModelItem array in slot 0.
    ''' </summary>
    Public Class ListModelItemChildrenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ModelItem()
            Get
                Me.RaiseExceptionIfNecessary
                ' If slot 0 holds an array of a different element type, the cast throws
                ' InvalidCastException instead of converting each item.
                Return CType(Me.results(0),ModelItem())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as the other permission classes: a String array in slot 0 and no second value.
    ''' </summary>
    Public Class GetModelItemPermissionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Uses the same two-slot layout as GetPoliciesCompletedEventArgs, so code that fills one
    ''' layout can fill the other.
    ''' </summary>
    Public Class GetModelItemPoliciesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Policy()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Policy())
            End Get
        End Property
        
        ''' <summary>
        ''' Reading only this property still runs the full error check, so a cancelled call throws
        ''' here before slot 1 is touched.
        ''' </summary>
        Public ReadOnly Property InheritParent() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Same slot rule as GetPoliciesCompletedEventArgs: slot 0 holds the policies and
                ' slot 1 the inherit flag. If slot 1 holds Nothing, CType returns False rather
                ' than throwing.
                Return CType(Me.results(1),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Holds a single ModelDrillthroughReport array in slot 0.
    ''' </summary>
    Public Class ListModelDrillthroughReportsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ModelDrillthroughReport()
            Get
                Me.RaiseExceptionIfNecessary
                ' After RaiseExceptionIfNecessary passes, this cast is the only remaining source
                ' of an exception when reading Result.
                Return CType(Me.results(0),ModelDrillthroughReport())
            End Get
        End Property
    End Class
    
End Namespace
