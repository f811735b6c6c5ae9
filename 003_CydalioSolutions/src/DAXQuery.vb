' Wraps one XML node that describes a DAX query and its connection, and exposes that node's
' children as typed properties for the pivot and command interfaces. The constructor stores the
' parent panel and root node, then runs one validation pass that sets Isvalid. Every getter reads
' straight from the XML on each call. Every setter writes back to the XML and then saves the whole
' solution file. Cube first tries a registered data source by ID and otherwise builds one from the
' Server, Database and Cube values.
Imports System.Xml

Imports Cydalio
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Public Class DAXQuery
  Implements IDAXCommand, IPivotConnection, ISolutionsCommand

#Region " Protected Variables "
    Protected mvarParent As ReportPanel
Protected mvarRootNode As XmlNode
  Protected mvarIsvalid As Boolean

#End Region
Private mvarQueryUsageMode As QueryUsageMode
#Region " Constructors "

''' <summary>
''' mvarRootNode must be assigned before InitialiseDocument runs, because validation reads it. Since
''' InitialiseDocument is Overridable, a subclass override runs before that subclass's own
''' constructor body.
''' </summary>
Public Sub New(ByVal MyParent As ReportPanel, ByVal MyRootNode As XmlNode)
  MyBase.New()

  mvarParent = MyParent
  mvarRootNode = MyRootNode
  mvarIsvalid = False

  InitialiseDocument()

End Sub
#End Region
#Region " Initialization "
''' <summary>
''' Isvalid becomes True only if every "DaxConnection" child has a non-empty DataSource, Server and
''' Database. An empty root, a missing value or any exception leaves it False, with no error raised.
''' </summary>
Protected Overridable Sub InitialiseDocument()

  Try

    If mvarRootNode.ChildNodes Is Nothing OrElse _
        mvarRootNode.ChildNodes.Count <= 0 Then Return

    Dim mvarNode As XmlNode
    Dim mvarScope As String
    ' For Each over an XmlNode walks its direct child nodes.
    For Each mvarNode In mvarRootNode

        Select Case mvarNode.Name
            Case "DaxConnection"
                mvarScope = String.Empty

                mvarScope = XMLHelper.ParseCDataSection(mvarNode, "DataSource")
                If String.IsNullOrEmpty(mvarScope) Then Return

                mvarScope = XMLHelper.ParseCDataSection(mvarNode, "Server")
                If String.IsNullOrEmpty(mvarScope) Then Return

                mvarScope = XMLHelper.ParseCDataSection(mvarNode, "Database")
                If String.IsNullOrEmpty(mvarScope) Then Return

            ' "SqlCommand" children and any other names are accepted without checks. A root whose
            ' only child is, for example, "DaxCommand" therefore ends with Isvalid True.
            Case "SqlCommand"
        End Select

    Next

    ' This line is reached only when no "DaxConnection" check returned early.
    mvarIsvalid = True

  Catch ex As Exception
  End Try

End Sub
#End Region
#Region "DOM Exposed Through Properties"
''' <summary>
''' Reaches the Solution through the parent panel, so a Nothing parent makes this throw.
''' </summary>
Public ReadOnly Property Owner() As Solution
  Get
        Return Parent.Solution
  End Get
End Property
Public ReadOnly Property Parent() As ReportPanel
    Get
        Return mvarParent
    End Get
End Property
Public ReadOnly Property Isvalid() As Boolean
  Get
    Return mvarIsvalid
  End Get
End Property
Public ReadOnly Property RootNode() As XmlNode
  'Returns the Root XML Node in the DOM
    Get
        Return mvarRootNode
    End Get
End Property
Public ReadOnly Property SolutionFile() As SolutionFile
    Get
        Return Parent.SolutionFile
    End Get
End Property
''' <summary>
''' Outside callers can read the mode, but only code in the same assembly can set it.
''' </summary>
Public Property QueryUsageMode() As QueryUsageMode
  Get
            Return mvarQueryUsageMode
  End Get
  Friend Set(ByVal Value As QueryUsageMode)
            mvarQueryUsageMode = Value
  End Set
End Property
#End Region
#Region "XML Node Level Readonly Properties"
''' <summary>
''' Looked up under RootNode by name on every read, with nothing cached, so each getter below sees
''' the current XML.
''' </summary>
Public ReadOnly Property ConnectionNode() As XmlNode
    Get
        Return XMLHelper.GetXmlNode(RootNode, "DaxConnection")
    End Get
End Property

Public ReadOnly Property DAXCommandNode() As XmlNode
    Get
        Return XMLHelper.GetXmlNode(RootNode, "DaxCommand")
    End Get
End Property
''' <summary>
''' An empty or missing "DataSourceID" gives Nothing without touching Owner. Otherwise the ID is
''' used as the key into the solution's DataSources collection.
''' </summary>
Public ReadOnly Property DataSource() As DataSource
    Get

        Dim mvarDataSource As DataSource = Nothing
        Dim mvarDataSourceID As String = DataSourceID

        If String.IsNullOrEmpty(mvarDataSourceID) Then

            Return mvarDataSource

        Else
            mvarDataSource = Owner.DataSourceClient.DataSources.Item(mvarDataSourceID)

        End If

        Return mvarDataSource

    End Get
End Property
Public ReadOnly Property PivotStylesNode() As System.Xml.XmlNode
    Get

        ' When the node is absent, GetDocElement is called with RootNode and the type name. The
        ' value returned then comes from the second lookup, not from that call.
        Dim mvarNode As XmlNode = XMLHelper.GetXmlNode(RootNode, GetType(PivotStyles).Name)

        If mvarNode Is Nothing Then
            Dim mvarElement As XmlElement = SolutionFile.GetDocElement(RootNode, GetType(PivotStyles).Name)
        End If

        Return XMLHelper.GetXmlNode(RootNode, GetType(PivotStyles).Name)

    End Get
End Property
''' <summary>
''' Tries the registered data source first. Only when there is none does it fall back to the Server,
''' Database and Cube values in the connection node.
''' </summary>
Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube Implements IPivotConnection.Cube
    Get

        Dim mvarCubeName As String
        Dim mvarDatabaseName As String
        Dim mvarServerName As String
        Dim mvarDataSource As DataSource
        Dim mvarCube As Cydalio.Connectors.Olap.Cube
        Dim mvarException As Cydalio.Common.ErrorInfo.ApplicationError

        mvarDataSource = DataSource

        If Not mvarDataSource Is Nothing Then
            Return mvarDataSource.Cube
        End If

        mvarServerName = DirectCast(XMLHelper.ParseCDataSection(ConnectionNode, "Server"), String)
        mvarDatabaseName = DirectCast(XMLHelper.ParseCDataSection(ConnectionNode, "Database"), String)
        mvarCubeName = DirectCast(XMLHelper.ParseCDataSection(ConnectionNode, "Cube"), String)

        ' All three names must be non-empty before the OLAP client is asked. For example, with
        ' Server "s", Database "d" and Cube empty, no lookup is made and the property returns
        ' Nothing.
        If Not String.IsNullOrEmpty(mvarServerName) AndAlso _
            Not String.IsNullOrEmpty(mvarDatabaseName) AndAlso _
            Not String.IsNullOrEmpty(mvarCubeName) Then

            mvarException = Nothing
            ' The error out-parameter is not examined here. A failed lookup reaches the caller
            ' only as a Nothing cube.
            mvarCube = DirectCast(Owner.DataSourceClient.OlapClient.Cube(mvarServerName, mvarDatabaseName, mvarCubeName, mvarException, True), Cydalio.Connectors.Olap.Cube)

            If Not mvarCube Is Nothing Then
                ' The wrapper reuses this query's DataSourceID and DataSourceName. It is built per
                ' call and not added to DataSources here.
                mvarDataSource = Cydalio.Solutions.DataSource.CreateInstance(Owner.DataSourceClient, DataSourceID, DataSourceName, mvarCube)
            End If

        End If

        If Not mvarDataSource Is Nothing Then
            Return mvarDataSource.Cube

        Else
            Return Nothing

        End If

    End Get
End Property
Public Property CubeName() As String Implements IPivotConnection.CubeName
    Get
        Return DirectCast(XMLHelper.ParseCDataSection(ConnectionNode, "Cube"), String)
    End Get
    Set(ByVal Value As String)

        ' Each setter follows the same order: ignore Nothing or empty, ignore an unchanged value,
        ' write the CDATA child, then save the whole solution file. A value can never be cleared
        ' through these setters.
        If String.IsNullOrEmpty(Value) Then Exit Property

        ' String.Equals is ordinal and case-sensitive, so changing "Sales" to "sales" still writes
        ' and saves.
        If Value.Equals(CubeName) Then
            Exit Property
        End If

        XMLHelper.SetCDataSectionValue(ConnectionNode, "Cube", Value)

        SolutionFile.SaveDocument()

    End Set
End Property
Public Property DatabaseName() As String Implements IPivotConnection.DatabaseName
    Get
        Return DirectCast(XMLHelper.ParseCDataSection(ConnectionNode, "Database"), String)
    End Get
    Set(ByVal Value As String)

        If String.IsNullOrEmpty(Value) Then Exit Property

        If Value.Equals(DatabaseName) Then
            Exit Property

        End If

        XMLHelper.SetCDataSectionValue(ConnectionNode, "Database", Value)
        SolutionFile.SaveDocument()

    End Set
End Property
Public Property DataSourceID() As String Implements Cydalio.Olap.Data.IPivotConnection.DataSourceID
    Get
        Return DirectCast(XMLHelper.ParseCDataSection(ConnectionNode, "DataSourceID"), String)
    End Get
    Set(ByVal Value As String)

        If String.IsNullOrEmpty(Value) Then Exit Property

        If Value.Equals(DataSourceID) Then
            Exit Property

        End If

        XMLHelper.SetCDataSectionValue(ConnectionNode, "DataSourceID", Value)
        SolutionFile.SaveDocument()

    End Set
End Property

Public Property DataSourceName() As String Implements Cydalio.Olap.Data.IPivotConnection.DataSourceName

    Get

        ' Reads the same "DataSource" child that InitialiseDocument requires to be non-empty.
        Return DirectCast(XMLHelper.ParseCDataSection(ConnectionNode, "DataSource"), String)

    End Get

    Set(ByVal Value As String)

        If String.IsNullOrEmpty(Value) Then Exit Property

        If Value.Equals(DataSourceName) Then
            Exit Property

        End If

        XMLHelper.SetCDataSectionValue(ConnectionNode, "DataSource", Value)
        SolutionFile.SaveDocument()

    End Set

End Property
Public Property ServerName() As String Implements IPivotConnection.ServerName
  Get
    Return DirectCast(XMLHelper.ParseCDataSection(ConnectionNode, "Server"), String)
  End Get
  Set(ByVal Value As String)

    If String.IsNullOrEmpty(Value) Then Exit Property

    If Value.Equals(ServerName) Then
      Exit Property

    End If

        XMLHelper.SetCDataSectionValue(ConnectionNode, "Server", Value)
        SolutionFile.SaveDocument()

  End Set
End Property
''' <summary>
''' One property serves both ISolutionsCommand and IPivotConnection, so both see the same "Solution"
''' value.
''' </summary>
Public Property SolutionName() As String Implements Cydalio.Olap.Data.ISolutionsCommand.SolutionName, IPivotConnection.SolutionName
  Get
    Return DirectCast(XMLHelper.ParseCDataSection(ConnectionNode, "Solution"), String)
  End Get
  Set(ByVal Value As String)

    If String.IsNullOrEmpty(Value) Then

        Exit Property
        End If

    If Value.Equals(SolutionName) Then
      Exit Property

    End If

        XMLHelper.SetCDataSectionValue(ConnectionNode, "Solution", Value)
        SolutionFile.SaveDocument()

  End Set
End Property
Public Property DAXCommand() As String Implements Cydalio.Olap.Data.IDAXCommand.DAXCommand
  Get
    ' The query text lives in the "Original" child of the "DaxCommand" node, not in the connection
    ' node.
    Return DirectCast(XMLHelper.ParseCDataSection(DAXCommandNode, "Original"), String)
  End Get
  Set(ByVal Value As String)

    If String.IsNullOrEmpty(Value) Then Exit Property

    If Value.Equals(DAXCommand) Then
      Exit Property

    End If

        ' If the "DaxCommand" node is missing, DAXCommandNode yields whatever GetXmlNode returns
        ' for it, and that result is passed on here.
        XMLHelper.SetCDataSectionValue(DAXCommandNode, "Original", Value)
        SolutionFile.SaveDocument()

  End Set
End Property

 #End Region

End Class
