' Wraps a SOAP client proxy for a report server in a set of Friend Shared helpers. Each helper
' takes its arguments as Object, casts them with DirectCast and forwards them to one member of the
' proxy or of a library type. Around the helpers sit the handler delegates and the
' completion-argument types that the asynchronous operations report through. A Start helper begins
' an XxxAsync call with a user state. A CompletedEventArgs is later built around a results array,
' and the matching Raise helper hands it to a handler, whose properties first call
' RaiseExceptionIfNecessary and then read a fixed slot of that array. With Option Strict Off,
' implicit narrowing conversions and late binding compile here, so many type mistakes surface only
' at run time.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.CompilerServices
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ReportingServices2005
    
    Partial Public Class ReportingService2005
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Every helper here takes Object and casts inside, so a wrong argument type shows up only
        ''' at run time, as InvalidCastException. Nothing as the first argument gives
        ''' NullReferenceException. NoInlining keeps each helper as its own call frame in stack
        ''' traces. A True result here can be stale by the next line, because the target may be
        ''' collected in between.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function IsReferenceAlive(ByVal c As Object) As Boolean
            ' IsAlive only reports on the target and does not keep it alive. Code that needs the
            ' target should read Target into a local variable and test that local for Nothing,
            ' because the local holds a strong reference while it is used.
            Return DirectCast(c, System.WeakReference).IsAlive
        End Function
        
        ''' <summary>
        ''' The second argument is a start index and the third is a count, not an end index. On a
        ''' list of 5 items, passing 1 and 2 removes items 1 and 2 and leaves 3. A negative value,
        ''' or a range that runs past Count, throws.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RemoveReferenceRange(ByVal c As Object, ByVal d As Integer, ByVal e As Integer)
            ' The cast accepts only a List of WeakReference or a subclass, so a list of another
            ' element type fails even though it also has RemoveRange. Items after the removed
            ' range shift down. With 5 items, removing 1 and 2 moves the old item 3 to index 1 and
            ' the old item 4 to index 2, so any index saved before the call now points at a
            ' different entry.
            DirectCast(c, List(Of System.WeakReference)).RemoveRange(d, e)
        End Sub
        
        ''' <summary>
        ''' Setting a capacity below the current Count throws ArgumentOutOfRangeException. Setting
        ''' it equal to Count drops the spare slots.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetReferenceListCapacity(ByVal c As Object, ByVal d As Integer)
            ' Capacity resizes only the backing array and never changes Count or the items.
            ' Setting it to 0 on an empty list is allowed, because 0 is not below a Count of 0,
            ' and it releases the whole backing array.
            DirectCast(c, List(Of System.WeakReference)).Capacity = d
        End Sub
        
        ''' <summary>
        ''' Returns its argument as it is, and no conversion takes place.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function UnboxValue(ByVal c As Object) As Object
            ' Both the parameter and the return type are Object, so a value type is boxed at the
            ' call site and the same box comes back. No unboxing or copy happens inside.
            Return c
        End Function
        
        ''' <summary>
        ''' The calling thread must hold the lock on this object, or Monitor.Exit throws
        ''' SynchronizationLockException. A lock taken several times by one thread needs one Exit
        ''' per Enter, and this call releases only one level.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub ReleaseLock(ByVal c As Object)
            ' Passing Nothing throws ArgumentNullException from Monitor rather than a cast error.
            ' Once the outermost level is released, one thread blocked waiting to enter this lock
            ' can proceed. A SyncLock block on the same object releases its own level at End
            ' SyncLock, so releasing that level here as well leaves nothing for End SyncLock to
            ' release.
            System.Threading.Monitor.Exit(c)
        End Sub
        
        ''' <summary>
        ''' Requires a ReportingService2005 instance. GetClientUrl reads the same property from any
        ''' WebClientProtocol.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetServiceUrl(ByVal c As Object) As Object
            ' The property is resolved against ReportingService2005 after the cast. If that class
            ' declares its own Url, this helper reads that one, while GetClientUrl always reads
            ' the WebClientProtocol property. The String result is returned typed as Object, so
            ' callers cast it back.
            Return DirectCast(c, ReportingService2005).Url
        End Function
        
        ''' <summary>
        ''' Both arguments are cast before the call: the first to ReportingService2005 and the
        ''' second to String.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function IsLocalService(ByVal c As Object, ByVal d As Object) As Boolean
            ' This helper is a member of ReportingService2005 itself, so it can call members of
            ' that class whatever their access level, which code outside the class cannot. Nothing
            ' as the second argument passes the String cast unchanged and reaches the method as
            ' Nothing.
            Return DirectCast(c, ReportingService2005).IsLocalFileSystemWebService(DirectCast(d, String))
        End Function
        
        ''' <summary>
        ''' True makes requests carry the credentials of the identity the code runs under. Unlike
        ''' the client variant, this one requires a ReportingService2005 instance.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetServiceUseDefaultCredentials(ByVal c As Object, ByVal value As Boolean)
            ' The property is resolved on ReportingService2005 after the cast. A member with the
            ' same name declared by that class therefore takes precedence over the
            ' WebClientProtocol property that SetClientUseDefaultCredentials assigns.
            DirectCast(c, ReportingService2005).UseDefaultCredentials = value
        End Sub
        
        ''' <summary>
        ''' Url is read through the WebClientProtocol base, so any proxy deriving from it works.
        ''' GetServiceUrl, by contrast, resolves the property on ReportingService2005 and accepts
        ''' only that type.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetClientUrl(ByVal c As Object) As Object
            Return DirectCast(c, System.Web.Services.Protocols.WebClientProtocol).Url
        End Function
        
        ''' <summary>
        ''' Accepts any WebClientProtocol, so it also works on proxies other than this service.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetClientUseDefaultCredentials(ByVal c As Object, ByVal d As Boolean)
            ' On the WebClientProtocol base, assigning True replaces the proxy's Credentials with
            ' the default credentials of the running identity. Explicit credentials must therefore
            ' be assigned after this call, or they are overwritten.
            DirectCast(c, System.Web.Services.Protocols.WebClientProtocol).UseDefaultCredentials = d
        End Sub
        
        ''' <summary>
        ''' The second argument must be a String or Nothing, or the cast throws.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub SetClientUrl(ByVal c As Object, ByVal d As Object)
            ' Url is an instance property, so the new address affects only this proxy object and
            ' the requests it makes after the assignment. Other proxy instances keep their own
            ' addresses.
            DirectCast(c, System.Web.Services.Protocols.WebClientProtocol).Url = DirectCast(d, String)
        End Sub
        
        ''' <summary>
        ''' The base getter reports whether Credentials currently holds the default credentials.
        ''' Assigning other credentials after SetClientUseDefaultCredentials(True) therefore makes
        ''' this read False.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetClientUseDefaultCredentials(ByVal c As Object) As Boolean
            Return DirectCast(c, System.Web.Services.Protocols.WebClientProtocol).UseDefaultCredentials
        End Function
        
        ''' <summary>
        ''' If either argument is Nothing, the other is returned as it is. Otherwise the combined
        ''' delegate runs the first argument's handlers before the second's. Both must be the same
        ''' delegate type, or ArgumentException is thrown.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function CombineDelegates(ByVal c As Object, ByVal d As Object) As Object
            ' Combine builds a new delegate and leaves both arguments unchanged, so the caller
            ' must store the result back into whatever holds the handlers. Combining A with B
            ' gives the invocation list A, B. Combining that with A again gives A, B, A, because
            ' duplicates are kept and each copy runs.
            Return System.Delegate.Combine(DirectCast(c, System.Delegate), DirectCast(d, System.Delegate))
        End Function
        
        ''' <summary>
        ''' Removes the last occurrence of the second delegate's invocation list from the first. It
        ''' returns Nothing when no handlers remain, so any code that raises the event afterwards
        ''' must test for Nothing. Removing a handler that was never added returns the first
        ''' delegate unchanged.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function RemoveDelegate(ByVal c As Object, ByVal d As Object) As Object
            ' With the list A, B, A, removing A gives A, B, because the match is taken from the
            ' end of the list. Like Combine, this returns a new delegate and leaves both arguments
            ' untouched, so the result must be stored back or the removal has no effect.
            Return System.Delegate.Remove(DirectCast(c, System.Delegate), DirectCast(d, System.Delegate))
        End Function
        
        ''' <summary>
        ''' The name must match a proxy method that carries a SOAP method attribute, and the array
        ''' must hold that method's arguments in declaration order. The returned array holds the
        ''' return value at index 0, followed by any out parameters in order. A fault sent back by
        ''' the server surfaces as SoapException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function InvokeMethod(ByVal c As Object, ByVal d As Object, ByVal e As Object) As Object
            ' Invoke is Protected on SoapHttpClientProtocol, so this Friend helper is how other
            ' code in the assembly reaches it. The call blocks the calling thread until the reply
            ' arrives or the proxy's Timeout runs out.
            Return DirectCast(c, ReportingService2005).Invoke(DirectCast(d, String), DirectCast(e, Object()))
        End Function
        
        ''' <summary>
        ''' The only argument besides the proxy is the user state, because this operation takes no
        ''' input.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartListSecureMethods(ByVal c As Object, ByVal d As Object)
            ' The Async call returns at once, and the outcome arrives later as a
            ' ListSecureMethodsCompletedEventArgs. Its Result holds the String array from slot 0.
            DirectCast(c, ReportingService2005).ListSecureMethodsAsync(d)
        End Sub
        
        ''' <summary>
        ''' The callback receives an InvokeCompletedEventArgs. The last argument is the user state,
        ''' and it comes back unchanged as UserState on completion. The method name and argument
        ''' array follow the same rules as the synchronous invoke.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub InvokeMethodAsync(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object, ByVal g As Object)
            ' InvokeAsync is also Protected on SoapHttpClientProtocol. The completion callback is
            ' posted through the synchronization context that was current when the call started,
            ' so a call started on a UI thread completes back on that thread. Each outstanding
            ' call on one proxy needs its own user state, because a state already in use by a
            ' pending call is rejected.
            DirectCast(c, ReportingService2005).InvokeAsync(DirectCast(d, String), DirectCast(e, Object()), DirectCast(f, System.Threading.SendOrPostCallback), g)
        End Sub
        
        ''' <summary>
        ''' Results follows the same layout as the synchronous invoke: the return value first, then
        ''' the out parameters.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetInvokeResults(ByVal c As Object) As Object
            ' The array is returned typed as Object, so a caller must cast it to Object() before
            ' reading slot 0 or the out-parameter slots that follow it.
            Return DirectCast(c, System.Web.Services.Protocols.InvokeCompletedEventArgs).Results
        End Function
        
        ''' <summary>
        ''' Error is Nothing when the call succeeded. Check it before reading results, because
        ''' result properties throw when it is set.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetError(ByVal c As Object) As Object
            ' The exception is returned, not thrown. A handler that never reads it treats a failed
            ' call as if it had succeeded. A fault sent back by the server appears here as a
            ' SoapException.
            Return DirectCast(c, System.ComponentModel.AsyncCompletedEventArgs).Error
        End Function
        
        ''' <summary>
        ''' True when the call was cancelled. In that case result properties throw
        ''' InvalidOperationException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetCancelled(ByVal c As Object) As Boolean
            ' Cancelled and Error are separate values in the event args. A handler that checks
            ' only Error can miss a cancelled call whose Error is Nothing.
            Return DirectCast(c, System.ComponentModel.AsyncCompletedEventArgs).Cancelled
        End Function
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function GetUserState(ByVal c As Object) As Object
            ' Returns the object that was passed as the last argument to the matching Async call.
            ' It is how a handler tells concurrent calls apart.
            Return DirectCast(c, System.ComponentModel.AsyncCompletedEventArgs).UserState
        End Function
        
        ''' <summary>
        ''' The first argument is the handler, the second the sender and the third the event data. A
        ''' Nothing handler ends in NullReferenceException, so check the handler before calling.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseListSecureMethodsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' Invoke runs every handler in the delegate's invocation list in turn, on the calling
            ' thread. If one handler throws, the later handlers do not run and the exception
            ' reaches the caller of this helper. The event data must be a
            ' ListSecureMethodsCompletedEventArgs or a subclass of it, or the cast fails first.
            DirectCast(c, ListSecureMethodsCompletedEventHandler).Invoke(d, DirectCast(e, ListSecureMethodsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Nothing comes back as Nothing, not as an empty string. A value CStr cannot convert
        ''' throws InvalidCastException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ToText(ByVal c As Object) As Object
            ' Under these conversion rules, CStr of a Boolean gives "True" or "False", and a Char
            ' gives a one-character string.
            Return CStr(c)
        End Function
        
        ''' <summary>
        ''' As with the other no-input starts, the single extra argument is the user state.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartCreateBatch(ByVal c As Object, ByVal d As Object)
            ' CreateBatchAsync takes no input. Its completion carries a
            ' CreateBatchCompletedEventArgs, whose BatchID is read from slot 0 of the results.
            DirectCast(c, ReportingService2005).CreateBatchAsync(d)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseCreateBatchCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' Unlike the cancel-batch and execute-batch raisers, this one expects the typed
            ' CreateBatchCompletedEventArgs. Plain AsyncCompletedEventArgs therefore throws
            ' InvalidCastException at the cast.
            DirectCast(c, CreateBatchCompletedEventHandler).Invoke(d, DirectCast(e, CreateBatchCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartCancelBatch(ByVal c As Object, ByVal d As Object)
            ' The completion is plain AsyncCompletedEventArgs, so the handler learns only whether
            ' the call failed or was cancelled, plus the user state it passed here.
            DirectCast(c, ReportingService2005).CancelBatchAsync(d)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseCancelBatchCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The cast is to the base AsyncCompletedEventArgs, so any derived event args also
            ' pass, including a typed one built for a different operation. Only the handler cast
            ' ties the call to this operation.
            DirectCast(c, CancelBatchCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartExecuteBatch(ByVal c As Object, ByVal d As Object)
            ' The shape matches StartCancelBatch: the proxy and then the user state, with no
            ' operation input.
            DirectCast(c, ReportingService2005).ExecuteBatchAsync(d)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseExecuteBatchCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The same base-type cast as the cancel-batch raiser. Only the handler's type is
            ' checked against the operation.
            DirectCast(c, ExecuteBatchCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' The Property array comes first and the user state last. An argument that is not a
        ''' Property array, or Nothing, throws InvalidCastException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetSystemProperties(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, ReportingService2005).GetSystemPropertiesAsync(DirectCast(d, [Property]()), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetSystemPropertiesCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The typed event data exposes ErrorCode and ErrorMessage, and both throw if the call
            ' failed or was cancelled.
            DirectCast(c, GetSystemPropertiesCompletedEventHandler).Invoke(d, DirectCast(e, GetSystemPropertiesCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartSetSystemProperties(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The argument shape matches StartGetSystemProperties, a Property array and then the
            ' user state. This operation completes with plain AsyncCompletedEventArgs and returns
            ' no values.
            DirectCast(c, ReportingService2005).SetSystemPropertiesAsync(DirectCast(d, [Property]()), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseSetSystemPropertiesCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, SetSystemPropertiesCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartDeleteItem(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' DirectCast lets Nothing through, so a Nothing path reaches the proxy unchanged
            ' instead of failing at the cast. Only a value of some other type throws
            ' InvalidCastException.
            DirectCast(c, ReportingService2005).DeleteItemAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseDeleteItemCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, DeleteItemCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartMoveItem(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object)
            ' Both paths are Strings, so only the caller keeps them in order. Swapped arguments
            ' compile and pass both casts.
            DirectCast(c, ReportingService2005).MoveItemAsync(DirectCast(d, String), DirectCast(e, String), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseMoveItemCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, MoveItemCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Recursive is passed through unchanged, between the path string and the user state.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartListChildren(ByVal c As Object, ByVal d As Object, ByVal Recursive As Boolean, ByVal e As Object)
            ' Recursive is typed Boolean and is not cast here. A caller that passes an Object
            ' under Option Strict Off has it converted at the call site by the same rules as
            ' CBool, before this helper runs.
            DirectCast(c, ReportingService2005).ListChildrenAsync(DirectCast(d, String), Recursive, e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseListChildrenCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' ListChildrenCompletedEventArgs.Result reads slot 0 as a CatalogItem array, after the
            ' check that throws on a failed or cancelled call.
            DirectCast(c, ListChildrenCompletedEventHandler).Invoke(d, DirectCast(e, ListChildrenCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartListDependentItems(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' This is the common single-path shape: one path String and then the user state. The
            ' completion carries a String array in Result.
            DirectCast(c, ReportingService2005).ListDependentItemsAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseListDependentItemsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, ListDependentItemsCompletedEventHandler).Invoke(d, DirectCast(e, ListDependentItemsCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetProperties(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object)
            ' The path comes first and the Property array second. The completion returns a
            ' Property array through GetPropertiesCompletedEventArgs.Values.
            DirectCast(c, ReportingService2005).GetPropertiesAsync(DirectCast(d, String), DirectCast(e, [Property]()), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetPropertiesCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, GetPropertiesCompletedEventHandler).Invoke(d, DirectCast(e, GetPropertiesCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartSetProperties(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object)
            ' The arguments match StartGetProperties in the same order. The completion carries no
            ' values, only Error, Cancelled and UserState.
            DirectCast(c, ReportingService2005).SetPropertiesAsync(DirectCast(d, String), DirectCast(e, [Property]()), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseSetPropertiesCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, SetPropertiesCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' CInt rounds fractions to the nearest even integer, so 2.5 gives 2 and 3.5 gives 4.
        ''' Nothing gives 0. A value outside the Integer range throws OverflowException, and a
        ''' non-numeric string throws InvalidCastException.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ToInteger(ByVal c As Object) As Integer
            ' Booleans convert too: True gives -1 and False gives 0, which is easy to misread as 1
            ' and 0.
            Return CInt(c)
        End Function
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetItemType(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The completion carries GetItemTypeCompletedEventArgs, whose Result is an
            ' ItemTypeEnum read from slot 0.
            DirectCast(c, ReportingService2005).GetItemTypeAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetItemTypeCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, GetItemTypeCompletedEventHandler).Invoke(d, DirectCast(e, GetItemTypeCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartCreateFolder(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object, ByVal g As Object)
            ' Two Strings come first, then a Property array, then the user state. A swapped pair
            ' of strings passes both casts unnoticed.
            DirectCast(c, ReportingService2005).CreateFolderAsync(DirectCast(d, String), DirectCast(e, String), DirectCast(f, [Property]()), g)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseCreateFolderCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' Creating a folder completes with plain AsyncCompletedEventArgs, so no created item
            ' or warning list comes back.
            DirectCast(c, CreateFolderCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Both leading arguments are Strings, so swapping them still compiles and fails only when
        ''' the call runs. Overwrite sits third, ahead of the Byte array and the Property array.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartCreateReport(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal Overwrite As Boolean, ByVal f As Object, ByVal g As Object, ByVal h As Object)
            DirectCast(c, ReportingService2005).CreateReportAsync(DirectCast(d, String), DirectCast(e, String), Overwrite, DirectCast(f, Byte()), DirectCast(g, [Property]()), h)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseCreateReportCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' Unlike the folder raiser, this one needs the typed CreateReportCompletedEventArgs,
            ' which carries a Warning array.
            DirectCast(c, CreateReportCompletedEventHandler).Invoke(d, DirectCast(e, CreateReportCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetReportDefinition(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The definition comes back in GetReportDefinitionCompletedEventArgs.Result as a Byte
            ' array. StartSetReportDefinition takes the same type, so one call's output can be
            ' passed to the other without conversion.
            DirectCast(c, ReportingService2005).GetReportDefinitionAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetReportDefinitionCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, GetReportDefinitionCompletedEventHandler).Invoke(d, DirectCast(e, GetReportDefinitionCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartSetReportDefinition(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object)
            ' Unlike most set operations here, this one completes with typed event args, and they
            ' carry a Warning array in Warnings.
            DirectCast(c, ReportingService2005).SetReportDefinitionAsync(DirectCast(d, String), DirectCast(e, Byte()), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseSetReportDefinitionCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, SetReportDefinitionCompletedEventHandler).Invoke(d, DirectCast(e, SetReportDefinitionCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' The order is String, String, Overwrite, Byte array, String, Property array, then user
        ''' state. Three String slots mean a misplaced string is not caught by any cast.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartCreateResource(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal Overwrite As Boolean, ByVal f As Object, ByVal g As Object, ByVal h As Object, ByVal i As Object)
            DirectCast(c, ReportingService2005).CreateResourceAsync(DirectCast(d, String), DirectCast(e, String), Overwrite, DirectCast(f, Byte()), DirectCast(g, String), DirectCast(h, [Property]()), i)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseCreateResourceCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' Creating a resource completes with plain AsyncCompletedEventArgs, so no warnings
            ' come back, unlike report creation.
            DirectCast(c, CreateResourceCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartSetResourceContents(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object, ByVal g As Object)
            ' The Byte array follows the path directly, and the second String follows it.
            ' StartCreateResource instead puts a second path and the Overwrite flag before its
            ' Byte array.
            DirectCast(c, ReportingService2005).SetResourceContentsAsync(DirectCast(d, String), DirectCast(e, Byte()), DirectCast(f, String), g)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseSetResourceContentsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, SetResourceContentsCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetResourceContents(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The resource bytes come back in GetResourceContentsCompletedEventArgs.Result, read
            ' from slot 0.
            DirectCast(c, ReportingService2005).GetResourceContentsAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetResourceContentsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, GetResourceContentsCompletedEventHandler).Invoke(d, DirectCast(e, GetResourceContentsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' ForRendering sits between the two Strings and the ParameterValue array. The
        ''' DataSourceCredentials array comes last, before the user state.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetReportParameters(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal ForRendering As Boolean, ByVal f As Object, ByVal g As Object, ByVal h As Object)
            DirectCast(c, ReportingService2005).GetReportParametersAsync(DirectCast(d, String), DirectCast(e, String), ForRendering, DirectCast(f, ParameterValue()), DirectCast(g, DataSourceCredentials()), h)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetReportParametersCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The typed event data exposes the ReportParameter array through Parameters.
            DirectCast(c, GetReportParametersCompletedEventHandler).Invoke(d, DirectCast(e, GetReportParametersCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartSetReportParameters(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object)
            ' This takes a ReportParameter array, not the ParameterValue array that
            ' StartGetReportParameters takes, so passing a ParameterValue array here fails the
            ' cast.
            DirectCast(c, ReportingService2005).SetReportParametersAsync(DirectCast(d, String), DirectCast(e, ReportParameter()), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseSetReportParametersCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, SetReportParametersCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Three String arguments come before the Property array, and the casts cannot catch them
        ''' in the wrong order.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartCreateLinkedReport(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object, ByVal g As Object, ByVal h As Object)
            DirectCast(c, ReportingService2005).CreateLinkedReportAsync(DirectCast(d, String), DirectCast(e, String), DirectCast(f, String), DirectCast(g, [Property]()), h)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseCreateLinkedReportCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, CreateLinkedReportCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetReportLink(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The link comes back as a single String in GetReportLinkCompletedEventArgs.Result.
            DirectCast(c, ReportingService2005).GetReportLinkAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetReportLinkCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, GetReportLinkCompletedEventHandler).Invoke(d, DirectCast(e, GetReportLinkCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartSetReportLink(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object)
            ' Two Strings and no other typed input, so the casts reject only non-string values,
            ' never a swapped pair.
            DirectCast(c, ReportingService2005).SetReportLinkAsync(DirectCast(d, String), DirectCast(e, String), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseSetReportLinkCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, SetReportLinkCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetRenderResource(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object)
            ' Both inputs are Strings and pass their casts in either order. The completion carries
            ' both the bytes and their MimeType.
            DirectCast(c, ReportingService2005).GetRenderResourceAsync(DirectCast(d, String), DirectCast(e, String), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetRenderResourceCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, GetRenderResourceCompletedEventHandler).Invoke(d, DirectCast(e, GetRenderResourceCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' The setting is a typed enum. The schedule argument must be a
        ''' ScheduleDefinitionOrReference or Nothing.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartSetExecutionOptions(ByVal c As Object, ByVal d As Object, ByVal ExecutionSetting As ExecutionSettingEnum, ByVal e As Object, ByVal f As Object)
            ' The enum arrives already typed and is not cast. Any integer a caller converted to
            ' it, even one that matches no named member, reaches the proxy as it is.
            DirectCast(c, ReportingService2005).SetExecutionOptionsAsync(DirectCast(d, String), ExecutionSetting, DirectCast(e, ScheduleDefinitionOrReference), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseSetExecutionOptionsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, SetExecutionOptionsCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetExecutionOptions(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The completion returns the setting and the schedule, the same pair that
            ' StartSetExecutionOptions sends.
            DirectCast(c, ReportingService2005).GetExecutionOptionsAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetExecutionOptionsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, GetExecutionOptionsCompletedEventHandler).Invoke(d, DirectCast(e, GetExecutionOptionsCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' The expiration argument must be an ExpirationDefinition or Nothing.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartSetCacheOptions(ByVal c As Object, ByVal d As Object, ByVal CacheReport As Boolean, ByVal e As Object, ByVal f As Object)
            ' CacheReport is typed Boolean, sits between the path and the expiration argument, and
            ' is passed through without a cast.
            DirectCast(c, ReportingService2005).SetCacheOptionsAsync(DirectCast(d, String), CacheReport, DirectCast(e, ExpirationDefinition), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseSetCacheOptionsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, SetCacheOptionsCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Nothing gives False and any non-zero number gives True. A string must read True, False
        ''' or a number, or InvalidCastException is thrown.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Function ToBool(ByVal c As Object) As Boolean
            Return CBool(c)
        End Function
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetCacheOptions(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The completion returns the flag and the expiration, the same pair that
            ' StartSetCacheOptions sends.
            DirectCast(c, ReportingService2005).GetCacheOptionsAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetCacheOptionsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, GetCacheOptionsCompletedEventHandler).Invoke(d, DirectCast(e, GetCacheOptionsCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartUpdateReportExecutionSnapshot(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' This is the single-path shape again, and the completion carries no values.
            DirectCast(c, ReportingService2005).UpdateReportExecutionSnapshotAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseUpdateReportExecutionSnapshotCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, UpdateReportExecutionSnapshotCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartFlushCache(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' This is the single-path shape again, and the completion carries no values.
            DirectCast(c, ReportingService2005).FlushCacheAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseFlushCacheCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, FlushCacheCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartListJobs(ByVal c As Object, ByVal d As Object)
            ' ListJobs takes no input, like ListSecureMethods and the batch starts. The Job array
            ' arrives in ListJobsCompletedEventArgs.Result.
            DirectCast(c, ReportingService2005).ListJobsAsync(d)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseListJobsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, ListJobsCompletedEventHandler).Invoke(d, DirectCast(e, ListJobsCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartCancelJob(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' CancelJob completes with a typed Boolean Result, unlike CancelBatch, whose
            ' completion carries no value.
            DirectCast(c, ReportingService2005).CancelJobAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseCancelJobCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, CancelJobCompletedEventHandler).Invoke(d, DirectCast(e, CancelJobCompletedEventArgs))
        End Sub
        
        ''' <summary>
        ''' Overwrite sits third here too. The fourth argument must be a DataSourceDefinition, not a
        ''' Byte array as with reports.
        ''' </summary>
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartCreateDataSource(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal Overwrite As Boolean, ByVal f As Object, ByVal g As Object, ByVal h As Object)
            DirectCast(c, ReportingService2005).CreateDataSourceAsync(DirectCast(d, String), DirectCast(e, String), Overwrite, DirectCast(f, DataSourceDefinition), DirectCast(g, [Property]()), h)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseCreateDataSourceCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, CreateDataSourceCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartGetDataSourceContents(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            ' The definition comes back through
            ' GetDataSourceContentsCompletedEventArgs.Definition, typed as DataSourceDefinition.
            DirectCast(c, ReportingService2005).GetDataSourceContentsAsync(DirectCast(d, String), e)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseGetDataSourceContentsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, GetDataSourceContentsCompletedEventHandler).Invoke(d, DirectCast(e, GetDataSourceContentsCompletedEventArgs))
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub StartSetDataSourceContents(ByVal c As Object, ByVal d As Object, ByVal e As Object, ByVal f As Object)
            ' A definition read through GetDataSourceContentsCompletedEventArgs.Definition already
            ' has the type this start expects, so it can be changed and sent back without
            ' conversion.
            DirectCast(c, ReportingService2005).SetDataSourceContentsAsync(DirectCast(d, String), DirectCast(e, DataSourceDefinition), f)
        End Sub
        
        <MethodImpl(MethodImplOptions.NoInlining)>
        Friend Shared Sub RaiseSetDataSourceContentsCompleted(ByVal c As Object, ByVal d As Object, ByVal e As Object)
            DirectCast(c, SetDataSourceContentsCompletedEventHandler).Invoke(d, DirectCast(e, System.ComponentModel.AsyncCompletedEventArgs))
        End Sub
        
    End Class
    
    ''' <summary>
    ''' RaiseListSecureMethodsCompleted casts its handler argument to this delegate type, so a
    ''' handler stored for that helper must have exactly this signature.
    ''' </summary>
    Public Delegate Sub ListSecureMethodsCompletedEventHandler(ByVal sender As Object, ByVal e As ListSecureMethodsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ListSecureMethodsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' This is the results array from the invoke call: index 0 holds the return value and later
        ''' indexes hold the out parameters. Every property in this class reads from it by fixed
        ''' position.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly creates these event args. The results array is
        ''' kept as given.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base constructor stores the exception, the cancelled flag and the user state.
            ' RaiseExceptionIfNecessary and the public Error, Cancelled and UserState properties
            ' read those values later.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                ' Throws TargetInvocationException wrapping Error when the call failed, and
                ' InvalidOperationException when it was cancelled. Result can be read only after a
                ' successful completion.
                Me.RaiseExceptionIfNecessary
                ' A value missing from the reply comes back as Nothing, not an empty array.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' This handler takes typed event args, unlike the cancel-batch and execute-batch handlers,
    ''' because batch creation returns an identifier.
    ''' </summary>
    Public Delegate Sub CreateBatchCompletedEventHandler(ByVal sender As Object, ByVal e As CreateBatchCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CreateBatchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' No property checks the array's length before indexing it. A shorter array throws
            ' IndexOutOfRangeException, and a Nothing array throws NullReferenceException, once a
            ' property reads past the error check.
            Me.results = results
        End Sub
        
        Public ReadOnly Property BatchID() As String
            Get
                ' Checking first means a failed or cancelled batch creation throws here, instead
                ' of handing back a missing identifier.
                Me.RaiseExceptionIfNecessary
                ' The batch identifier read here is what the later batch calls expect.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' This handler and the others that take the plain AsyncCompletedEventArgs belong to operations
    ''' with nothing to return. They expose only Error, Cancelled and UserState.
    ''' </summary>
    Public Delegate Sub CancelBatchCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' RaiseExecuteBatchCompleted casts to this type and passes plain AsyncCompletedEventArgs, so
    ''' executing a batch reports no values.
    ''' </summary>
    Public Delegate Sub ExecuteBatchCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    ''' <summary>
    ''' The typed event data for this handler reads the error code and message from slots 1 and 2.
    ''' </summary>
    Public Delegate Sub GetSystemPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As GetSystemPropertiesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetSystemPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' ErrorCode and ErrorMessage read slots 1 and 2. No property in this class reads slot 0.
        ''' </summary>
        Public ReadOnly Property ErrorCode() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' CType turns Nothing into 0, so a missing code reads the same as a code of zero.
                Return CType(Me.results(1),Integer)
            End Get
        End Property
        
        Public ReadOnly Property ErrorMessage() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in slot 2 comes back as Nothing, while a missing code reads as 0, so the
                ' two properties report a gap differently.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Setting system properties completes with plain AsyncCompletedEventArgs and returns nothing.
    ''' </summary>
    Public Delegate Sub SetSystemPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub DeleteItemCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub MoveItemCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub ListChildrenCompletedEventHandler(ByVal sender As Object, ByVal e As ListChildrenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ListChildrenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As CatalogItem()
            Get
                Me.RaiseExceptionIfNecessary
                ' The check above throws first when the call failed or was cancelled, so this cast
                ' runs only on a successful completion. Nothing in slot 0 comes back as Nothing,
                ' not as an empty array.
                Return CType(Me.results(0),CatalogItem())
            End Get
        End Property
    End Class
    
    Public Delegate Sub ListDependentItemsCompletedEventHandler(ByVal sender As Object, ByVal e As ListDependentItemsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ListDependentItemsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 0 is read as a String array. A reply without it gives Nothing, so test for
                ' Nothing before looping.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    Public Delegate Sub GetPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As GetPropertiesCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Values() As [Property]()
            Get
                Me.RaiseExceptionIfNecessary
                ' Values returns the array object held in results, so every read of Values gives
                ' the same array instance.
                Return CType(Me.results(0),[Property]())
            End Get
        End Property
    End Class
    
    Public Delegate Sub SetPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub GetItemTypeCompletedEventHandler(ByVal sender As Object, ByVal e As GetItemTypeCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetItemTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ItemTypeEnum
            Get
                Me.RaiseExceptionIfNecessary
                ' CType of Nothing to an enum gives the enum's zero value, so a missing reply
                ' cannot be told apart from that member.
                Return CType(Me.results(0),ItemTypeEnum)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Creating a folder reports only success, failure or cancellation through this handler.
    ''' </summary>
    Public Delegate Sub CreateFolderCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub CreateReportCompletedEventHandler(ByVal sender As Object, ByVal e As CreateReportCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CreateReportCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Warnings() As Warning()
            Get
                Me.RaiseExceptionIfNecessary
                ' Nothing in slot 0 comes back as Nothing, so test for it before looping over the
                ' warnings.
                Return CType(Me.results(0),Warning())
            End Get
        End Property
    End Class
    
    Public Delegate Sub GetReportDefinitionCompletedEventHandler(ByVal sender As Object, ByVal e As GetReportDefinitionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetReportDefinitionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' The Byte array is the same object held in results. Changes a caller makes to it
                ' are seen by later reads of Result on the same event args.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    Public Delegate Sub SetReportDefinitionCompletedEventHandler(ByVal sender As Object, ByVal e As SetReportDefinitionCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SetReportDefinitionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Warnings() As Warning()
            Get
                Me.RaiseExceptionIfNecessary
                ' Same slot and type as CreateReportCompletedEventArgs.Warnings: a Warning array
                ' from slot 0, or Nothing.
                Return CType(Me.results(0),Warning())
            End Get
        End Property
    End Class
    
    Public Delegate Sub CreateResourceCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub SetResourceContentsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub GetResourceContentsCompletedEventHandler(ByVal sender As Object, ByVal e As GetResourceContentsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetResourceContentsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' As with the report definition, the bytes are returned by reference from the
                ' results array, not copied.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    Public Delegate Sub GetReportParametersCompletedEventHandler(ByVal sender As Object, ByVal e As GetReportParametersCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetReportParametersCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Parameters() As ReportParameter()
            Get
                Me.RaiseExceptionIfNecessary
                ' The ReportParameter array read here has the element type that
                ' StartSetReportParameters accepts.
                Return CType(Me.results(0),ReportParameter())
            End Get
        End Property
    End Class
    
    Public Delegate Sub SetReportParametersCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub CreateLinkedReportCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub GetReportLinkCompletedEventHandler(ByVal sender As Object, ByVal e As GetReportLinkCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetReportLinkCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' The link is a single String from slot 0. Nothing there comes back as Nothing,
                ' not as an empty string.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    Public Delegate Sub SetReportLinkCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub GetRenderResourceCompletedEventHandler(ByVal sender As Object, ByVal e As GetRenderResourceCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetRenderResourceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Byte()
            Get
                ' Result and MimeType come from slots 0 and 1 of the same reply.
                Me.RaiseExceptionIfNecessary
                ' Because the bytes and the MIME type come from one reply, both properties
                ' describe the same resource.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
        
        Public ReadOnly Property MimeType() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Each property calls RaiseExceptionIfNecessary on its own, so reading either one
                ' alone is enough to surface a failed or cancelled call.
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    Public Delegate Sub SetExecutionOptionsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub GetExecutionOptionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetExecutionOptionsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetExecutionOptionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property ExecutionSetting() As ExecutionSettingEnum
            Get
                Me.RaiseExceptionIfNecessary
                ' ExecutionSetting reads slot 0 and ScheduleDefinition reads slot 1.
                Return CType(Me.results(0),ExecutionSettingEnum)
            End Get
        End Property
        
        Public ReadOnly Property ScheduleDefinition() As ScheduleDefinitionOrReference
            Get
                Me.RaiseExceptionIfNecessary
                ' CType here is a reference conversion. Another class in slot 1 throws
                ' InvalidCastException, while Nothing passes through as Nothing.
                Return CType(Me.results(1),ScheduleDefinitionOrReference)
            End Get
        End Property
    End Class
    
    Public Delegate Sub SetCacheOptionsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub GetCacheOptionsCompletedEventHandler(ByVal sender As Object, ByVal e As GetCacheOptionsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetCacheOptionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property CacheReport() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' CType turns Nothing into False, so a missing flag reads as no caching.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property ExpirationDefinition() As ExpirationDefinition
            Get
                Me.RaiseExceptionIfNecessary
                ' This is a reference conversion like ScheduleDefinition. Nothing in slot 1 comes
                ' back as Nothing, while a missing flag in slot 0 reads as False.
                Return CType(Me.results(1),ExpirationDefinition)
            End Get
        End Property
    End Class
    
    Public Delegate Sub UpdateReportExecutionSnapshotCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub FlushCacheCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub ListJobsCompletedEventHandler(ByVal sender As Object, ByVal e As ListJobsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ListJobsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Job()
            Get
                Me.RaiseExceptionIfNecessary
                ' The Job array comes from slot 0. Nothing there comes back as Nothing rather than
                ' an empty array.
                Return CType(Me.results(0),Job())
            End Get
        End Property
    End Class
    
    Public Delegate Sub CancelJobCompletedEventHandler(ByVal sender As Object, ByVal e As CancelJobCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CancelJobCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A missing reply value reads as False.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Creating a data source reports only success, failure or cancellation through this handler.
    ''' </summary>
    Public Delegate Sub CreateDataSourceCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
    Public Delegate Sub GetDataSourceContentsCompletedEventHandler(ByVal sender As Object, ByVal e As GetDataSourceContentsCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.1434"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetDataSourceContentsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Definition() As DataSourceDefinition
            Get
                Me.RaiseExceptionIfNecessary
                ' The definition is returned by reference. Editing it and passing it to
                ' StartSetDataSourceContents sends the edited object.
                Return CType(Me.results(0),DataSourceDefinition)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The data-source update completes with plain AsyncCompletedEventArgs and returns no values.
    ''' </summary>
    Public Delegate Sub SetDataSourceContentsCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
    
End Namespace
