' Defines database objects that keep every named value in a DBProperties collection keyed by a
' string. Each named property reads its entry by key and falls back to an empty string. Each one
' writes through SetProperty, which creates the entry on first use and then assigns the value. The
' DBBase constructor stores a generated GUID under "ObjectID" before any derived constructor runs,
' so a Name passed to a derived constructor becomes a later entry. DBDatabase holds its parent
' server and leaves collections and command execution to subclasses, while DBTable holds its
' parent database and joins Schema and Name into UniqueName.
Imports PowerPanels.Common
Imports Cydalio.Common.Strings


Public Class DBBase
    Implements IDBBase

    '** Define Variables
    Protected mvarDBProperties As New DBProperties


#Region " DB Properties "
    Public Property DBProperties() As DBProperties Implements IDBBase.DBProperties
        Get

            ' Rebuilds the collection if a caller assigned Nothing through the setter, so every
            ' reader and SetProperty always gets a usable collection.
            If mvarDBProperties Is Nothing Then
                mvarDBProperties = New DBProperties
            End If

            Return Me.mvarDBProperties

        End Get
        Set(ByVal Value As DBProperties)

            ' Swapping the collection discards the ObjectID and Name held in the old one, and
            ' their getters return an empty string until the keys exist again.
            Me.mvarDBProperties = Value

        End Set

    End Property

#End Region

#Region " Basic Properties For All Class "
    ''' <summary>
    ''' Object Name Property
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Overridable Property Name() As String Implements IDBBase.Name
        Get
            Dim oProperty As DBProperty

            oProperty = Me.DBProperties("Name")
            ' A missing key and a stored Nothing value both yield String.Empty, so callers never
            ' receive Nothing from Name.
            If oProperty Is Nothing OrElse oProperty.Value Is Nothing Then
                Return String.Empty
            End If

            Return oProperty.Value

        End Get

        Set(ByVal Value As String)

            ' The String type is recorded only when the entry is first created; a later call keeps
            ' the existing entry's type and changes only its value.
            SetProperty("Name", GetType(System.String), Value)

        End Set
    End Property

    ''' <summary>
    ''' Object GUID
    ''' </summary>
    ''' <value>Read Only</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ObjectID() As String Implements IDBBase.ObjectID
        Get
            Dim oProperty As DBProperty
            ' ObjectID has no public setter, so it changes only through the protected SetProperty,
            ' as the constructor does when it stores the generated GUID.
            oProperty = Me.DBProperties("ObjectID")
            If oProperty Is Nothing OrElse oProperty.Value Is Nothing Then
                Return String.Empty
            End If

            Return oProperty.Value
        End Get
    End Property

    ''' <summary>
    ''' Unique Name For All Tables, Views and Procedures
    ''' </summary>
    ''' <value>Read Only</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property UniqueName() As String Implements IDBBase.UniqueName
        Get
            ' The base object has no composite name; DBTable overrides this to combine Schema and
            ' Name.
            Return String.Empty
        End Get
    End Property

#End Region

    '****************************************
    ' Empty New Method
    '****************************************
    Protected Sub New()
        ' by default new DB object has non Empty GUID ID (Can be change)
        SetProperty("ObjectID", GetType(System.String), GuidHelper.GetGUID(False, True))
    End Sub

#Region "Special Set Property for Base Fields"


    ''' <summary>
    ''' Looks up the key, adds a new DBProperty of the given type when none exists, then assigns the
    ''' value. For example, on a fresh table SetProperty("Schema", String, "dbo") adds one entry,
    ''' and a later call with "sales" only overwrites its Value.
    ''' </summary>
    Protected Overridable Sub SetProperty(ByVal MyName As String, ByVal MyType As System.Type, ByVal MyValue As Object)
        Dim oProperty As DBProperty
        Dim isEmpty As Boolean

        oProperty = Me.DBProperties(MyName)
        isEmpty = (oProperty Is Nothing)

        If isEmpty Then

            ' The empty-string initial value is replaced straight away, so passing Nothing as
            ' MyValue leaves Nothing stored, which the getters then report as an empty string.
            oProperty = New DBProperty(MyName, MyType, String.Empty)

            Me.DBProperties.Add(oProperty)
        End If

        oProperty.Value = MyValue

    End Sub


    ''' <summary>
    ''' Same lookup-or-add sequence as the typed overload, except that entries it creates are
    ''' declared with type Object.
    ''' </summary>
    Protected Overridable Sub SetProperty(ByVal MyName As String, ByVal MyValue As Object)
        Dim oProperty As DBProperty
        Dim isEmpty As Boolean

        oProperty = Me.DBProperties(MyName)
        isEmpty = (oProperty Is Nothing)

        If isEmpty Then

            oProperty = New DBProperty(MyName, GetType(Object), String.Empty)

            Me.DBProperties.Add(oProperty)
        End If

        oProperty.Value = MyValue

    End Sub

#End Region



End Class


''' <summary>
''' Generic Database Class
''' </summary>
''' <remarks></remarks>
Public MustInherit Class DBDatabase
    Inherits DBBase
    Implements IDBDatabase


#Region "Variables for DB Root Objects"
    '** Define Variables
    '** Parent Server
    Protected mvarServer As DBServer
    '** Tables Collection
    Protected mvarTables As DBTables
    '** Views Collection
    Protected mvarViews As DBViews
    '** Procedures Collection
    Protected mvarProcedures As DBProcedures
    '** Functions Collection
    Protected mvarFunctions As DBFunctions
#End Region

#Region "Abstract Classes Requiring for Database Class"
    ''' <summary>
    ''' Subclasses decide how these collections are produced; the protected mvarTables, mvarViews,
    ''' mvarProcedures and mvarFunctions fields are there for them to hold the results.
    ''' </summary>
    Public MustOverride ReadOnly Property Tables() As DBTables
    Public MustOverride ReadOnly Property Views() As DBViews
    Public MustOverride ReadOnly Property Procedures() As DBProcedures
    Public MustOverride ReadOnly Property Functions() As DBFunctions

    Public MustOverride Function ExecuteNonQuery(ByVal SqlCommandText As String) As PPReturn
    Public MustOverride Function ExecuteDataSet(ByVal SqlCommandText As String) As PPReturn
    Public MustOverride Function ExecuteReader(ByVal SqlCommandText As String) As PPReturn
    ''' <summary>
    ''' Parameters is passed ByRef, so an implementation may replace the caller's list as well as
    ''' change its items.
    ''' </summary>
    Public MustOverride Function ExecuteReader(ByVal ProcedureName As String, ByRef Parameters As List(Of PPParameter)) As PPReturn
    Public MustOverride Sub ExecuteAsReader(ByVal SqlCommandText As String)

#End Region

    '****************************************
    ' Build Object
    '****************************************
    Protected Sub New(ByVal MyServer As DBServer)
        '** Instance new dbserver
        mvarServer = MyServer
    End Sub

    ''' <summary>
    ''' Chains to the server constructor first, so Name is written after the DBBase constructor has
    ''' already created the ObjectID entry.
    ''' </summary>
    Protected Sub New(ByVal MyServer As DBServer, ByVal MyName As String)
        Me.New(MyServer)
        Me.Name = MyName
    End Sub

#Region " Object Properties "
    ''' <summary>
    ''' DataBase Connection String
    ''' </summary>
    ''' <value>Read Only String Property</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Overridable ReadOnly Property ConnectionString() As String Implements IDBDatabase.ConnectionString
        Get

            ' Delegates to the parent server on every call, so this requires the database to have
            ' been built with a non-Nothing server.
            Return mvarServer.ConnectionString

        End Get
    End Property

    ''' <summary>
    ''' Parent DBServer
    ''' </summary>
    ''' <value>Read Only Property</value>
    ''' <returns>DBServer</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Server() As DBServer Implements IDBDatabase.Server
        Get

            Return mvarServer

        End Get
    End Property
#End Region

#Region "OnRaise event for Working results In Form"
    ''' <summary>
    ''' On Database command execution results event
    ''' </summary>
    ''' <param name="MyData">Results</param>
    ''' <remarks></remarks>
    Public Event OnShowResults(ByRef MyData As Object)


    ''' <summary>
    ''' On Results event rise command
    ''' </summary>
    ''' <param name="MyData">Results to send on forms</param>
    ''' <remarks></remarks>
    Public Overridable Sub OnRaiseEvent(ByRef MyData As Object)

        '**If Receivers exists
        RaiseEvent OnShowResults(MyData)

    End Sub

#End Region

End Class


'********************************************
' Database Table Class
'********************************************
Public Class DBTable
    Inherits DBBase
    Implements IDBTable

    '** Define Variable Database Root Object
    Protected mvarDBDatabase As DBDatabase

    '****************************************
    ' Build Object
    '****************************************
    Friend Sub New(ByVal MyServer As DBDatabase)
        ' Despite its name, the parameter is the parent database, and it is kept as the table's
        ' owner.
        mvarDBDatabase = MyServer
    End Sub

    ''' <summary>
    ''' Friend visibility limits creating tables to code in this assembly, for example a database
    ''' subclass filling its tables collection.
    ''' </summary>
    Friend Sub New(ByVal MyServer As DBDatabase, ByVal MyName As String)
        Me.New(MyServer)
        Me.Name = MyName
    End Sub

#Region "General Database Table Properties"

    ''' <summary>
    ''' Table Parent Database
    ''' </summary>
    ''' <value>Read Only DBDatabase Property</value>
    ''' <returns>DBDatabase</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DBDatabase() As DBDatabase Implements IDBTable.DBDatabase
        Get
            Return mvarDBDatabase
        End Get
    End Property


    ''' <summary>
    ''' Database Object Schema Property
    ''' </summary>
    ''' <value>String Property</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Property Schema() As String Implements IDBTable.Schema
        Get
            Dim oProperty As DBProperty

            ' Follows the same pattern as Name: a missing Schema entry or a stored Nothing value
            ' reads as an empty string.
            oProperty = Me.DBProperties("Schema")
            If oProperty Is Nothing OrElse oProperty.Value Is Nothing Then
                Return String.Empty
            End If

            Return oProperty.Value

        End Get

        Set(ByVal Value As String)

            SetProperty("Schema", GetType(System.String), Value)

        End Set
    End Property

    ''' <summary>
    ''' Table Unique Name Property 
    ''' </summary>
    ''' <value>Read Only String</value>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueName() As String
        Get
            '** Define Variables
            Dim MyResult As Boolean

            ' Schema never comes back as Nothing, so only an empty string selects the unqualified
            ' form.
            If String.IsNullOrEmpty(Schema) = False Then
                MyResult = True
            Else
                MyResult = False
            End If

            ' Select Case True runs the first Case whose expression evaluates to True. For
            ' example, Schema "dbo" with Name "Orders" gives "dbo.Orders", while an empty Schema
            ' gives just "Orders".
            Select Case True

                Case MyResult

                    Return Schema & "." & Name

                Case Else

                    ' Name already returns an empty string rather than Nothing, so a table with
                    ' neither Schema nor Name has an empty UniqueName.
                    Return CStr(Name)

            End Select

        End Get
    End Property

#End Region

End Class
