' Wraps an XML node that describes a SQL query for a report panel, and reads and writes its
' settings as CDATA values under the child elements "SqlConnection" and "SqlCommand". The
' constructor stores the parent panel and the root node, then runs InitialiseDocument, which sets
' Isvalid from the connection values. The connection property setters write to the XML and then
' save the parent's solution file at once. The OrginalSql setter only changes the XML. DataSource
' resolves the stored DataSourceID through the owning solution's DataSourceClient.
Option Explicit On
Imports System.Xml
Imports Cydalio.Common
Imports PowerPanels.Repositories
Imports Cydalio.Olap.Data


Public Class SqlQuery
    Implements Cydalio.Olap.Data.IPPConnection
    Implements Cydalio.Olap.Data.ISQLCommand
    Protected mvarParent As ReportPanel
    Protected mvarRootNode As Xml.XmlNode
    ''' <summary>
    ''' Starts False and becomes True only when InitialiseDocument runs to its end without an early
    ''' return or exception.
    ''' </summary>
    Protected mvarIsvalid As Boolean
    Private mvarQueryUsageMode As QueryUsageMode

    Public Sub New(ByVal MyParent As ReportPanel, ByVal MyRootNode As XmlNode)
        mvarParent = MyParent
        mvarRootNode = MyRootNode
        mvarIsvalid = False
        ' Because this overridable call runs inside the constructor, an override in a derived
        ' class runs before that class's own constructor body.
        InitialiseDocument()
    End Sub

#Region "Class Methods"
    Protected Overridable Sub InitialiseDocument()
        ' Any exception is swallowed here, so a malformed node leaves the query invalid instead of
        ' failing construction.
        Try

            'Check elements to make sure that the query is valid
            If (mvarRootNode.ChildNodes Is Nothing) Then
                Return
            End If

            ' A root with no children is invalid.
            If (mvarRootNode.ChildNodes.Count <= 0) Then
                Return
            End If

            Dim mvarChdNode As Xml.XmlNode
            Dim mvgsServer As String
            Dim mvnmName As String

            ' Every "SqlConnection" child must carry non-empty DataSource, Server and Database
            ' values. "SqlCommand" and other children are not checked, so a root holding only a
            ' "SqlCommand" child still counts as valid.
            For Each mvarChdNode In mvarRootNode
                mvnmName = mvarChdNode.Name
                If (mvnmName = "SqlConnection") Then
                    ' The variable holds each checked value in turn, and only whether it is empty
                    ' matters.
                    mvgsServer = String.Empty
                    mvgsServer = XMLHelper.ParseCDataSection(mvarChdNode, "DataSource")
                    If String.IsNullOrEmpty(mvgsServer) Then Return
                    mvgsServer = XMLHelper.ParseCDataSection(mvarChdNode, "Server")
                    If String.IsNullOrEmpty(mvgsServer) Then Return
                    mvgsServer = XMLHelper.ParseCDataSection(mvarChdNode, "Database")
                    If String.IsNullOrEmpty(mvgsServer) Then Return
                ElseIf (mvnmName = "SqlCommand") Then
                End If

            Next

            ' Reached only when no connection check returned early.
            mvarIsvalid = True
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property Owner() As Solution
        Get
            ' Depends on Parent being non-null, and so do SolutionFile, DataSource and the setters
            ' that save.
            Return Me.Parent.Solution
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

    Public ReadOnly Property RootNode() As Xml.XmlNode
        Get
            Return mvarRootNode
        End Get
    End Property

    Public Overloads ReadOnly Property SolutionFile() As SolutionFile
        Get
            Return Me.Parent.SolutionFile
        End Get
    End Property

    Public Property QueryUsageMode() As QueryUsageMode
        Get
            Return mvarQueryUsageMode
        End Get
        Friend Set(ByVal Value As QueryUsageMode)
            ' Only code in the same assembly can change the mode.
            mvarQueryUsageMode = Value
        End Set
    End Property

    Public Overloads ReadOnly Property ConnectionNode() As System.Xml.XmlNode
        Get
            ' Looked up again on each access, so the connection accessors always reflect the
            ' current XML.
            Return XMLHelper.GetXmlNode(Me.RootNode, "SqlConnection")
        End Get
    End Property

    Public Overloads ReadOnly Property SqlCommandNode() As Xml.XmlNode
        Get
            Return XMLHelper.GetXmlNode(Me.RootNode, "SqlCommand")
        End Get
    End Property

    Public ReadOnly Property DataSource() As DataSource
        Get
            Dim mconnSvr As DataSource = Nothing
            Dim mvgsDataSource As String
            Dim mvbxEmpty As Boolean

            ' For example, an empty or missing DataSourceID returns Nothing without touching
            ' Owner.
            mvgsDataSource = Me.DataSourceID

            mvbxEmpty = String.IsNullOrEmpty(mvgsDataSource)
            If (mvbxEmpty) Then
                Return mconnSvr
            End If

            mconnSvr = Me.Owner.DataSourceClient.DataSources(mvgsDataSource)
            Return mconnSvr
        End Get
    End Property

    Public ReadOnly Property PivotStylesNode() As System.Xml.XmlNode
        Get
            ' The element name is the PivotStyles type name.
            Dim mvarNode As XmlNode = XMLHelper.GetXmlNode(Me.RootNode, GetType(PivotStyles).Name)
            If (mvarNode Is Nothing) Then
                Dim mvarElement As XmlElement = DirectCast(Me.SolutionFile.GetDocElement(DirectCast(Me.RootNode, XmlElement), GetType(PivotStyles).Name), XmlElement)
            End If
            ' Looked up again after GetDocElement, so the result is whatever node the root holds
            ' after that call.
            Return XMLHelper.GetXmlNode(Me.RootNode, GetType(PivotStyles).Name)
        End Get
    End Property

    Public Overloads Property DatabaseName() As String Implements Cydalio.Olap.Data.IPPConnection.DatabaseName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Database")
        End Get
        Set(ByVal Value As String)
            ' Null or empty values are ignored, so a setting can't be cleared this way. If
            ' Database is "Sales", setting "Sales" or "" does nothing, while setting "Sales2"
            ' writes the XML and saves.
            Dim FlagChanged As Boolean = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.DatabaseName)
            If Not (FlagChanged) Then
                Return
            End If
            'Update the xml value
            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Database", Value)
            ' Saves the whole document on each accepted change, so setting several properties
            ' causes several saves.
            Me.SolutionFile.SaveDocument()
        End Set
    End Property

    Public Overloads Property DataSourceID() As String Implements Cydalio.Olap.Data.IPPConnection.DataSourceID
        Get
            ' Stored under "DataSourceID", separate from the "DataSource" value that
            ' DataSourceName uses and that InitialiseDocument checks.
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSourceID")
        End Get
        Set(ByVal Value As String)
            Dim FlagChanged As Boolean = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.DataSourceID)
            If Not (FlagChanged) Then
                Return
            End If

            'Update the xml value
            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSourceID", Value)
            Me.SolutionFile.SaveDocument()
        End Set
    End Property

    Public Property DataSourceName() As String Implements Cydalio.Olap.Data.IPPConnection.DataSourceName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "DataSource")
        End Get
        Set(ByVal Value As String)
            Dim FlagChanged As Boolean = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.DataSourceName)
            If Not (FlagChanged) Then
                Return
            End If

            'Update the xml value
            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "DataSource", Value)
            Me.SolutionFile.SaveDocument()
        End Set
    End Property

    Public Overloads Property ServerName() As String Implements Cydalio.Olap.Data.IPPConnection.ServerName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Server")
        End Get
        Set(ByVal Value As String)
            Dim FlagChanged As Boolean = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.ServerName)
            If Not (FlagChanged) Then
                Return
            End If
            'Update the xml value
            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Server", Value)
            Me.SolutionFile.SaveDocument()
        End Set
    End Property

    Public Overloads Property SolutionName() As String Implements Cydalio.Olap.Data.IPPConnection.SolutionName
        Get
            Return XMLHelper.ParseCDataSection(Me.ConnectionNode, "Solution")
        End Get
        Set(ByVal Value As String)
            Dim FlagChanged As Boolean = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.SolutionName)
            If Not (FlagChanged) Then
                Return
            End If

            'Update the xml value
            XMLHelper.SetCDataSectionValue(Me.ConnectionNode, "Solution", Value)
            Me.SolutionFile.SaveDocument()
        End Set
    End Property

    Public Overloads Property OrginalSql() As String Implements Cydalio.Olap.Data.ISQLCommand.OrginalSql
        Get
            Return XMLHelper.ParseCDataSection(Me.SqlCommandNode, "Original")
        End Get
        Set(ByVal Value As String)
            ' Same change rule as the connection setters, but this one does not call SaveDocument,
            ' so the new SQL stays only in memory until something else saves the document.
            Dim FlagChanged As Boolean = Not String.IsNullOrEmpty(Value) AndAlso Not Value.Equals(Me.OrginalSql)
            If Not (FlagChanged) Then
                Return
            End If

            'Update the xml value
            XMLHelper.SetCDataSectionValue(Me.SqlCommandNode, "Original", Value)
        End Set
    End Property
#End Region

End Class
