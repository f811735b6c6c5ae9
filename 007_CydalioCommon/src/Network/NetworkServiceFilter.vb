' Holds a set of search criteria (restrict to the current domain, service name, require an active
' service, instance delimiter) and a typed list of such criteria. The fields of
' NetworkServiceFilter are set only in its constructors and exposed through read-only properties,
' so a filter cannot be changed once built. NetworkServiceFilters wraps CollectionBase, and its
' protected hooks reject any value whose runtime type name is not NetworkServiceFilter before the
' inner list changes.
Imports Cydalio.Common.Network

Namespace Network
    Public Class NetworkServiceFilter
        Private mvarCurrentDomainOnly As Boolean
        Private mvarServiceIsActive As Boolean
        Private mvarServiceName As String
        Private mvarServiceInstanceDelimiter As String

        ''' <summary>
        ''' Gives the same state as the second constructor called with an empty service name,
        ''' ServiceIsActive False and the default "$" delimiter.
        ''' </summary>
        Public Sub New(ByVal CurrentDomainOnly As Boolean)
            mvarCurrentDomainOnly = CurrentDomainOnly
            mvarServiceName = ""
            mvarServiceIsActive = False
            mvarServiceInstanceDelimiter = "$" ' Default Instance Delimiter
        End Sub

        ''' <summary>
        ''' ServiceName and ServiceInstanceDelimiter are stored exactly as passed, so Nothing or an
        ''' empty string is kept.
        ''' </summary>
        Public Sub New(ByVal CurrentDomainOnly As Boolean, ByVal ServiceName As String, ByVal ServiceIsActive As Boolean, Optional ByVal ServiceInstanceDelimiter As String = "$")
            mvarCurrentDomainOnly = CurrentDomainOnly
            mvarServiceName = ServiceName
            mvarServiceIsActive = ServiceIsActive
            mvarServiceInstanceDelimiter = ServiceInstanceDelimiter
        End Sub

        Public ReadOnly Property CurrentDomainOnly() As Boolean
            Get
                Return mvarCurrentDomainOnly
            End Get
        End Property

        Public ReadOnly Property ServiceName() As String
            Get
                Return mvarServiceName
            End Get
        End Property

        Public ReadOnly Property ServiceInstanceDelimiter() As String
            Get
                Return mvarServiceInstanceDelimiter
            End Get
        End Property

        Public ReadOnly Property ServiceIsActive() As Boolean
            Get
                Return mvarServiceIsActive
            End Get
        End Property
    End Class

    Public Class NetworkServiceFilters
        Inherits System.Collections.CollectionBase

        ''' <summary>
        ''' CollectionBase throws ArgumentOutOfRangeException for an index outside 0 to Count - 1;
        ''' the setter runs OnValidate and then OnSet before replacing the entry.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As NetworkServiceFilter
            Get
                Return CType(List.Item(index), NetworkServiceFilter)
            End Get
            Set(ByVal Value As NetworkServiceFilter)
                List.Item(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the zero-based position of the new entry; nothing stops the same filter from
        ''' being added twice.
        ''' </summary>
        Public Function Add(ByVal Value As NetworkServiceFilter) As Integer
            Return List.Add(Value)
        End Function

        ''' <summary>
        ''' NetworkServiceFilter does not override Equals, so IndexOf and Contains match by
        ''' reference, and a separately built filter with equal values is not found.
        ''' </summary>
        Public Function IndexOf(ByVal Value As NetworkServiceFilter) As Integer
            Return List.IndexOf(Value)
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal Value As NetworkServiceFilter)
            List.Insert(index, Value)
        End Sub

        Public Sub Remove(ByVal Value As NetworkServiceFilter)
            List.Remove(Value)
        End Sub

        Public Function Contains(ByVal Value As NetworkServiceFilter) As Boolean
            Return List.Contains(Value)
        End Function

        Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal Value As [Object])
            ' Only the simple type name is compared, so a derived class is rejected while any type
            ' named NetworkServiceFilter in another namespace passes.
            If Value.GetType().Name <> "NetworkServiceFilter" Then
                Throw New ArgumentException("Value must be of type NetworkServiceFilter.", "Value")
            End If
        End Sub

        Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal Value As [Object])
            If Value.GetType().Name <> "NetworkServiceFilter" Then
                Throw New ArgumentException("Value must be of type NetworkServiceFilter.", "Value")
            End If
        End Sub

        Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As [Object], ByVal newValue As [Object])
            If newValue.GetType().Name <> "NetworkServiceFilter" Then
                Throw New ArgumentException("newValue must be of type NetworkServiceFilter.", "newValue")
            End If
        End Sub

        ''' <summary>
        ''' CollectionBase calls this before every add, insert, remove and set; because the base
        ''' method is not called, a Nothing value fails on GetType with NullReferenceException
        ''' rather than ArgumentNullException.
        ''' </summary>
        Protected Overrides Sub OnValidate(ByVal Value As [Object])
            If Value.GetType().Name <> "NetworkServiceFilter" Then
                Throw New ArgumentException("Value must be of type NetworkServiceFilter.")
            End If
        End Sub
    End Class 'NetworkServiceFilters
End Namespace
