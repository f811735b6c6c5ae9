' Declares the contracts for the OLAP objects (cubes, levels, members, measure groups, named sets,
' databases, connections and query results), plus the hierarchy-origin values. Four
' search-condition interfaces share one shape: an operator, a condition type, a search value and a
' result cap. They differ in the object a search starts from, and ICube, ILevelSearch and IMember
' take the resulting SearchConditions and return Members. IDatabase's connect methods are Subs, so
' failures come back only through a ByRef ApplicationError. IMDXResult describes a query that is
' set up through its properties, run by ExecuteQuery and reported through events.
Imports System
Imports System.Data

Imports Cydalio.Common.Constants
Imports Cydalio.Common.ErrorInfo


Namespace Connectors.Olap

    ''' <summary>
    ''' The values look like bit flags, but ParentChild (&amp;H3) carries both the User and the
    ''' Attribute bit. A bitwise And test for User or Attribute would therefore also match
    ''' ParentChild, so origins are told apart by equality.
    ''' </summary>
    Public Enum HierarchyOriginEnum

        ''' <summary>User (or in-memory) hierarchy</summary>
        User = &H1

        ''' <summary>Attribute hierarchy </summary>
        Attribute = &H2

        ''' <summary>Parent/child hierarchy </summary>
        ParentChild = &H3
        ''' <summary> Unknown Origin</summary>
        UnknowOrigin = &H6
        ''' <summary>
        ''' These aliases share the values above, so Enum.ToString or Enum.GetName on such a value
        ''' may return either name, and parsing accepts both.
        ''' </summary>
        UserHierarchy = User
        AttributeHierarchy = Attribute
        ParentChildHierarchy = ParentChild

    End Enum

    ''' <summary>
    ''' A search starts at StartHierarchy. Here PropertyName is read-only, whereas the member form
    ''' below lets it be set.
    ''' </summary>
    Public Interface IHierarchySearchCondition
        '---
        ReadOnly Property StartHierarchy As Hierarchy

        '---
        ReadOnly Property IncludesMemberProperties() As Boolean


        Property OperatorType() As SearchOperatorTypeEnum

        '---
        ReadOnly Property PropertyName() As String

        '---
        Property ConditionType() As SearchConditionTypeEnum

        '---
        Property SearchValue() As String

        '---
        Property MaxCount() As Integer

        '---
        Property MemberPropertyConditions() As MemberPropertySearchConditions

        '---
        ReadOnly Property IsValid() As Boolean


    End Interface

    ''' <summary>
    ''' Same shape as the hierarchy condition, but the search starts at a Level.
    ''' </summary>
    Public Interface ILevelSearchCondition
        '---
        ReadOnly Property StartLevel() As Level

        '---
        ReadOnly Property IncludesMemberProperties() As Boolean

        '---
        Property OperatorType() As SearchOperatorTypeEnum

        '---
        ReadOnly Property PropertyName() As String

        '---
        Property ConditionType() As SearchConditionTypeEnum

        '---
        Property SearchValue() As String

        '---
        Property MaxCount() As Integer

        '---
        Property MemberPropertyConditions() As MemberPropertySearchConditions

        '---
        ReadOnly Property IsValid() As Boolean


    End Interface

    ''' <summary>
    ''' The per-property form names a MemberPropertyName instead of a start object and has no
    ''' MaxCount or IsValid, so it carries a single comparison only.
    ''' </summary>
    Public Interface IMemberPropertySearchCondition
        '---
        Property OperatorType() As SearchOperatorTypeEnum

        '---
        Property MemberPropertyName() As String

        '---
        Property ConditionType() As SearchConditionTypeEnum

        '---
        Property SearchValue() As String

    End Interface

    ''' <summary>
    ''' The search starts at a Member, and unlike the hierarchy and level forms, PropertyName is
    ''' writable.
    ''' </summary>
    Public Interface IMemberSearchCondition


        '---
        ReadOnly Property StartMember() As Member

        '---
        ReadOnly Property IncludesMemberProperties() As Boolean


        '---
        Property OperatorType() As SearchOperatorTypeEnum

        '---
        Property PropertyName() As String

        '---
        Property ConditionType() As SearchConditionTypeEnum

        '---
        Property SearchValue() As String

        '---
        Property MaxCount() As Integer

        '---
        Property MemberPropertyConditions() As MemberPropertySearchConditions

        '---
        ReadOnly Property IsValid() As Boolean


    End Interface

    Public Interface ICube
        Inherits IBaseObject

        ''' <summary>
        ''' Each lookup is keyed by its parent object, walking the metadata tree from Dimension to
        ''' Hierarchies, from Hierarchy to Levels and from Level to Members.
        ''' </summary>
        ReadOnly Property Hierarchies(ByVal Dimension As Dimension) As Hierarchies

        ReadOnly Property Levels(ByVal Hierarchy As Hierarchy) As Levels

        ReadOnly Property Members(ByVal Level As Level) As Members

        ''' <summary>
        ''' Of the two search overloads, the first leaves member-property loading to the
        ''' implementation and the second sets it through MyInludeMemberProperties.
        ''' </summary>
        ReadOnly Property Members(ByVal MyLevelSearchConditions As SearchConditions) As Members

        ReadOnly Property Members(ByVal MyLevelSearchConditions As SearchConditions, ByVal MyInludeMemberProperties As Boolean) As Members

        ''' <summary>
        ''' The parameter is named Level but typed Member, so a call passing a Member binds here and
        ''' not to the Level overload.
        ''' </summary>
        ReadOnly Property Members(ByVal Level As Member) As Members

        ''' <summary>
        ''' Returns members of MyHierarchy selected by an MDX expression string that the caller
        ''' supplies.
        ''' </summary>
        ReadOnly Property Members(ByVal MyHierarchy As Hierarchy, ByVal MyMdx As String) As Members

        ''' <summary>
        ''' MyRefresh is optional and False by default, so a plain read does not ask for a refresh.
        ''' Server and user named-set groups are exposed separately.
        ''' </summary>
        ReadOnly Property ServerNamedSetGroups(Optional ByVal MyRefresh As Boolean = False) As NamedSetGroups


        ReadOnly Property UserNamedSetGroups(Optional ByVal MyRefresh As Boolean = False) As NamedSetGroups

        Sub Rebuild()

        Sub Rebuild(ByVal MySource As Object)
        Property IsCube() As Boolean
        Property Type() As CubeType
        Sub ResetConnection()
    End Interface

#Region " MeasureGroup Interface "
    Public Interface IMeasureGroup
        Inherits IBaseObject

        ''' <summary>
        ''' Add and Remove take the measure ByRef, so an implementation may replace the caller's
        ''' reference.
        ''' </summary>
        Function Add(ByRef MyItem As Measure) As Measure

        Function Remove(ByRef MyItem As Measure) As Boolean

        ''' <summary>
        ''' Create builds a measure from a name and command text, and Edit applies the same fields
        ''' to an existing measure. The format string and solve order are optional in both.
        ''' </summary>
        Function Create(ByVal MyName As String, ByVal MyCommand As String, Optional ByVal MyFormatString As String = "", Optional ByVal MySolveOrder As String = "") As Measure

        Function Edit(ByRef MyItem As Measure, ByVal MyName As String, ByVal MyCommand As String, Optional ByVal MyFormatString As String = "", Optional ByVal MySolveOrder As String = "") As Boolean

    End Interface
#End Region

#Region " MemberProperty Interface "
    Public Interface IMemberProperty
        Inherits IBaseObject

        Property Value As Object
        ReadOnly Property IsUserDefined As Boolean

        ''' <summary>
        ''' Upward links from the property to each of its ancestors in the model, typed as
        ''' interfaces rather than concrete classes.
        ''' </summary>
        ReadOnly Property Member As IMember
        ReadOnly Property Level As ILevel
        ReadOnly Property Hierarchy As IHierarchy
        ReadOnly Property Dimension As IDimension
        ReadOnly Property Server As IServer
        ReadOnly Property Database As IDatabase
        ReadOnly Property Cube As ICube

    End Interface

    Public Interface IParameter
        Property Name As String
        Property Value As Object
        Property Direction As ParameterDirection
        Property IsNullable As Boolean
        ReadOnly Property IsValid As Boolean

        ''' <summary>
        ''' Clone returns the concrete Parameter type, not IParameter.
        ''' </summary>
        Function Clone() As Parameter

    End Interface

#End Region

#Region " Member Interface "
    Public Interface IMember
        Inherits IBaseObject

        ''' <summary>
        ''' The filter is passed ByRef. Member properties are included unless False is passed, while
        ''' ICube.Members gives that flag no default.
        ''' </summary>
        Function GetChildrenByFilter(ByRef MySearchConditions As SearchConditions, Optional ByVal MyInludeMemberProperties As Boolean = True) As Members

    End Interface
#End Region

#Region " Level "
    Public Interface ILevelSearch
        ''' <summary>
        ''' A level-side entry point that takes the same SearchConditions as ICube.Members.
        ''' </summary>
        Function Search(ByRef SearchConditions As SearchConditions) As Members
    End Interface

    Public Interface ILevel
        Inherits IBaseObject

        ''' <summary>
        ''' Creates a new group of lines to be added to the collection
        ''' </summary>
        ''' <param name="MyGroupName">The name of the new group.  This is also the Key to the group</param>
        ''' <param name="MyDescription">The string description of the new Member Property Group.  Pass an empty string for no description.</param>
        Function CreateMeasureGroup(ByVal MyGroupName As String, Optional ByVal MyDescription As String = "") As MeasureGroup

        ''' <summary>
        ''' Edits a group of lines in the collection.
        ''' </summary>
        ''' <param name="MyMeasureGroup">Existing Member Property Group to be edited</param>
        Function EditMeasureGroup(ByVal MyMeasureGroup As MeasureGroup) As Boolean

        ''' <summary>
        ''' Removes a group of lines from the collection 
        ''' </summary>
        ''' <param name="MyMeasureGroup">Existing Member Property Group to be removed.</param>
        Function RemoveMeasureGroup(ByVal MyMeasureGroup As MeasureGroup) As Boolean

    End Interface

#End Region

    Public Interface IOlapProperty
        Property Name As String
        Property Value As Object
        Property Type As System.Type
    End Interface

    Public Interface IDatabase
        Inherits IBaseObject

        ''' <summary>
        ''' Errors come back through the ByRef MyErrorInfo. ReConnect refreshes metadata unless
        ''' False is passed.
        ''' </summary>
        Sub ReConnect(ByRef MyErrorInfo As ApplicationError, Optional ByVal MyRefreshMetadata As Boolean = True)

        Sub Connect(ByRef MyErrorInfo As ApplicationError)

        Sub Disconnect()

        Sub SetCurrentDatabaseConnectString()

    End Interface

#Region " NamedSet Interface "
    Public Interface INamedSetGroup
        Inherits IBaseObject

        ''' <summary>
        ''' Create takes the set ByVal, while Remove and Edit take it ByRef. All three report
        ''' success as a Boolean.
        ''' </summary>
        Function RemoveNamedSet(ByRef MyItem As NamedSet) As Boolean

        Function EditNamedSet(ByRef MyNamedSet As NamedSet) As Boolean

        Function CreateNamedSet(ByVal MyNamedSet As NamedSet) As Boolean

    End Interface


#End Region

#Region " Connections "
    ''' <summary>
    ''' Only DisplayName can be set through this interface. The credentials, the server, database
    ''' and cube names, and the connection state are read-only here.
    ''' </summary>
    Public Interface IConnection
        Inherits IObjectType, Common.IToolTip

        Property DisplayName As String

        ReadOnly Property UserName As String

        ReadOnly Property Password As String

        ReadOnly Property DomainName As String
        ReadOnly Property InstanceName As String
        ReadOnly Property ServerName As String
        ReadOnly Property DatabaseName As String
        ReadOnly Property CubeName As String
        ReadOnly Property RegistrationDate As DateTime
        ReadOnly Property IsConnected As Boolean
        ReadOnly Property IsCubeConnected As Boolean

        ReadOnly Property Cube As Cube

    End Interface

#End Region

#Region " MDX Query Interface "

    ''' <summary>
    ''' The interface is disposable, and IsDisposed tells whether disposal has happened. Each event
    ''' passes the query object ByRef to its handlers.
    ''' </summary>
    Public Interface IMDXResult
        Inherits IDisposable
        Event ExecuteStart(ByRef MyCPAsynQuery As IMDXResult)
        Event ExecuteError(ByRef MyCPAsynQuery As IMDXResult)
        Event ExecuteComplete(ByRef MyCPAsynQuery As IMDXResult)
        Event ExecuteCancelled(ByRef MyCPAsynQuery As IMDXResult)
        Event ExecuteCancelling(ByRef MyCPAsynQuery As IMDXResult)

        ReadOnly Property Connection() As Object
        ReadOnly Property IsCancelled() As Boolean
        ReadOnly Property IsBusy() As Boolean
        ReadOnly Property StartTime() As Double
        ReadOnly Property EndTime() As Double
        ReadOnly Property ExecutionTime() As Double
        ReadOnly Property LastError() As ApplicationError
        Property IsInternalQuery() As Boolean
        Property IsDataSourceChanged() As Boolean
        Property Rebuild() As Boolean

        ReadOnly Property Server() As Server
        ReadOnly Property Database() As Database
        ReadOnly Property Cube() As Cube
        ''' <summary>
        ''' MdxCommand, Parameters and ExecuteInNewThread are writable, so a query can be set up
        ''' before ExecuteQuery is called.
        ''' </summary>
        Property MdxCommand() As String
        Property ExecuteInNewThread() As Boolean
        ReadOnly Property HasErrors() As Boolean
        Property Parameters() As Parameters

        ''' <summary>
        ''' CancelQuery goes with the Cancelling and Cancelled events and with IsCancelled. Result
        ''' is typed Object, so callers must cast it.
        ''' </summary>
        Sub ExecuteQuery()
        Sub CancelQuery()
        ReadOnly Property IsDisposed As Boolean
        ReadOnly Property Result() As Object

    End Interface

#End Region

End Namespace
