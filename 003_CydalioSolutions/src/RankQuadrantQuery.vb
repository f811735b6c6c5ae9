' Wraps one XML node that holds a rank quadrant query definition and exposes its connection
' settings, axis sections and style sections as properties. The constructor stores the parent
' panel and root node, then runs InitialiseDocument once to decide Isvalid. The section properties
' look up a named child of the root and, when it is absent, have the parent's SolutionFile create
' it and then look again, so merely reading them can change the document. The connection
' properties read CDATA values under MdxConnection, and their setters write only a non-empty,
' changed value and then save the solution file. Cube resolves through a registered data source
' when DataSourceID names one, and otherwise builds one from the stored server, database and cube
' values.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO.FileMode
Imports Cydalio.ReportingServices

Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo

#Region "Rank Quadrant Query"

Public Class RankQuadrantQuery
    Implements IPivotConnection

#Region "Initialisation"

    ''' <summary>
    ''' Parent panel that supplies Solution and SolutionFile; Owner, SolutionFile and every
    ''' create-on-read property fail if it is Nothing.
    ''' </summary>
    Protected mvarParent As ReportPanel
    Protected mvarRootNode As XmlNode
    ''' <summary>
    ''' Written only by InitialiseDocument, so later changes made through the setters do not
    ''' recompute it.
    ''' </summary>
    Protected mvarIsvalid As Boolean
    ''' <summary>
    ''' Changed only through the Friend setter of QueryUsageMode; nothing in this class reads it
    ''' except that getter.
    ''' </summary>
    Private mvarQueryUsageMode As QueryUsageMode

    ''' <summary>
    ''' Validation runs here, after both fields are set, because InitialiseDocument reads
    ''' mvarRootNode.
    ''' </summary>
    Sub New(ByVal MyParent As ReportPanel, ByVal MyRootNode As XmlNode)
        mvarParent = MyParent
        mvarRootNode = MyRootNode
        mvarIsvalid = False
        InitialiseDocument()
    End Sub

    ''' <summary>
    ''' Overridable so a derived query can apply its own checks; any exception while reading is
    ''' swallowed, which leaves Isvalid False.
    ''' </summary>
    Protected Overridable Sub InitialiseDocument()

        Try

            ' A root with no children returns early and stays invalid.
            If Me.mvarRootNode.ChildNodes Is Nothing Then Exit Sub
            If Me.mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub

            Dim MyNode As XmlNode
            Dim MyValue As String
            Dim MyName As String

            ' Only direct children are visited; names other than MdxConnection are ignored.
            For Each MyNode In Me.mvarRootNode

                MyName = MyNode.Name

                If MyName = "MdxConnection" Then

                    MyValue = String.Empty

                    ' The four values are checked in the order DataSource, Server, Database, Cube,
                    ' and the first empty one exits with Isvalid still False. For example, an
                    ' MdxConnection with an empty Server never has its Database checked.
                    ' DataSourceID and Solution are not checked.
                    MyValue = Common.XMLHelper.ParseCDataSection(MyNode, "DataSource")
                    If String.IsNullOrEmpty(MyValue) Then Exit Sub

                    MyValue = Common.XMLHelper.ParseCDataSection(MyNode, "Server")
                    If String.IsNullOrEmpty(MyValue) Then Exit Sub

                    MyValue = Common.XMLHelper.ParseCDataSection(MyNode, "Database")
                    If String.IsNullOrEmpty(MyValue) Then Exit Sub

                    MyValue = Common.XMLHelper.ParseCDataSection(MyNode, "Cube")
                    If String.IsNullOrEmpty(MyValue) Then Exit Sub

                ElseIf MyName = "MdxCommand" Then

                End If

            Next

            ' Reached only when the loop finishes, so a root whose children include no
            ' MdxConnection at all also becomes valid.
            Me.mvarIsvalid = True

        Catch ex As System.Exception

        End Try

    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property Parent() As ReportPanel
        Get
            Parent = mvarParent
        End Get
    End Property

    Public ReadOnly Property Owner() As Solution
        Get
            ' Owner and SolutionFile both go through Parent and are re-read on every access rather
            ' than cached.
            Owner = Me.Parent.Solution
        End Get
    End Property

    Public ReadOnly Property RootNode() As XmlNode
        Get
            RootNode = Me.mvarRootNode
        End Get
    End Property

    Public ReadOnly Property SolutionFile() As SolutionFile
        Get
            SolutionFile = Me.Parent.SolutionFile
        End Get
    End Property

    Public ReadOnly Property Isvalid() As Boolean
        Get
            Isvalid = Me.mvarIsvalid
        End Get
    End Property

    Public Property QueryUsageMode() As QueryUsageMode
        Get
            Return mvarQueryUsageMode
        End Get
        Friend Set(value As QueryUsageMode)
            mvarQueryUsageMode = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the axis and style properties, this does not create the element when it is missing,
    ''' so it can return Nothing.
    ''' </summary>
    Public ReadOnly Property ConnectionNode() As XmlNode
        Get
            ConnectionNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "MdxConnection")
        End Get
    End Property

    ''' <summary>
    ''' Create-on-read: if RowAxis is missing, SolutionFile creates it under the root and prepares
    ''' its AxisMembers, AxisFunctions and AxisHierarchies children. The second lookup then returns
    ''' the new element. ColumnAxisNode and FilterAxisNode follow the same pattern.
    ''' </summary>
    Public ReadOnly Property RowAxisNode() As XmlNode
        Get

            Dim MyNode As XmlNode
            Dim MyElement As XmlElement

            MyNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "RowAxis")

            If MyNode Is Nothing Then

                MyElement = Me.SolutionFile.GetDocElement(DirectCast(Me.RootNode, XmlElement), "RowAxis")
                Me.SolutionFile.PrepareDocElement(MyElement, "AxisMembers")
                Me.SolutionFile.PrepareDocElement(MyElement, "AxisFunctions")
                Me.SolutionFile.PrepareDocElement(MyElement, "AxisHierarchies")

            End If

            RowAxisNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "RowAxis")

        End Get
    End Property

    ''' <summary>
    ''' Same create-then-look-again pattern as RowAxisNode, applied to the ColumnAxis element.
    ''' </summary>
    Public ReadOnly Property ColumnAxisNode() As XmlNode
        Get

            Dim MyNode As XmlNode
            Dim MyElement As XmlElement

            MyNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "ColumnAxis")

            If MyNode Is Nothing Then

                MyElement = Me.SolutionFile.GetDocElement(DirectCast(Me.RootNode, XmlElement), "ColumnAxis")
                Me.SolutionFile.PrepareDocElement(MyElement, "AxisMembers")
                Me.SolutionFile.PrepareDocElement(MyElement, "AxisFunctions")
                Me.SolutionFile.PrepareDocElement(MyElement, "AxisHierarchies")

            End If

            ColumnAxisNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "ColumnAxis")

        End Get
    End Property

    ''' <summary>
    ''' Same pattern for FilterAxis, which is also the section AxisMembersNode uses for filter
    ''' members.
    ''' </summary>
    Public ReadOnly Property FilterAxisNode() As XmlNode
        Get

            Dim MyNode As XmlNode
            Dim MyElement As XmlElement

            MyNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "FilterAxis")

            If MyNode Is Nothing Then

                MyElement = Me.SolutionFile.GetDocElement(DirectCast(Me.RootNode, XmlElement), "FilterAxis")
                Me.SolutionFile.PrepareDocElement(MyElement, "AxisMembers")
                Me.SolutionFile.PrepareDocElement(MyElement, "AxisFunctions")
                Me.SolutionFile.PrepareDocElement(MyElement, "AxisHierarchies")

            End If

            FilterAxisNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "FilterAxis")

        End Get
    End Property

    ''' <summary>
    ''' Creates only the bare Style element when it is missing; no child elements are prepared. The
    ''' graph, sparkline and PivotStyles properties below work the same way.
    ''' </summary>
    Public ReadOnly Property StyleNode() As XmlNode
        Get

            Dim MyNode As XmlNode

            MyNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "Style")

            If MyNode Is Nothing Then

                Dim MyElement As XmlElement

                MyElement = Me.SolutionFile.GetDocElement(DirectCast(Me.RootNode, XmlElement), "Style")

            End If

            StyleNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "Style")

        End Get
    End Property

    Public ReadOnly Property RankQuadrantGraphsNode() As XmlNode
        Get

            Dim MyNode As XmlNode

            MyNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "RankQuadrantGraphs")

            If MyNode Is Nothing Then

                Dim MyElement As XmlElement

                MyElement = Me.SolutionFile.GetDocElement(DirectCast(Me.RootNode, XmlElement), "RankQuadrantGraphs")

            End If

            RankQuadrantGraphsNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "RankQuadrantGraphs")

        End Get
    End Property

    Public ReadOnly Property PivotGraphsNode() As XmlNode
        Get

            Dim MyNode As XmlNode

            MyNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "PivotGraphs")

            If MyNode Is Nothing Then

                Dim MyElement As XmlElement

                MyElement = Me.SolutionFile.GetDocElement(DirectCast(Me.RootNode, XmlElement), "PivotGraphs")

            End If

            PivotGraphsNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "PivotGraphs")

        End Get
    End Property

    Public ReadOnly Property SparklinesNode() As XmlNode
        Get

            Dim MyNode As XmlNode

            MyNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "Sparklines")

            If MyNode Is Nothing Then

                Dim MyElement As XmlElement
                MyElement = Me.SolutionFile.GetDocElement(DirectCast(Me.RootNode, XmlElement), "Sparklines")

            End If

            SparklinesNode = Common.XMLHelper.GetXmlNode(Me.RootNode, "Sparklines")

        End Get
    End Property

    Public ReadOnly Property PivotStylesNode() As XmlNode
        Get

            Dim MyNode As XmlNode

            ' The element name comes from the PivotStyles type name, so renaming that type changes
            ' which element is looked up and created.
            MyNode = Common.XMLHelper.GetXmlNode(Me.RootNode, GetType(PivotStyles).Name)

            If MyNode Is Nothing Then

                Dim MyElement As XmlElement

                MyElement = Me.SolutionFile.GetDocElement(DirectCast(Me.RootNode, XmlElement), GetType(PivotStyles).Name)

            End If

            PivotStylesNode = Common.XMLHelper.GetXmlNode(Me.RootNode, GetType(PivotStyles).Name)

        End Get
    End Property

    ''' <summary>
    ''' Default property, so an instance can be indexed directly by axis. Row and Filter are matched
    ''' explicitly, and every other value, including Column, falls to the column axis. Each branch
    ''' reads its axis property again, and each of those reads can itself create the axis element.
    ''' </summary>
    Default Public Overridable ReadOnly Property AxisMembersNode(ByVal MyAxis As PivotAxisIndex) As XmlNode

        Get

            Dim MyAxisNode As XmlNode
            Dim MyNode As XmlNode

            Select Case MyAxis
                Case PivotAxisIndex.AxisIndexRow
                    MyNode = Common.XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisMembers")
                    If MyNode Is Nothing Then
                        ' The axis properties normally prepare AxisMembers already, but an axis
                        ' element that exists without AxisMembers gets it added here.
                        Me.SolutionFile.PrepareDocElement(DirectCast(Me.RowAxisNode, XmlElement), "AxisMembers")
                    End If
                    MyAxisNode = Common.XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisMembers")
                Case PivotAxisIndex.AxisIndexFilter
                    MyNode = Common.XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisMembers")
                    If MyNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(DirectCast(Me.FilterAxisNode, XmlElement), "AxisMembers")
                    End If
                    MyAxisNode = Common.XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisMembers")
                Case Else
                    MyNode = Common.XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisMembers")
                    If MyNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(DirectCast(Me.ColumnAxisNode, XmlElement), "AxisMembers")
                    End If
                    MyAxisNode = Common.XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisMembers")
            End Select

            Return MyAxisNode

        End Get

    End Property

    ''' <summary>
    ''' Unlike AxisMembersNode, a value other than Row, Column or Filter returns Nothing instead of
    ''' defaulting to the column axis.
    ''' </summary>
    Public Overridable ReadOnly Property AxisHierarchiesNode(ByVal MyAxis As PivotAxisIndex) As XmlNode

        Get

            Dim MyAxisNode As XmlNode
            Dim MyNode As XmlNode

            Select Case MyAxis
                Case PivotAxisIndex.AxisIndexRow
                    MyNode = Common.XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisHierarchies")
                    If MyNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(DirectCast(Me.RowAxisNode, XmlElement), "AxisHierarchies")
                    End If
                    MyAxisNode = Common.XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisHierarchies")
                Case PivotAxisIndex.AxisIndexColumn
                    MyNode = Common.XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisHierarchies")
                    If MyNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(DirectCast(Me.ColumnAxisNode, XmlElement), "AxisHierarchies")
                    End If
                    MyAxisNode = Common.XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisHierarchies")
                Case PivotAxisIndex.AxisIndexFilter
                    MyNode = Common.XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisHierarchies")
                    If MyNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(DirectCast(Me.FilterAxisNode, XmlElement), "AxisHierarchies")
                    End If
                    MyAxisNode = Common.XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisHierarchies")
                Case Else
                    MyAxisNode = Nothing
            End Select

            Return MyAxisNode

        End Get

    End Property

    ''' <summary>
    ''' Looks up by DataSourceID, not DataSourceName. An empty ID returns Nothing without touching
    ''' the data source collection.
    ''' </summary>
    Public ReadOnly Property DataSource() As Cydalio.Solutions.DataSource
        Get

            Dim MyDataSource As Cydalio.Solutions.DataSource
            Dim MyDataSourceName As String
            Dim MyTest As Boolean


            MyDataSource = Nothing
            ' DataSourceID is re-parsed from the connection node on every access.
            MyDataSourceName = Me.DataSourceID

            MyTest = String.IsNullOrEmpty(MyDataSourceName)

            If Not MyTest Then

                MyDataSource = Me.Owner.DataSourceClient.DataSources.Item(MyDataSourceName)

            End If

            DataSource = MyDataSource

        End Get
    End Property

    ''' <summary>
    ''' Resolution order: a data source found by DataSourceID wins. Otherwise Server, Database and
    ''' Cube must all be non-empty before the OLAP client is asked for the cube, and only a non-null
    ''' cube is wrapped in a new DataSource built with the stored ID and name. For example, an empty
    ''' ID with all three values set yields the client's cube, while an empty Database yields
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property Cube() As Connectors.Olap.Cube Implements IPivotConnection.Cube
        Get

            Dim MyCube As Cydalio.Connectors.Olap.Cube
            Dim MyCubeName As String
            Dim MyDatabase As String
            Dim MyServer As String
            Dim MyDataSource As Cydalio.Solutions.DataSource
            Dim MyErrObject As Cydalio.Common.ErrorInfo.ApplicationError
            Dim MyTest As Boolean

            MyDataSource = Me.DataSource

            MyTest = Not MyDataSource Is Nothing

            If MyTest Then

                Cube = MyDataSource.Cube

            Else

                MyServer = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Server")
                MyDatabase = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Database")
                MyCubeName = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Cube")

                MyTest = Not String.IsNullOrEmpty(MyServer) AndAlso Not String.IsNullOrEmpty(MyDatabase) AndAlso Not String.IsNullOrEmpty(MyCubeName)

                If MyTest Then

                    MyErrObject = Nothing

                    ' MyErrObject starts as Nothing and is handed to the client call; its contents
                    ' are not examined here, so failure shows only as a null cube.
                    MyCube = Me.Owner.DataSourceClient.OlapClient.Cube(MyServer, MyDatabase, MyCubeName, MyErrObject, True)

                    MyTest = Not MyCube Is Nothing

                    If MyTest Then

                        MyDataSource = Cydalio.Solutions.DataSource.CreateInstance(Me.Owner.DataSourceClient, Me.DataSourceID, Me.DataSourceName, MyCube)

                    End If

                End If

                ' Still Nothing when any of the three values was empty or the client returned no
                ' cube.
                MyTest = Not MyDataSource Is Nothing

                If MyTest Then

                    Cube = MyDataSource.Cube

                Else

                    Cube = Nothing

                End If

            End If

        End Get
    End Property

    ''' <summary>
    ''' Setter pattern shared by all connection properties: a null, empty or unchanged value is
    ''' ignored and nothing is saved. String.Equals here is ordinal and case-sensitive, so "Sales"
    ''' replacing "sales" counts as a change. Each accepted value saves the whole solution file
    ''' right away, so setting several properties saves several times.
    ''' </summary>
    Public Property CubeName() As String Implements IPivotConnection.CubeName
        Get
            CubeName = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Cube")
        End Get
        Set(ByVal Value As String)

            Dim MyTest As Boolean

            MyTest = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.CubeName)

            If Not MyTest Then Exit Property

            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Cube", Value)

            Me.SolutionFile.SaveDocument()

        End Set
    End Property

    ''' <summary>
    ''' Stored in the Database CDATA section, which InitialiseDocument requires and Cube uses for
    ''' its fallback lookup.
    ''' </summary>
    Public Property DatabaseName() As String Implements IPivotConnection.DatabaseName
        Get
            DatabaseName = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Database")
        End Get
        Set(ByVal Value As String)

            Dim MyTest As Boolean

            MyTest = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.DatabaseName)

            If Not MyTest Then Exit Property

            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Database", Value)

            Me.SolutionFile.SaveDocument()

        End Set
    End Property

    ''' <summary>
    ''' This is the key DataSource uses for its lookup, so changing it changes which registered data
    ''' source Cube returns.
    ''' </summary>
    Public Property DataSourceID() As String Implements IPivotConnection.DataSourceID
        Get
            DataSourceID = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSourceID")
        End Get
        Set(Value As String)

            Dim MyTest As Boolean

            MyTest = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.DataSourceID)

            If Not MyTest Then Exit Property

            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSourceID", Value)

            Me.SolutionFile.SaveDocument()

        End Set
    End Property

    ''' <summary>
    ''' Stored under the element named DataSource, the same value InitialiseDocument checks first.
    ''' It is also the name passed when Cube builds a new data source.
    ''' </summary>
    Public Property DataSourceName() As String Implements IPivotConnection.DataSourceName
        Get
            DataSourceName = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSource")
        End Get
        Set(ByVal Value As String)

            Dim MyTest As Boolean

            MyTest = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.DataSourceName)

            If Not MyTest Then Exit Property

            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSource", Value)

            Me.SolutionFile.SaveDocument()

        End Set
    End Property

    ''' <summary>
    ''' Stored under Server and used by Cube's fallback lookup; InitialiseDocument also requires it
    ''' to be non-empty.
    ''' </summary>
    Public Property ServerName() As String Implements IPivotConnection.ServerName
        Get
            ServerName = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Server")
        End Get
        Set(ByVal Value As String)

            Dim MyTest As Boolean

            MyTest = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.ServerName)

            If Not MyTest Then Exit Property

            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Server", Value)

            Me.SolutionFile.SaveDocument()

        End Set
    End Property

    ''' <summary>
    ''' Stored under the element named Solution; neither InitialiseDocument nor Cube reads it.
    ''' </summary>
    Public Property SolutionName() As String Implements IPivotConnection.SolutionName
        Get
            SolutionName = Common.XMLHelper.ParseCDataSection(Me.ConnectionNode, "Solution")
        End Get
        Set(ByVal Value As String)

            Dim MyTest As Boolean

            MyTest = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.SolutionName)

            If Not MyTest Then Exit Property

            Common.XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Solution", Value)

            Me.SolutionFile.SaveDocument()

        End Set
    End Property

#End Region

End Class

#End Region
