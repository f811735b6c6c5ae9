' Binds a report panel's XML definition to an OLAP cube connection, exposing connection settings
' stored as CDATA sections under an MdxConnection child node. The constructor stores the parent
' panel and root node, then InitialiseDocument checks that the data source, server, database and
' cube entries are present and records the result in Isvalid. Every getter reads the live XML
' through ConnectionNode, and every setter writes back into it and saves the solution document at
' once. Cube resolves a cube first through the solution's registered data sources by ID, and
' otherwise by asking the OLAP client for the server, database and cube names.
Imports PowerPanels.Repositories.Presentation
Imports PowerPanels.Repositories

'--===============================================================--
Public Class KPIViewer
    Implements Olap.Data.IPivotConnection
    '--===============================================================--
    #Region " Private Variables "
    '-------------------------------------------------------------------
    Protected mvarParent As ReportPanel
    ''' <summary>
    ''' ConnectionNode searches this root for MdxConnection on each read, so no separate reference
    ''' to the connection node is kept.
    ''' </summary>
    Protected mvarRootNode As System.Xml.XmlNode
    ''' <summary>
    ''' Becomes True only when InitialiseDocument runs to the end of its loop; any early exit or
    ''' caught exception leaves it False.
    ''' </summary>
    Protected mvarIsvalid As Boolean
    Protected mvarQueryUsageMode As QueryUsageMode
    '-------------------------------------------------------------------
    #End Region
    '--===============================================================--
    #Region " Constructors "
    '-------------------------------------------------------------------
    Public Sub New(ByVal MyParent As ReportPanel, ByVal MyRootNode As System.Xml.XmlNode)
        MyBase.New
        Me.mvarParent = MyParent
        Me.mvarRootNode = MyRootNode
        Me.mvarIsvalid = False
        Me.mvarQueryUsageMode = QueryUsageMode.Pivot
        ' Called after the fields are assigned because it reads mvarRootNode; as it is
        ' Overridable, a derived class's override runs here before that class's own constructor
        ' body.
        Me.InitialiseDocument
    End Sub
    '-------------------------------------------------------------------
    Protected Overridable Sub InitialiseDocument()
        Dim currentNode As System.Xml.XmlNode
        Dim connectionValue As String
        Try
            ' A root with no child nodes returns here with Isvalid still False.
            If Me.mvarRootNode.ChildNodes Is Nothing Then Exit Sub
            If Me.mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub
            ' Children are matched by element name; other names are skipped, and MdxCommand is
            ' matched but nothing is done with it.
            For Each currentNode In Me.mvarRootNode
                Select Case currentNode.Name
                    Case "MdxConnection"
                        connectionValue = String.Empty
                        ' The entries are checked in the order DataSource, Server, Database, Cube,
                        ' and the first missing or empty one exits the whole method; for example,
                        ' an empty Database leaves Isvalid False and Cube is never read. Each
                        ' value is only tested, not kept.
                        connectionValue = Cydalio.Common.XMLHelper.ParseCDataSection(currentNode, "DataSource")
                        If String.IsNullOrEmpty(connectionValue) Then Exit Sub
                        connectionValue = Cydalio.Common.XMLHelper.ParseCDataSection(currentNode, "Server")
                        If String.IsNullOrEmpty(connectionValue) Then Exit Sub
                        connectionValue = Cydalio.Common.XMLHelper.ParseCDataSection(currentNode, "Database")
                        If String.IsNullOrEmpty(connectionValue) Then Exit Sub
                        connectionValue = Cydalio.Common.XMLHelper.ParseCDataSection(currentNode, "Cube")
                        If String.IsNullOrEmpty(connectionValue) Then Exit Sub
                    Case "MdxCommand"
                End Select
            Next
            ' Reached only when the loop finishes, which also happens when no child is named
            ' MdxConnection.
            Me.mvarIsvalid = True
        Catch ex As Exception
        End Try
    End Sub
    '-------------------------------------------------------------------
    #End Region
    '--===============================================================--
    #Region " IPivotConnection Implementation "
    '-------------------------------------------------------------------
    Public Property QueryUsageMode() As QueryUsageMode
        Get
            Return Me.mvarQueryUsageMode
        End Get
        Friend Set(ByVal Value As QueryUsageMode)
            ' Friend, so code outside this assembly sees QueryUsageMode as read-only; it starts as
            ' Pivot.
            Me.mvarQueryUsageMode = Value
        End Set
    End Property
    '-------------------------------------------------------------------
    Public ReadOnly Property Owner() As Solution
        Get
            ' Resolved through the parent panel on each read; Cube and DataSource reach the data
            ' source client through this.
            Return Me.Parent.Solution
        End Get
    End Property
    '-------------------------------------------------------------------
    Public ReadOnly Property Parent() As ReportPanel
        Get
            Return Me.mvarParent
        End Get
    End Property
    '-------------------------------------------------------------------
    Public ReadOnly Property Isvalid() As Boolean
        Get
            Return Me.mvarIsvalid
        End Get
    End Property
    '-------------------------------------------------------------------
    Public ReadOnly Property RootNode() As System.Xml.XmlNode
        Get
            Return Me.mvarRootNode
        End Get
    End Property
    '-------------------------------------------------------------------
    Public ReadOnly Property SolutionFile() As SolutionFile
        Get
            Return Me.Parent.SolutionFile
        End Get
    End Property
    '-------------------------------------------------------------------
    Public ReadOnly Property ConnectionNode() As System.Xml.XmlNode
        Get
            ' Looked up afresh on every call, so all getters and setters see edits made to the XML
            ' since construction.
            Return Cydalio.Common.XMLHelper.GetXmlNode(Me.RootNode, "MdxConnection")
        End Get
    End Property
    '-------------------------------------------------------------------
    Public ReadOnly Property DataSource() As DataSource
        Get
            Dim mvarDataSource As Cydalio.Solutions.DataSource
            Dim mvarDataSourceID As String
            '----------------------------------------
            mvarDataSource = Nothing
            ' An empty or missing DataSourceID returns Nothing without touching the owner's data
            ' source client.
            mvarDataSourceID = Me.DataSourceID
            If String.IsNullOrEmpty(mvarDataSourceID) Then
                Return mvarDataSource
            End If
            mvarDataSource = Me.Owner.DataSourceClient.DataSources(mvarDataSourceID)
            '----------------------------------------
            Return mvarDataSource
        End Get
    End Property
    '-------------------------------------------------------------------
    Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube Implements Cydalio.Olap.Data.IPivotConnection.Cube
        Get
            Dim mvarCubeName As String
            Dim mvarDatabaseName As String
            Dim mvarServerName As String
            Dim mvarCube As Cydalio.Connectors.Olap.Cube
            Dim mvarDataSource As Cydalio.Solutions.DataSource
            Dim mvarError As Common.ErrorInfo.ApplicationError
            '----------------------------------------
            mvarDataSource = Me.DataSource
            If mvarDataSource IsNot Nothing Then
                Return mvarDataSource.Cube
            End If
            '----------------------------------------
            mvarServerName = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Server")
            mvarDatabaseName = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Database")
            mvarCubeName = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Cube")
            ' All three names must be non-empty; with Server and Database set but Cube empty, no
            ' lookup is made and Nothing is returned.
            If Not String.IsNullOrEmpty(mvarServerName) AndAlso Not String.IsNullOrEmpty(mvarDatabaseName) AndAlso Not String.IsNullOrEmpty(mvarCubeName) Then
                mvarError = Nothing
                mvarCube = Me.Owner.DataSourceClient.OlapClient.Cube(mvarServerName, mvarDatabaseName, mvarCubeName, mvarError, True)
                If mvarCube IsNot Nothing Then
                    ' The found cube is wrapped in a data source built from this connection's ID
                    ' and name, and the cube is returned from that wrapper.
                    mvarDataSource = Cydalio.Solutions.DataSource.CreateInstance(Me.Owner.DataSourceClient, Me.DataSourceID, Me.DataSourceName, mvarCube)
                End If
            End If
            '----------------------------------------
            If mvarDataSource IsNot Nothing Then
                Return mvarDataSource.Cube
            End If
            ' Reached when neither the registered data source nor the name-based lookup produced a
            ' cube.
            Return Nothing
        End Get
    End Property
    '-------------------------------------------------------------------
    Public Property CubeName() As String Implements Cydalio.Olap.Data.IPivotConnection.CubeName
        Get
            Return Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Cube")
        End Get
        Set(ByVal value As String)
            Dim mvarValueChanged As Boolean
            ' Null, empty and unchanged values are ignored, so the cube name cannot be cleared
            ' here and a repeated value causes no save. String.Equals is case-sensitive, so a
            ' change of case alone counts as a change.
            mvarValueChanged = Not String.IsNullOrEmpty(value) AndAlso Not value.Equals(Me.CubeName)
            If Not mvarValueChanged Then
                Exit Property
            End If
            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Cube", value)
            ' Each accepted change saves the whole solution document, so setting several
            ' connection properties in a row saves once per property.
            Me.SolutionFile.SaveDocument()
        End Set
    End Property
    '-------------------------------------------------------------------
    Public Property DatabaseName() As String Implements Cydalio.Olap.Data.IPivotConnection.DatabaseName
        Get
            Return Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Database")
        End Get
        Set(ByVal value As String)
            Dim mvarValueChanged As Boolean
            ' Same rule as CubeName: only a non-empty value that differs from the stored Database
            ' entry is written and saved.
            mvarValueChanged = Not String.IsNullOrEmpty(value) AndAlso Not value.Equals(Me.DatabaseName)
            If Not mvarValueChanged Then
                Exit Property
            End If
            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Database", value)
            Me.SolutionFile.SaveDocument()
        End Set
    End Property
    '-------------------------------------------------------------------
    Public Property DataSourceID() As String Implements Cydalio.Olap.Data.IPivotConnection.DataSourceID
        Get
            Return Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSourceID")
        End Get
        Set(ByVal value As String)
            Dim mvarValueChanged As Boolean
            ' A new ID changes which registered data source DataSource and Cube resolve to on
            ' their next read, since neither caches its result.
            mvarValueChanged = Not String.IsNullOrEmpty(value) AndAlso Not value.Equals(Me.DataSourceID)
            If Not mvarValueChanged Then
                Exit Property
            End If
            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSourceID", value)
            Me.SolutionFile.SaveDocument()
        End Set
    End Property
    '-------------------------------------------------------------------
    Public Property DataSourceName() As String Implements Cydalio.Olap.Data.IPivotConnection.DataSourceName
        Get
            ' Reads the DataSource entry, the one InitialiseDocument requires to be non-empty; it
            ' is separate from the DataSourceID entry used for lookups.
            Return Cydalio.Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSource")
        End Get
        Set(ByVal value As String)
            Dim mvarValueChanged As Boolean
            mvarValueChanged = Not String.IsNullOrEmpty(value) AndAlso Not value.Equals(Me.DataSourceName)
            If Not (mvarValueChanged) Then
                Exit Property
            End If
            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSource", value)
            Me.SolutionFile.SaveDocument()
        End Set
    End Property
    '-------------------------------------------------------------------
    Public Property ServerName() As String Implements Cydalio.Olap.Data.IPivotConnection.ServerName
        Get
            Return Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Server")
        End Get
        Set(ByVal value As String)
            Dim mvarValueChanged As Boolean
            ' Server is one of the three names Cube needs when no registered data source is found;
            ' null, empty and unchanged values are ignored.
            mvarValueChanged = Not String.IsNullOrEmpty(value) AndAlso Not value.Equals(Me.ServerName)
            If Not mvarValueChanged Then
                Exit Property
            End If
            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Server", value)
            Me.SolutionFile.SaveDocument()
        End Set
    End Property
    '-------------------------------------------------------------------
    Public Property SolutionName() As String Implements Cydalio.Olap.Data.IPivotConnection.SolutionName
        Get
            ' Solution is read and written here but is not checked by InitialiseDocument or used
            ' by Cube.
            Return Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Solution")
        End Get
        Set(ByVal value As String)
            Dim mvarValueChanged As Boolean
            mvarValueChanged = Not String.IsNullOrEmpty(value) AndAlso Not value.Equals(Me.SolutionName)
            If Not mvarValueChanged Then
                Exit Property
            End If
            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Solution", value)
            Me.SolutionFile.SaveDocument()
        End Set
    End Property
    '-------------------------------------------------------------------
    #End Region
    '--===============================================================--
End Class
'-------------------------------------------------------------------
