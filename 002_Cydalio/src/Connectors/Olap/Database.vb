Imports Cydalio.Common

Namespace Connectors.Olap

	Partial Public MustInherit Class Database
		Inherits BaseObject
		Implements IDatabase
#Region "Declarations"
		'uses in the background to store object value

		Protected mvarServer As Server
		Protected mvarDimensions As Dimensions
		Protected mvarCubes As Cubes

		Protected mvarLastError As ErrorInfo.ApplicationError

		Protected mvarIsDisposed As Boolean
		Protected Sub New(ByRef MyServer As Server, Optional ByVal MyName As String = Nothing)
			mvarServer = MyServer
			Name = MyName
		End Sub
#End Region

		Public MustOverride Sub Connect(ByRef MyErrorInfo As ErrorInfo.ApplicationError) Implements IDatabase.Connect
		Public MustOverride Sub ReConnect(ByRef MyErrorInfo As ErrorInfo.ApplicationError, Optional ByVal MyRefreshMetadata As Boolean = True) Implements IDatabase.ReConnect
		Public MustOverride Sub Disconnect() Implements IDatabase.Disconnect
		Public MustOverride Sub RefreshConnection()
		Public MustOverride Sub ResetConnection(ByVal MyConnection As Object)
		Public MustOverride ReadOnly Property Cubes() As Cubes
		Public MustOverride ReadOnly Property Dimensions() As Dimensions
		Public MustOverride ReadOnly Property IsConnected() As Boolean
		Public Property LoadAllMembers As Boolean
		Public MustOverride ReadOnly Property ActiveConnection() As Object
		Public MustOverride ReadOnly Property ActiveConnectionString() As String

#Region "Properties"

		Public Overridable ReadOnly Property MemoryCubes() As Cubes
			Get
				'returns only cubes that are cached in the memory

				Dim RetValue As New Cubes(Me)

				' Each read builds a new collection from Cubes, so repeated reads cost a full
				' scan.
				For Each Cube As Cube In Cubes
					If Cube.Type = CubeType.Memory Then
						RetValue.Add(Cube)
					End If
				Next

				Return RetValue
			End Get
		End Property

		Public Overridable ReadOnly Property StandardCubes() As Cubes
			Get
				'returns only standard cubes from all of the cubes implemented by this instance
				'of database

				Dim RetValue As New Cubes(Me)

				For Each Cube As Cube In Cubes
					If Cube.Type = CubeType.Standard Then
						RetValue.Add(Cube)
					End If
				Next

				Return RetValue
			End Get
		End Property

		Public Overridable ReadOnly Property VirtualCubes() As Cubes
			Get
				'returns only virtual cubes from all of the cubes implemented by this instance
				'of database

				Dim RetValue As New Cubes(Me)

				For Each Cube As Cube In Cubes
					If Cube.Type = CubeType.Virtual Then
						RetValue.Add(Cube)
					End If
				Next

				Return RetValue
			End Get
		End Property

		Public Overridable ReadOnly Property IsAvaliable() As Boolean
			Get
				'database is avaliable if it is in the OlapProperties and if Value property is set
				'properly

				Dim Property1 As OlapProperty
				Dim RetValue As Boolean

				'check the type property
				Property1 = CType(Me.OlapProperties("IsAvaliable"), OlapProperty)

				' A missing property or a Nothing value counts as unavailable; a value CBool
				' cannot convert throws instead.
				If Not Property1 Is Nothing AndAlso Not Property1.Value Is Nothing Then
					RetValue = CBool(Property1.Value)
				Else
					RetValue = False
				End If

				Return RetValue
			End Get
		End Property

		Public Overridable ReadOnly Property Server() As Server
			Get
				Server = mvarServer
			End Get
		End Property

		Public ReadOnly Property ConnectionString() As String
			Get
				'return connection string from OlapProperties if any

				Dim Property1 As OlapProperty
				Dim RetValue As String

				Property1 = CType(Me.OlapProperties("ConnectionString"), OlapProperty)

				' A missing property or value yields an empty string, never Nothing.
				If Not Property1 Is Nothing AndAlso Not Property1.Value Is Nothing Then
					Return CType(Property1.Value, String)
				Else
					RetValue = String.Empty
				End If

				Return RetValue
			End Get
		End Property


#End Region

		Public Overridable Sub SetCurrentDatabaseConnectString() Implements IDatabase.SetCurrentDatabaseConnectString
			'if possible add connect string to the list of properties
			Dim MyconStringBuilder As OlapConnectionStringBuilder
			Dim ContainsKey As Boolean

			MyconStringBuilder = New OlapConnectionStringBuilder
			' Requires Server to be set; a Nothing server fails here.
			MyconStringBuilder.ConnectionString = Me.Server.ActiveConnectionString

			' The server's active string may already name another catalog; dropping that entry
			' before adding this database's name makes the result point at this database.
			ContainsKey = MyconStringBuilder.ContainsKey("Initial Catalog")

			If ContainsKey Then
				MyconStringBuilder.Remove("Initial Catalog")
			End If

			MyconStringBuilder.Add("Initial Catalog", Me.Name)

			' Stored under the same key that ConnectionString reads, so that property returns this
			' value once this method has run.
			Me.SetProperty("ConnectionString", GetType(String), MyconStringBuilder.ConnectionString)
		End Sub

	End Class


End Namespace
