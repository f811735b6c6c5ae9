' Wraps one query element of a solution document as a live view: every property reads or writes
' child elements and CDATA values under the root node given to the constructor, so the XML is the
' only store of connection and MDX command state. The constructor records the parent panel and
' root, then runs InitialiseDocument, which marks the query valid only when each MdxConnection
' child has non-empty DataSource, Server, Database and Cube values. Axis and section properties
' create their element through the parent's SolutionFile when it is absent, so reading them can
' change the document. Connection setters save the document after a real change, while
' command-clause setters only edit the node. ChangeDataSource and Cube link the stored identifiers
' to data sources held by the owning solution's DataSourceClient.
Imports Cydalio.Common.XMLHelper
Imports Cydalio.Olap.Data
Imports System.Xml
Imports Cydalio.Common

''' <summary>
''' Serves both the connection half (server, database, cube, data source identity) and the command
''' half (MDX clause strings) of a pivot query from the same root node; the two halves read
''' different children, MdxConnection and MdxCommand.
''' </summary>
Public Class PivotQuery
    Implements IPivotConnection, IPivotCommand


#Region " Private Members "

    ''' <summary>
    ''' Panel that owns this query. Owner and SolutionFile are reached through it, so it must be set
    ''' before any of those properties, or any node property that creates elements, is read.
    ''' </summary>
    Protected mvarParent As ReportPanel
    ''' <summary>
    ''' Element that every lookup below is relative to; nothing in this class replaces it after
    ''' construction.
    ''' </summary>
    Protected mvarRootNode As XmlNode
    ''' <summary>
    ''' Starts False and becomes True only when InitialiseDocument finishes its loop without an
    ''' early exit or an exception.
    ''' </summary>
    Protected mvarIsvalid As Boolean
    ''' <summary>
    ''' Exposed through QueryUsageMode, whose setter is Friend, so only code in the same assembly
    ''' can change it; it is not written to the XML.
    ''' </summary>
    Dim mvarQueryUsageMode As QueryUsageMode


#End Region

#Region " Constructors "
    ''' <summary>
    ''' Fields are assigned before InitialiseDocument runs because the validation reads
    ''' mvarRootNode. Because InitialiseDocument is overridable, a derived override runs here,
    ''' before the derived class's own constructor body and field initialisers.
    ''' </summary>
    Public Sub New(ByVal MyParent As ReportPanel, ByVal MyRootNode As XmlNode)
        mvarParent = MyParent
        mvarRootNode = MyRootNode
        mvarIsvalid = False
        Me.InitialiseDocument()
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Validates the connection part of the XML. A node named MdxConnection must hold non-empty
    ''' DataSource, Server, Database and Cube CDATA values, checked in that order, and the first
    ''' empty one exits and leaves the query invalid. MdxCommand and any other child names pass
    ''' without checks, so a root whose children include no MdxConnection still ends up valid. For
    ''' example, a connection with Database empty and the rest filled stops at the third check, and
    ''' Isvalid stays False.
    ''' </summary>
    Protected Overridable Sub InitialiseDocument()
        'Initialise the Configuration file
        'Get a reference to the root node of the document
        Dim objChildnodes As XmlNode
        Dim mvarValue As String
        Dim mvarName As String
        ' Any exception is caught and discarded. This also leaves mvarIsvalid False, because the
        ' assignment after the loop is never reached.
        Try


            'confirm the RootNode is not empty
            If Me.mvarRootNode.ChildNodes Is Nothing Then Exit Sub

            'Confirm at least one node is contained within the root node
            If Me.mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub

            ' Enumerating an XmlNode walks its direct children, so only first-level elements are
            ' inspected; when there are several MdxConnection children, every one must pass.
            For Each objChildnodes In Me.mvarRootNode
                'Confirm the type of query
                mvarName = objChildnodes.Name
                If (mvarName = "MdxConnection") Then
                    'Determine the connection details of the query
                    mvarValue = String.Empty
                    ' mvarValue is reused for each check. Only emptiness matters; the values
                    ' themselves are not kept.
                    mvarValue = XMLHelper.ParseCDataSection(objChildnodes, "DataSource")
                    If String.IsNullOrEmpty(mvarValue) Then Exit Sub
                    mvarValue = XMLHelper.ParseCDataSection(objChildnodes, "Server")
                    If String.IsNullOrEmpty(mvarValue) Then Exit Sub
                    mvarValue = XMLHelper.ParseCDataSection(objChildnodes, "Database")
                    If String.IsNullOrEmpty(mvarValue) Then Exit Sub
                    mvarValue = XMLHelper.ParseCDataSection(objChildnodes, "Cube")
                    If String.IsNullOrEmpty(mvarValue) Then Exit Sub
                ElseIf (mvarName = "MdxCommand") Then
                End If
            Next
            ' Reached only when the loop ends without an Exit Sub.
            Me.mvarIsvalid = True
        Catch ex As Exception

        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Solution that owns the parent panel; DataSource and Cube use it to reach DataSourceClient.
    ''' </summary>
    Public ReadOnly Property Owner() As Solution
        Get
            Return Me.Parent.Solution
        End Get
    End Property


    Public ReadOnly Property Parent() As ReportPanel
        Get
            Return Me.mvarParent
        End Get
    End Property

    ''' <summary>
    ''' Reflects the validation done once in the constructor; later edits through the setters do not
    ''' recompute it.
    ''' </summary>
    Public ReadOnly Property Isvalid() As Boolean
        Get
            Return Me.mvarIsvalid
        End Get
    End Property

    Public ReadOnly Property RootNode() As System.Xml.XmlNode
        Get
            Return Me.mvarRootNode
        End Get
    End Property


    ''' <summary>
    ''' Document helper of the parent panel; every element creation and every save in this class
    ''' goes through it.
    ''' </summary>
    Public ReadOnly Property SolutionFile() As SolutionFile
        Get
            Return Me.Parent.SolutionFile
        End Get
    End Property

    ''' <summary>
    ''' This node and MdxCommandNode are looked up on every read and never created, unlike the axis
    ''' and section nodes below. The connection and command properties therefore depend on the
    ''' element already being present.
    ''' </summary>
    Public ReadOnly Property ConnectionNode() As System.Xml.XmlNode
        Get
            Return XMLHelper.GetXmlNode(Me.RootNode, "MdxConnection")
        End Get
    End Property


    Public ReadOnly Property MdxCommandNode() As System.Xml.XmlNode
        Get
            Return XMLHelper.GetXmlNode(Me.RootNode, "MdxCommand")
        End Get
    End Property


    ''' <summary>
    ''' Returns the ColumnAxis child of the root and creates it on a miss. GetDocElement receives
    ''' the root cast to XmlElement, so the root must be an element or the cast throws. The element
    ''' it returns gets AxisMembers, AxisFunctions and AxisHierarchies children. The node is then
    ''' looked up again rather than taken from objElement, so the result is what actually sits under
    ''' the root. Reading this property can therefore modify the document.
    ''' </summary>
    Public ReadOnly Property ColumnAxisNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            Dim objElement As XmlElement
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "ColumnAxis")
            If (objNode Is Nothing) Then
                objElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "ColumnAxis")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisMembers")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisFunctions")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisHierarchies")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "ColumnAxis")
            Return objNode2
        End Get
    End Property


    ''' <summary>
    ''' Same create-on-miss pattern as ColumnAxisNode, applied to the RowAxis element and its three
    ''' prepared children.
    ''' </summary>
    Public ReadOnly Property RowAxisNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            Dim objElement As XmlElement
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "RowAxis")
            If (objNode Is Nothing) Then
                objElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "RowAxis")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisMembers")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisFunctions")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisHierarchies")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "RowAxis")
            Return objNode2
        End Get
    End Property


    ''' <summary>
    ''' Same create-on-miss pattern, applied to the FilterAxis element and its three prepared
    ''' children.
    ''' </summary>
    Public ReadOnly Property FilterAxisNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            Dim objElement As XmlElement
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "FilterAxis")
            If (objNode Is Nothing) Then
                objElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "FilterAxis")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisMembers")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisFunctions")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisHierarchies")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "FilterAxis")
            Return objNode2
        End Get
    End Property


    ''' <summary>
    ''' Same create-on-miss pattern, applied to the SubcubeAxis element and its three prepared
    ''' children.
    ''' </summary>
    Public ReadOnly Property SubcubeAxisNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            Dim objElement As XmlElement
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "SubcubeAxis")
            If (objNode Is Nothing) Then
                objElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "SubcubeAxis")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisMembers")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisFunctions")
                Me.SolutionFile.PrepareDocElement(objElement, "AxisHierarchies")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "SubcubeAxis")
            Return objNode2
        End Get
    End Property



    ''' <summary>
    ''' The element name comes from the PivotStyles type name at run time, so renaming that class
    ''' changes which element is read and created. On a miss only GetDocElement is called, with no
    ''' child elements prepared, unlike the axis nodes.
    ''' </summary>
    Public ReadOnly Property PivotStylesNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, GetType(Cydalio.Olap.Data.PivotStyles).Name)
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), GetType(Cydalio.Olap.Data.PivotStyles).Name)
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, GetType(Cydalio.Olap.Data.PivotStyles).Name)
            Return objNode2
        End Get
    End Property

    ''' <summary>
    ''' Create-on-miss section node named PivotShowModes. Like the other section nodes, it gets no
    ''' prepared children and is looked up again after creation.
    ''' </summary>
    Public ReadOnly Property PivotShowModesNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "PivotShowModes")
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "PivotShowModes")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "PivotShowModes")
            Return objNode2
        End Get
    End Property

    ''' <summary>
    ''' Create-on-miss section node named Sparklines, read back from the root after the creation
    ''' call.
    ''' </summary>
    Public ReadOnly Property SparklinesNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "Sparklines")
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "Sparklines")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "Sparklines")
            Return objNode2
        End Get
    End Property

    ''' <summary>
    ''' The element name follows the PivotMeasures type name, so renaming that type changes the
    ''' element used.
    ''' </summary>
    Public ReadOnly Property PivotMeasuresNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, GetType(Cydalio.Olap.Data.PivotMeasures).Name)
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), GetType(Cydalio.Olap.Data.PivotMeasures).Name)
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, GetType(Cydalio.Olap.Data.PivotMeasures).Name)
            Return objNode2
        End Get
    End Property

    ''' <summary>
    ''' The element name follows the PivotCellNotes type name; it is created on a miss and then read
    ''' back.
    ''' </summary>
    Public ReadOnly Property PivotCellNotesNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, GetType(Cydalio.Olap.Data.PivotCellNotes).Name)
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), GetType(Cydalio.Olap.Data.PivotCellNotes).Name)
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, GetType(Cydalio.Olap.Data.PivotCellNotes).Name)
            Return objNode2
        End Get
    End Property

    ''' <summary>
    ''' The element name follows the PivotParameters type name, resolved through the file's imports
    ''' rather than written out in full.
    ''' </summary>
    Public ReadOnly Property PivotParametersNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, GetType(PivotParameters).Name)
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), GetType(PivotParameters).Name)
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, GetType(PivotParameters).Name)
            Return objNode2
        End Get
    End Property

    ''' <summary>
    ''' Create-on-miss section node named PivotGraphs.
    ''' </summary>
    Public ReadOnly Property PivotGraphsNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "PivotGraphs")
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "PivotGraphs")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "PivotGraphs")
            Return objNode2
        End Get
    End Property

    ''' <summary>
    ''' Create-on-miss section node named PivotGraphs3D, kept separate from PivotGraphs.
    ''' </summary>
    Public ReadOnly Property PivotGraphs3DNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "PivotGraphs3D")
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "PivotGraphs3D")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "PivotGraphs3D")
            Return objNode2
        End Get
    End Property

    ''' <summary>
    ''' Create-on-miss section node named StaticData.
    ''' </summary>
    Public ReadOnly Property StaticDataNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "StaticData")
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "StaticData")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "StaticData")
            Return objNode2
        End Get
    End Property

    ''' <summary>
    ''' Create-on-miss section node named Properties.
    ''' </summary>
    Public ReadOnly Property PropertiesNode() As System.Xml.XmlNode
        Get
            Dim objNode As XmlNode
            Dim objNode2 As XmlNode
            objNode = XMLHelper.GetXmlNode(Me.RootNode, "Properties")
            If (objNode Is Nothing) Then
                Dim objElement As XmlElement = Me.SolutionFile.GetDocElement(CType(Me.RootNode, XmlElement), "Properties")
            End If
            objNode2 = XMLHelper.GetXmlNode(Me.RootNode, "Properties")
            Return objNode2
        End Get
    End Property

    Public Property QueryUsageMode() As QueryUsageMode
        Get
            Return Me.mvarQueryUsageMode
        End Get
        Friend Set(ByVal Value As QueryUsageMode)
            Me.mvarQueryUsageMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Switches the stored connection to another DataSource. The argument must be exactly of type
    ''' DataSource: GetType Is GetType compares runtime types, so Nothing, other types and
    ''' subclasses of DataSource change nothing. If no data source currently resolves, the five
    ''' connection values are simply written. If one resolves with a different DataSourceID, the
    ''' values are written and the previous source is disconnected. A matching ID does nothing.
    ''' </summary>
    Public Sub ChangeDataSource(ByVal MyReplace As Object)
        Dim objDS As DataSource
        If Not MyReplace Is Nothing Then
            'cast the changes
            If (MyReplace.GetType Is GetType(DataSource)) Then
                objDS = CType(MyReplace, DataSource)
            Else
                Exit Sub
            End If

            ' An empty stored DataSourceID makes Me.DataSource return Nothing and leads to this
            ' branch.
            If (Me.DataSource Is Nothing) Then
                'Request the item change the data source
                Try
                    ' DataSourceID is written first, so later reads of DataSource resolve the new
                    ' source. Each setter ignores empty values and saves on its own, so up to five
                    ' saves happen; an empty DisplayName, for example, keeps the old DataSource
                    ' name while the other fields change. An exception partway through is
                    ' swallowed and leaves the earlier fields already written.
                    Me.DataSourceID = objDS.DataSourceID
                    Me.DataSourceName = objDS.DisplayName
                    Me.ServerName = objDS.ServerName
                    Me.DatabaseName = objDS.DatabaseName
                    Me.CubeName = objDS.CubeName
                Catch mvarException As Exception

                End Try
            ElseIf Not Me.DataSource.DataSourceID.Equals(objDS.DataSourceID) Then
                'Request the item change the data source
                Try
                    Dim objPrevious As DataSource = Me.DataSource
                    Me.DataSourceID = objDS.DataSourceID
                    Me.DataSourceName = objDS.DisplayName
                    Me.ServerName = objDS.ServerName
                    Me.DatabaseName = objDS.DatabaseName
                    Me.CubeName = objDS.CubeName

                    ' objPrevious was resolved before DataSourceID was written above, so this
                    ' call disconnects the data source held before the switch.
                    objPrevious.Disconnect()
                Catch mvarException As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the data source by the stored DataSourceID in the owning solution's
    ''' DataSourceClient on every read. An empty or absent ID returns Nothing without consulting the
    ''' client.
    ''' </summary>
    Public ReadOnly Property DataSource() As DataSource
        Get
            Dim objResult As DataSource = Nothing
            Dim mvarName As String
            mvarName = Me.DataSourceID
            If String.IsNullOrEmpty(mvarName) Then
                Return objResult
            Else
                objResult = Me.Owner.DataSourceClient.DataSources(mvarName)
                Return objResult
            End If

        End Get
    End Property


    ''' <summary>
    ''' Resolves the cube in two steps. A data source found by DataSourceID wins. Otherwise Server,
    ''' Database and Cube from the connection node go to the OLAP client, and if it returns a cube,
    ''' a new DataSource is built around it with the stored ID and name. If any of the three values
    ''' is empty, or the client returns Nothing, the result is Nothing. No field keeps the result,
    ''' so each read repeats the resolution and a data source built here is not held by this object.
    ''' </summary>
    Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube Implements IPivotConnection.Cube
        Get
            'Once we resolve the cube we wont want to re-resolve it
            Dim mvarCube As String
            Dim mvarDb As String
            Dim mvarResult As Cydalio.Connectors.Olap.Cube
            Dim mvarServer As String
            Dim objSource As DataSource

            objSource = Me.DataSource
            If Not objSource Is Nothing Then
                mvarResult = objSource.Cube
                Return mvarResult
            End If

            mvarServer = XMLHelper.ParseCDataSection(Me.ConnectionNode, "Server")
            mvarDb = XMLHelper.ParseCDataSection(Me.ConnectionNode, "Database")
            mvarCube = XMLHelper.ParseCDataSection(Me.ConnectionNode, "Cube")

            'Otherwise search for a datasource that resolves the query target
            If Not String.IsNullOrEmpty(mvarServer) AndAlso Not String.IsNullOrEmpty(mvarDb) AndAlso Not String.IsNullOrEmpty(mvarCube) Then
                Dim objCube As Cydalio.Connectors.Olap.Cube
                Dim objClient As OlapClient = Me.Owner.DataSourceClient.OlapClient
                Dim mvarSolutionError As Cydalio.Common.ErrorInfo.ApplicationError
                mvarSolutionError = Nothing

                'Get the cube directly from the client
                objCube = objClient.Cube(mvarServer, mvarDb, mvarCube, mvarSolutionError, True)
                If Not objCube Is Nothing Then
                    'Create a new data source.
                    objSource = Cydalio.Solutions.DataSource.CreateInstance(Me.Owner.DataSourceClient, Me.DataSourceID, Me.DataSourceName, objCube)
                End If
            End If

            ' objSource is still Nothing here if the stored ID was empty and the direct lookup
            ' either was skipped or returned no cube.
            If Not objSource Is Nothing Then
                mvarResult = objSource.Cube
            Else
                mvarResult = Nothing
            End If
            Return mvarResult
        End Get
    End Property


    ''' <summary>
    ''' Reads and writes the Cube CDATA of the connection node. The setter ignores Nothing, empty
    ''' strings and values equal to the current one under case-sensitive String.Equals, so the value
    ''' cannot be cleared through it; only a real change writes the CDATA and saves the document.
    ''' For example, setting "Sales" over "Sales" does nothing, while "sales" over "Sales" writes
    ''' and saves.
    ''' </summary>
    Public Property CubeName() As String Implements IPivotConnection.CubeName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Cube")
        End Get

        Set(ByVal Value As String)
            Dim mvarAction As Boolean

            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.CubeName)

            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Cube", Value)
                Me.SolutionFile.SaveDocument()
            End If

        End Set
    End Property


    ''' <summary>
    ''' Database CDATA, with the same guarded write-and-save setter as CubeName; InitialiseDocument
    ''' also requires it to be non-empty.
    ''' </summary>
    Public Property DatabaseName() As String Implements IPivotConnection.DatabaseName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Database")
        End Get

        Set(ByVal Value As String)
            Dim mvarAction As Boolean

            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.DatabaseName)

            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Database", Value)
                Me.SolutionFile.SaveDocument()
            End If

        End Set
    End Property


    ''' <summary>
    ''' Key that DataSource uses to find the data source, with the same guarded setter. Changing it
    ''' directly does not disconnect the previous source; only ChangeDataSource does that.
    ''' </summary>
    Public Property DataSourceID() As String Implements IPivotConnection.DataSourceID
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSourceID")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.DataSourceID)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSourceID", Value)
                Me.SolutionFile.SaveDocument()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Stored under the DataSource element, not DataSourceName; InitialiseDocument requires that
    ''' element to be non-empty.
    ''' </summary>
    Public Property DataSourceName() As String Implements IPivotConnection.DataSourceName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSource")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.DataSourceName)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSource", Value)
                Me.SolutionFile.SaveDocument()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Server CDATA; it is also one of the three values that Cube passes to the OLAP client when no
    ''' data source resolves.
    ''' </summary>
    Public Property ServerName() As String Implements IPivotConnection.ServerName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Server")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.ServerName)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Server", Value)
                Me.SolutionFile.SaveDocument()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Solution CDATA, with the same guarded write-and-save setter. Neither InitialiseDocument nor
    ''' the cube resolution in this class reads it.
    ''' </summary>
    Public Property SolutionName() As String Implements IPivotConnection.SolutionName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Solution")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.SolutionName)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Solution", Value)
                Me.SolutionFile.SaveDocument()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Command clauses live under MdxCommand. Their setters use the same guard against empty and
    ''' unchanged values as the connection setters but never call SaveDocument, so edits stay in the
    ''' in-memory document until something else saves it.
    ''' </summary>
    Public Property CellPropertiesClause() As String Implements IPivotCommand.CellPropertiesClause
        Get
            Return XMLHelper.ParseCDataSection(Me.MdxCommandNode, "CellProperties")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.CellPropertiesClause)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.MdxCommandNode, "CellProperties", Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the From CDATA under MdxCommand, with the same unsaved guarded setter.
    ''' </summary>
    Public Property FromClause() As String Implements IPivotCommand.FromClause
        Get
            Return XMLHelper.ParseCDataSection(Me.MdxCommandNode, "From")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.FromClause)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.MdxCommandNode, "From", Value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Stored under the Original element, separately from the Current text, so both versions of the
    ''' query are kept.
    ''' </summary>
    Public Property OrginalMdx() As String Implements IPivotCommand.OrginalMdx
        Get
            Return XMLHelper.ParseCDataSection(Me.MdxCommandNode, "Original")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.OrginalMdx)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.MdxCommandNode, "Original", Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored under the Current element; like the other clauses, a change is not saved here.
    ''' </summary>
    Public Property CurrentMdx() As String Implements IPivotCommand.CurrentMdx
        Get
            Return XMLHelper.ParseCDataSection(Me.MdxCommandNode, "Current")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.CurrentMdx)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.MdxCommandNode, "Current", Value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Select CDATA under MdxCommand; empty or unchanged values are ignored.
    ''' </summary>
    Public Property SelectClause() As String Implements IPivotCommand.SelectClause
        Get
            Return XMLHelper.ParseCDataSection(Me.MdxCommandNode, "Select")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.SelectClause)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.MdxCommandNode, "Select", Value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Where CDATA under MdxCommand; empty or unchanged values are ignored.
    ''' </summary>
    Public Property WhereClause() As String Implements IPivotCommand.WhereClause
        Get
            Return XMLHelper.ParseCDataSection(Me.MdxCommandNode, "Where")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.WhereClause)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.MdxCommandNode, "Where", Value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' With CDATA under MdxCommand; empty or unchanged values are ignored.
    ''' </summary>
    Public Property WithClause() As String Implements IPivotCommand.WithClause
        Get
            Return XMLHelper.ParseCDataSection(Me.MdxCommandNode, "With")
        End Get
        Set(ByVal Value As String)
            Dim mvarAction As Boolean
            mvarAction = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.WithClause)
            If mvarAction Then
                Call XMLHelper.SetCDataSectionValue(Me.MdxCommandNode, "With", Value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Default property, so query(axis) returns the AxisMembers node of that axis. Each axis getter
    ''' already creates the axis with its three children, so the extra PrepareDocElement call here
    ''' runs only when the axis exists but lacks AxisMembers. Any index not matched by the first
    ''' three cases, including AxisIndexColumn, maps to the column axis rather than to Nothing.
    ''' </summary>
    Default Public Overridable ReadOnly Property AxisMembersNode(ByVal MyAxis As PivotAxisIndex) As System.Xml.XmlNode
        Get
            Dim objResult As XmlNode
            Dim objResult2 As XmlNode
            Dim objResult3 As XmlNode
            Dim objResult4 As XmlNode
            Dim objResult5 As XmlNode
            Dim objMyAxis As PivotAxisIndex

            objMyAxis = MyAxis

            Select Case objMyAxis
                Case PivotAxisIndex.AxisIndexRow
                    ' RowAxisNode is read up to three times in this branch, and each read repeats
                    ' its own lookup and creation check.
                    objResult2 = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisMembers")
                    If objResult2 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.RowAxisNode, XmlElement), "AxisMembers")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisMembers")
                Case PivotAxisIndex.AxisIndexFilter
                    objResult3 = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisMembers")
                    If objResult3 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.FilterAxisNode, XmlElement), "AxisMembers")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisMembers")
                Case PivotAxisIndex.AxisIndexSubcube
                    objResult4 = XMLHelper.GetXmlNode(Me.SubcubeAxisNode, "AxisMembers")
                    If objResult4 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.SubcubeAxisNode, XmlElement), "AxisMembers")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.SubcubeAxisNode, "AxisMembers")
                Case Else
                    objResult5 = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisMembers")
                    If objResult5 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.ColumnAxisNode, XmlElement), "AxisMembers")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisMembers")
            End Select

            Return objResult

        End Get
    End Property


    ''' <summary>
    ''' Returns the AxisFunctions node for the four known axes and adds it when an existing axis
    ''' lacks it; any other index returns Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property AxisFunctionsNode(ByVal MyAxis As PivotAxisIndex) As System.Xml.XmlNode
        Get
            Dim objResult As XmlNode
            Dim objResult2 As XmlNode
            Dim objResult3 As XmlNode
            Dim objResult4 As XmlNode
            Dim objResult5 As XmlNode
            Dim objMyAxis As PivotAxisIndex

            objMyAxis = MyAxis

            Select Case objMyAxis
                Case PivotAxisIndex.AxisIndexColumn
                    objResult2 = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisFunctions")
                    If objResult2 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.ColumnAxisNode, XmlElement), "AxisFunctions")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisFunctions")
                Case PivotAxisIndex.AxisIndexRow
                    objResult3 = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisFunctions")
                    If objResult3 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.RowAxisNode, XmlElement), "AxisFunctions")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisFunctions")
                Case PivotAxisIndex.AxisIndexFilter
                    objResult4 = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisFunctions")
                    If objResult4 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.FilterAxisNode, XmlElement), "AxisFunctions")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisFunctions")
                Case PivotAxisIndex.AxisIndexSubcube
                    objResult5 = XMLHelper.GetXmlNode(Me.SubcubeAxisNode, "AxisFunctions")
                    If objResult5 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.SubcubeAxisNode, XmlElement), "AxisFunctions")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.SubcubeAxisNode, "AxisFunctions")
                ' Unlike AxisMembersNode, an unmatched index returns Nothing instead of defaulting
                ' to the column axis.
                Case Else
                    objResult = Nothing
            End Select

            Return objResult

        End Get
    End Property

    ''' <summary>
    ''' Same pattern for AxisHierarchies: it is added to a known axis when missing, and an unmatched
    ''' index returns Nothing.
    ''' </summary>
    Public Overridable ReadOnly Property AxisHierarchiesNode(ByVal MyAxis As PivotAxisIndex) As System.Xml.XmlNode
        Get
            Dim objResult As XmlNode
            Dim objResult2 As XmlNode
            Dim objResult3 As XmlNode
            Dim objResult4 As XmlNode
            Dim objResult5 As XmlNode
            Dim objMyAxis As PivotAxisIndex

            objMyAxis = MyAxis

            Select Case objMyAxis
                Case PivotAxisIndex.AxisIndexColumn
                    objResult2 = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisHierarchies")
                    If objResult2 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.ColumnAxisNode, XmlElement), "AxisHierarchies")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.ColumnAxisNode, "AxisHierarchies")
                Case PivotAxisIndex.AxisIndexRow
                    objResult3 = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisHierarchies")
                    If objResult3 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.RowAxisNode, XmlElement), "AxisHierarchies")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.RowAxisNode, "AxisHierarchies")
                Case PivotAxisIndex.AxisIndexFilter
                    objResult4 = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisHierarchies")
                    If objResult4 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.FilterAxisNode, XmlElement), "AxisHierarchies")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.FilterAxisNode, "AxisHierarchies")
                Case PivotAxisIndex.AxisIndexSubcube
                    objResult5 = XMLHelper.GetXmlNode(Me.SubcubeAxisNode, "AxisHierarchies")
                    If objResult5 Is Nothing Then
                        Me.SolutionFile.PrepareDocElement(CType(Me.SubcubeAxisNode, XmlElement), "AxisHierarchies")
                    End If
                    objResult = XMLHelper.GetXmlNode(Me.SubcubeAxisNode, "AxisHierarchies")
                Case Else
                    objResult = Nothing
            End Select


            Return objResult

        End Get
    End Property

End Class
