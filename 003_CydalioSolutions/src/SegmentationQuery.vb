' Wraps one query's XML element inside a solution document and exposes its connection settings and
' section nodes, and acts as the pivot connection. The constructor stores the owning ReportPanel
' and the root node, then runs InitialiseDocument, which sets Isvalid only when every
' MdxConnection child carries all four connection values. The node properties look up a named
' child of the root and, when it is missing, ask the panel's SolutionFile to build it before
' looking it up again, so reading a property can change the document. The connection setters write
' a CDATA value under MdxConnection and save the whole solution document straight away. Cube first
' resolves a registered DataSource by DataSourceID and otherwise opens the cube from the Server,
' Database and Cube values.
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo

Public Class SegmentationQuery
    Implements Cydalio.Olap.Data.IPivotConnection


    ''' <summary>
    ''' The panel that owns this query; Owner and SolutionFile both go through it, so it must not be
    ''' Nothing when they are read.
    ''' </summary>
    Protected mvarParent As ReportPanel
    Protected mvarRootNode As System.Xml.XmlNode
    ''' <summary>
    ''' Stays False until InitialiseDocument reaches its end with no early exit and no exception.
    ''' </summary>
    Protected mvarIsvalid As Boolean
    ''' <summary>
    ''' Only code in the same assembly can change this, through the Friend setter of QueryUsageMode;
    ''' nothing in this class sets it.
    ''' </summary>
    Private mvarQueryUsageMode As QueryUsageMode

    Public Sub New(ByVal MyParent As ReportPanel, ByVal MyRootNode As System.Xml.XmlNode)

        mvarParent = MyParent
        mvarRootNode = MyRootNode

        mvarIsvalid = False

        ' Because this is Overridable and called from the constructor, a derived override runs
        ' before the derived class's own constructor body has set its fields.
        Call Me.InitialiseDocument()

    End Sub

    ''' <summary>
    ''' Checks the connection settings under the root and marks the query valid only when they are
    ''' complete; any exception is swallowed and the query stays invalid.
    ''' </summary>
    Protected Overridable Sub InitialiseDocument()

        Try

            ' A root with no children ends here, so an empty query element is never marked valid.
            If Me.RootNode.ChildNodes Is Nothing OrElse Me.RootNode.ChildNodes.Count <= 0 Then
                Exit Sub
            End If

            Dim myNode As System.Xml.XmlNode
            Dim strConnection, strType As String
            For Each myNode In Me.RootNode

                strType = myNode.Name
                Select Case strType
                    ' MdxCommand children are accepted without any check.
                    Case "MdxCommand"

                    Case "MdxConnection"

                        ' Each MdxConnection child must have non-empty DataSource, Server,
                        ' Database and Cube sections, in that order; the first empty one exits and
                        ' leaves the query invalid. A root with no MdxConnection child at all
                        ' still reaches the line that sets it valid.
                        strConnection = String.Empty

                        strConnection = XMLHelper.ParseCDataSection(myNode, "DataSource")

                        If String.IsNullOrEmpty(strConnection) Then
                            Exit Sub
                        End If

                        strConnection = XMLHelper.ParseCDataSection(myNode, "Server")

                        If String.IsNullOrEmpty(strConnection) Then
                            Exit Sub
                        End If

                        strConnection = XMLHelper.ParseCDataSection(myNode, "Database")

                        If String.IsNullOrEmpty(strConnection) Then
                            Exit Sub
                        End If

                        strConnection = XMLHelper.ParseCDataSection(myNode, "Cube")

                        If String.IsNullOrEmpty(strConnection) Then
                            Exit Sub
                        End If

                End Select


            Next myNode

            ' Reached only after every child passed its check.
            mvarIsvalid = True


        Catch ex As Exception

        End Try


    End Sub

    Public ReadOnly Property Parent() As ReportPanel
        Get
            Return mvarParent
        End Get
    End Property

    ''' <summary>
    ''' The Solution that owns the parent panel; Cube and DataSource use its DataSourceClient.
    ''' </summary>
    Public ReadOnly Property Owner() As Solution
        Get
            Return Me.Parent.Solution
        End Get
    End Property

    Public ReadOnly Property RootNode() As System.Xml.XmlNode
        Get
            Return mvarRootNode
        End Get
    End Property

    ''' <summary>
    ''' Taken from the parent panel; every node property below uses it to add missing elements, and
    ''' every setter uses it to save.
    ''' </summary>
    Public ReadOnly Property SolutionFile() As SolutionFile
        Get
            Return Me.Parent.SolutionFile
        End Get
    End Property

    Public ReadOnly Property Isvalid() As Boolean
        Get
            Return mvarIsvalid
        End Get
    End Property

    Public Property QueryUsageMode() As QueryUsageMode
        Get
            Return mvarQueryUsageMode
        End Get
        Friend Set(ByVal value As QueryUsageMode)

            mvarQueryUsageMode = value

        End Set

    End Property

#Region "Segmented Element Nodes"

    ''' <summary>
    ''' Unlike the other node properties, this never asks SolutionFile to add the element, so every
    ''' connection getter and setter depends on MdxConnection already being in the document.
    ''' </summary>
    Public ReadOnly Property ConnectionNode() As System.Xml.XmlNode
        Get
            Return XMLHelper.GetXmlNode(Me.RootNode, "MdxConnection")
        End Get
    End Property

    Public ReadOnly Property SnapshotNode() As System.Xml.XmlNode
        Get

            Dim myCMSNode As System.Xml.XmlNode

            ' Returns the existing SnapShot child, or asks SolutionFile to build one and then
            ' looks it up again under the root. The element returned by GetDocElement is not used.
            myCMSNode = XMLHelper.GetXmlNode(Me.RootNode, "SnapShot")

            If myCMSNode Is Nothing Then

                Dim myNode As System.Xml.XmlElement

                myNode = Me.SolutionFile.GetDocElement(CType(Me.RootNode, System.Xml.XmlElement), "SnapShot")

                myCMSNode = XMLHelper.GetXmlNode(Me.RootNode, "SnapShot")
            End If

            Return myCMSNode
        End Get
    End Property

    ''' <summary>
    ''' On first access the RowAxis element is built with AxisMembers, AxisFunctions and
    ''' AxisHierarchies children, so the two lookup properties further down usually find their child
    ''' at once.
    ''' </summary>
    Public ReadOnly Property RowAxisNode() As System.Xml.XmlNode
        Get

            Dim myColumnNode As System.Xml.XmlNode


            myColumnNode = XMLHelper.GetXmlNode(Me.RootNode, "RowAxis")

            If myColumnNode Is Nothing Then

                Dim myNode As System.Xml.XmlElement

                myNode = Me.SolutionFile.GetDocElement(CType(Me.RootNode, System.Xml.XmlElement), "RowAxis")

                Me.SolutionFile.PrepareDocElement(myNode, "AxisMembers")

                Me.SolutionFile.PrepareDocElement(myNode, "AxisFunctions")

                Me.SolutionFile.PrepareDocElement(myNode, "AxisHierarchies")

            End If

            ' The lookup is repeated whether or not the element was just built, so the result
            ' always comes from the document.
            myColumnNode = XMLHelper.GetXmlNode(Me.RootNode, "RowAxis")

            Return myColumnNode

        End Get
    End Property

    ''' <summary>
    ''' Same pattern as RowAxisNode, applied to the ColumnAxis element.
    ''' </summary>
    Public ReadOnly Property ColumnAxisNode() As System.Xml.XmlNode
        Get

            Dim myColumnNode As System.Xml.XmlNode


            myColumnNode = XMLHelper.GetXmlNode(Me.RootNode, "ColumnAxis")

            If myColumnNode Is Nothing Then

                Dim myNode As System.Xml.XmlElement

                myNode = Me.SolutionFile.GetDocElement(CType(Me.RootNode, System.Xml.XmlElement), "ColumnAxis")


                Me.SolutionFile.PrepareDocElement(myNode, "AxisMembers")

                Me.SolutionFile.PrepareDocElement(myNode, "AxisFunctions")

                Me.SolutionFile.PrepareDocElement(myNode, "AxisHierarchies")

            End If

            myColumnNode = XMLHelper.GetXmlNode(Me.RootNode, "ColumnAxis")

            Return myColumnNode

        End Get
    End Property

    ''' <summary>
    ''' Same pattern again for the FilterAxis element, which AxisMembersNode and AxisHierarchiesNode
    ''' use for the filter axis.
    ''' </summary>
    Public ReadOnly Property FilterAxisNode() As System.Xml.XmlNode
        Get

            Dim myQueryNode As System.Xml.XmlNode

            myQueryNode = XMLHelper.GetXmlNode(Me.RootNode, "FilterAxis")

            If myQueryNode Is Nothing Then

                Dim myNode As System.Xml.XmlElement

                myNode = Me.SolutionFile.GetDocElement(CType(Me.RootNode, System.Xml.XmlElement), "FilterAxis")

                Me.SolutionFile.PrepareDocElement(myNode, "AxisMembers")
                Me.SolutionFile.PrepareDocElement(myNode, "AxisFunctions")
                Me.SolutionFile.PrepareDocElement(myNode, "AxisHierarchies")

            End If

            myQueryNode = XMLHelper.GetXmlNode(Me.RootNode, "FilterAxis")

            Return myQueryNode

        End Get
    End Property

    ''' <summary>
    ''' Returns the Style child, asking SolutionFile to build it first when it is missing.
    ''' </summary>
    Public ReadOnly Property StyleNode() As System.Xml.XmlNode
        Get

            Dim myStyleNode As System.Xml.XmlNode

            myStyleNode = XMLHelper.GetXmlNode(Me.RootNode, "Style")

            If myStyleNode Is Nothing Then

                Dim myNode As System.Xml.XmlElement

                myNode = Me.SolutionFile.GetDocElement(CType(Me.RootNode, System.Xml.XmlElement), "Style")

                myStyleNode = XMLHelper.GetXmlNode(Me.RootNode, "Style")

            End If

            Return myStyleNode

        End Get

    End Property

    ''' <summary>
    ''' The lookup after the If runs in every case, so an element GetDocElement just built is
    ''' returned rather than Nothing.
    ''' </summary>
    Public ReadOnly Property PivotGraphsNode() As System.Xml.XmlNode
        Get

            Dim myParamsNode As System.Xml.XmlNode = XMLHelper.GetXmlNode(Me.RootNode, "PivotGraphs")

            If myParamsNode Is Nothing Then

                Dim myNode As System.Xml.XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, System.Xml.XmlElement), "PivotGraphs")

            End If

            myParamsNode = XMLHelper.GetXmlNode(Me.RootNode, "PivotGraphs")

            Return myParamsNode

        End Get

    End Property

    ''' <summary>
    ''' The default property, so a caller can write query(axis) to get the AxisMembers element of
    ''' the column, row or filter axis. An axis that already exists but lacks AxisMembers gets one
    ''' added here; an axis index not listed returns Nothing.
    ''' </summary>
    Default Public Overridable ReadOnly Property AxisMembersNode(ByVal MyAxis As Olap.Data.PivotAxisIndex) As System.Xml.XmlNode
        Get
            Select Case MyAxis
                Case Olap.Data.PivotAxisIndex.AxisIndexColumn

                    ' Reading ColumnAxisNode may itself build the whole axis, so in most cases
                    ' this lookup already succeeds.
                    Dim myNode As System.Xml.XmlNode = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisMembers")

                    If myNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.ColumnAxisNode, System.Xml.XmlElement), "AxisMembers")
                        myNode = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisMembers")
                    End If

                    Return myNode


                Case Olap.Data.PivotAxisIndex.AxisIndexRow

                    Dim myNode As System.Xml.XmlNode = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisMembers")

                    If myNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.RowAxisNode, System.Xml.XmlElement), "AxisMembers")

                        myNode = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisMembers")
                    End If


                    Return myNode

                Case Olap.Data.PivotAxisIndex.AxisIndexFilter

                    Dim myNode As System.Xml.XmlNode = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisMembers")

                    If myNode Is Nothing Then

                        Me.SolutionFile.PrepareDocElement(CType(Me.FilterAxisNode, System.Xml.XmlElement), "AxisMembers")

                        myNode = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisMembers")

                    End If


                    Return myNode

            End Select

            Return Nothing

        End Get

    End Property

    ''' <summary>
    ''' Works like AxisMembersNode but for the AxisHierarchies element of each axis, and is not the
    ''' default property.
    ''' </summary>
    Public Overridable ReadOnly Property AxisHierarchiesNode(ByVal MyAxis As Olap.Data.PivotAxisIndex) As System.Xml.XmlNode
        Get
            Select Case MyAxis
                Case Olap.Data.PivotAxisIndex.AxisIndexColumn

                    Dim myNode As System.Xml.XmlNode = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisHierarchies")

                    If myNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.ColumnAxisNode, System.Xml.XmlElement), "AxisHierarchies")
                        myNode = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisHierarchies")
                    End If

                    Return myNode

                Case Olap.Data.PivotAxisIndex.AxisIndexRow

                    Dim myNode As System.Xml.XmlNode = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisHierarchies")

                    If myNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.RowAxisNode, System.Xml.XmlElement), "AxisHierarchies")
                        myNode = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisHierarchies")
                    End If


                    Return myNode

                Case Olap.Data.PivotAxisIndex.AxisIndexFilter

                    Dim myNode As System.Xml.XmlNode = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisHierarchies")

                    If myNode Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.FilterAxisNode, System.Xml.XmlElement), "AxisHierarchies")
                        myNode = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisHierarchies")
                    End If


                    Return myNode

            End Select

            Return Nothing

        End Get

    End Property

#End Region

#Region "Segmented Properties"


    ''' <summary>
    ''' Looks up a registered data source by the DataSourceID stored in the connection; an empty ID
    ''' skips the lookup and returns Nothing.
    ''' </summary>
    Public ReadOnly Property DataSource() As DataSource
        Get
            Dim myDataSourceID As String
            Dim myDataSource As DataSource
            myDataSource = Nothing

            myDataSourceID = Me.DataSourceID

            If String.IsNullOrEmpty(myDataSourceID) = False Then
                myDataSource = Me.Owner.DataSourceClient.DataSources(myDataSourceID)
            End If

            Return myDataSource
        End Get
    End Property

    ''' <summary>
    ''' Prefers the cube of the registered DataSource. Without one, it needs non-empty Server,
    ''' Database and Cube values to open the cube through OlapClient. Any error from that call is
    ''' left in myError and not reported, and the result is Nothing. Nothing in this class keeps the
    ''' opened cube, so each call without a registered source opens it again.
    ''' </summary>
    Public ReadOnly Property Cube() As Connectors.Olap.Cube Implements Olap.Data.IPivotConnection.Cube
        Get

            Dim myDataSource As DataSource = Me.DataSource

            If myDataSource Is Nothing = False Then Return myDataSource.Cube

            Dim myServerName As String = XMLHelper.ParseCDataSection(Me.ConnectionNode, "Server")
            Dim myDatabaseName As String = XMLHelper.ParseCDataSection(Me.ConnectionNode, "Database")
            Dim myCubeName As String = XMLHelper.ParseCDataSection(Me.ConnectionNode, "Cube")

            If String.IsNullOrEmpty(myServerName) = False AndAlso String.IsNullOrEmpty(myDatabaseName) = False AndAlso String.IsNullOrEmpty(myCubeName) = False Then

                Dim myError As ApplicationError = Nothing
                Dim myCube As Connectors.Olap.Cube

                myCube = Me.Owner.DataSourceClient.OlapClient.Cube(myServerName, myDatabaseName, myCubeName, myError, True)

                If myCube Is Nothing = False Then
                    ' Wraps the opened cube in a DataSource built from the stored DataSourceID and
                    ' DataSourceName, so both paths return the cube from a DataSource.
                    myDataSource = Cydalio.Solutions.DataSource.CreateInstance(Me.Owner.DataSourceClient, Me.DataSourceID, Me.DataSourceName, myCube)
                End If

            End If

            If myDataSource Is Nothing = False Then
                Return myDataSource.Cube
            End If

            Return Nothing

        End Get

    End Property

    ''' <summary>
    ''' Reads and writes the Cube CDATA section of the connection element.
    ''' </summary>
    Public Property CubeName() As String Implements Olap.Data.IPivotConnection.CubeName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Cube")
        End Get
        Set(ByVal value As String)

            Dim myResult As Boolean
            ' Empty or unchanged values are ignored: setting "Sales" when the cube is already
            ' "Sales" does nothing, and an empty string can never clear the value.
            If String.IsNullOrEmpty(value) = False AndAlso value.Equals(Me.CubeName) = False Then
                myResult = True
            End If

            If myResult = False Then Exit Property

            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Cube", value)
            If myResult = True Then
                ' Every accepted change saves the whole solution document at once, so setting
                ' several connection values in a row saves once for each value.
                Me.SolutionFile.SaveDocument()
            End If

        End Set
    End Property

    ''' <summary>
    ''' Same guard and save-on-change as CubeName, for the Database section.
    ''' </summary>
    Public Property DatabaseName() As String Implements Olap.Data.IPivotConnection.DatabaseName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Database")

        End Get
        Set(ByVal value As String)

            Dim myResult As Boolean
            If String.IsNullOrEmpty(value) = False AndAlso value.Equals(Me.DatabaseName) = False Then
                myResult = True
            End If

            If myResult = False Then Exit Property

            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Database", value)
            Me.SolutionFile.SaveDocument()

        End Set
    End Property

    ''' <summary>
    ''' The key that DataSource looks up; changing it changes which registered source Cube tries
    ''' first.
    ''' </summary>
    Public Property DataSourceID() As String Implements Olap.Data.IPivotConnection.DataSourceID
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSourceID")
        End Get
        Set(ByVal value As String)

            Dim myResult As Boolean
            If String.IsNullOrEmpty(value) = False AndAlso value.Equals(Me.DataSourceID) = False Then
                myResult = True
            End If

            If myResult = False Then Exit Property

            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSourceID", value)
            Me.SolutionFile.SaveDocument()

        End Set
    End Property

    ''' <summary>
    ''' Stored in the DataSource section, which is one of the four values InitialiseDocument
    ''' requires, and used as the name when Cube builds a DataSource.
    ''' </summary>
    Public Property DataSourceName() As String Implements Olap.Data.IPivotConnection.DataSourceName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSource")

        End Get
        Set(ByVal value As String)

            Dim myResult As Boolean

            If String.IsNullOrEmpty(value) = False AndAlso value.Equals(Me.DataSourceName) = False Then
                myResult = True
            End If

            If myResult = False Then Exit Property

            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSource", value)
            Me.SolutionFile.SaveDocument()

        End Set
    End Property

    ''' <summary>
    ''' Same guard and save-on-change as the other setters, for the Server section.
    ''' </summary>
    Public Property ServerName() As String Implements Olap.Data.IPivotConnection.ServerName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Server")

        End Get
        Set(ByVal value As String)

            Dim myResult As Boolean
            If String.IsNullOrEmpty(value) = False AndAlso value.Equals(Me.ServerName) = False Then
                myResult = True
            End If

            If myResult = False Then Exit Property

            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Server", value)
            Me.SolutionFile.SaveDocument()

        End Set
    End Property

    ''' <summary>
    ''' Stored in the Solution section; InitialiseDocument does not check it, so it may be empty on
    ''' a valid query.
    ''' </summary>
    Public Property SolutionName() As String Implements Olap.Data.IPivotConnection.SolutionName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Solution")

        End Get
        Set(ByVal value As String)

            Dim myResult As Boolean
            If String.IsNullOrEmpty(value) = False AndAlso value.Equals(Me.SolutionName) = False Then
                myResult = True
            End If
            If myResult = False Then Exit Property

            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Solution", value)
            Me.SolutionFile.SaveDocument()

        End Set
    End Property

#End Region

End Class
