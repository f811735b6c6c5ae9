' Wraps one panel element of a report group's XML and turns it into a typed query or viewer object
' that the rest of the program reaches through Tag. The constructor stores the element and calls
' InitialiseDocument once. That method reads the Type and Usage entries, sets the file type,
' builds the matching object from its child element and records whether loading finished. The
' remaining properties read or write child entries of the same element on every call, except
' DataSource and ChangeDataSource, which work on the object held in Tag.
Imports PowerPanels.Repositories
Imports Cydalio.Common.Strings
Imports System.Xml
Imports Cydalio.Common
Imports PowerPanels.OLAP
Imports Cydalio.OlapServer

''' <summary>
''' Panel object - gets flushed on each refresh
''' </summary>
''' <remarks></remarks>
Public Class ReportPanel
    Implements IBaseObject, IToolTip

    ''' <summary>
    ''' Element every accessor reads from and writes to; Comments, Description, Name, Lag, ID and
    ''' PanelID read their child entries on each call rather than caching them.
    ''' </summary>
    Protected mvarRootNode As XmlNode
    ''' <summary>
    ''' Set only by InitialiseDocument from the Type entry; Unknown means the type was missing,
    ''' unrecognised or loading never reached it.
    ''' </summary>
    Protected mvarFileType As QueryTypeEnum
    ''' <summary>
    ''' Object built for the file type (PivotQuery, SqlQuery and so on), or Nothing when the
    ''' matching child element is absent, the built object reports itself invalid, or the type has
    ''' no branch in InitialiseDocument.
    ''' </summary>
    Protected mvarTag As Object
    ''' <summary>
    ''' Backing value for ShortTooltip; the only assignment here is the reset to an empty string in
    ''' that getter.
    ''' </summary>
    Protected mvarToolTip As String

    ''' <summary>
    ''' True only when InitialiseDocument ran to its end without an exception and found a recognised
    ''' type.
    ''' </summary>
    Protected mvarIsvalid As Boolean

    ''' <summary>
    ''' Owning group, through which Solution and SolutionFile are reached.
    ''' </summary>
    Protected mvarReportGroup As ReportGroup

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    ''' <summary>
    ''' The panel of a group, read from its element of the file.
    ''' </summary>
    Friend Sub New(ByVal MyReportGroup As ReportGroup, ByVal MyRootNode As XmlNode)
        ' The private constructor must run first because it resets the file type to Unknown, which
        ' InitialiseDocument relies on for an empty or missing Type entry. The root node must also
        ' be stored before InitialiseDocument runs, since it reads only from that field.
        Me.New(MyReportGroup)
        mvarRootNode = MyRootNode
        InitialiseDocument()
    End Sub

    Private Sub New(ByVal MyReportGroup As ReportGroup)

        ' Leaves the panel with no element, an Unknown type and no Tag, so the object is valid
        ' only after the public constructor fills it in.
        mvarReportGroup = MyReportGroup
        mvarRootNode = Nothing
        mvarFileType = QueryTypeEnum.Unknown
        mvarTag = Nothing

    End Sub

    ''' <summary>
    ''' Runs once from the constructor. It parses the type, then the usage mode, then builds the one
    ''' object that fits the type into Tag. Anything that stops it early leaves IsValid False.
    ''' </summary>
    Private Sub InitialiseDocument()

        Dim myNodeValue As String
        Dim myQueryUsage As QueryUsageMode

        Dim myMdxQueryNode As XmlNode
        Dim myMdxQuery As PivotQuery

        Dim mySqlQueryNode As XmlNode
        Dim mySqlQuery As SqlQuery

        Dim myDAXQueryNode As XmlNode
        Dim myDAXQuery As DAXQuery

        Dim myCubeNode As XmlNode
        Dim myCube As SegmentationQuery

        Dim myRankQuadrantQueryNode As XmlNode
        Dim myRankQuadrantQuery As RankQuadrantQuery

        Dim myWebBrowserNode As XmlNode
        Dim myWebBrowser As WebBrowser

        Dim myReportDesignerNode As XmlNode
        Dim myReportViewer As ReportViewer

        Dim myKPINode As XmlNode
        Dim myKPI As KPIViewer

        ' Cleared first so that each early Exit Sub and each caught exception leaves the panel
        ' marked invalid.
        mvarIsvalid = False

        ' With a Nothing root node the ChildNodes access raises a NullReferenceException, which
        ' the empty Catch below swallows, so the panel ends up invalid with an Unknown type.
        Try

            'Nothing to load without child nodes
            If mvarRootNode.ChildNodes Is Nothing Then

                ' An element with no children has no Type entry to read, so the panel stays
                ' Unknown and invalid.
                Exit Sub

            End If

            If mvarRootNode.ChildNodes.Count <= 0 Then

                Exit Sub

            End If

            'Query type
            myNodeValue = CType(XMLHelper.ParseCDataSection(mvarRootNode, "Type"), String)

            ' An empty or absent Type keeps the Unknown value set by the private constructor, and
            ' the check below then exits.
            If Not String.IsNullOrEmpty(myNodeValue) Then

                ' Each case compares the stored text with DeclaredName of an enum member, so the
                ' XML must hold exactly the text DeclaredName gives. Any other text maps to
                ' Unknown.
                Select Case myNodeValue

                    Case DeclaredName(QueryTypeEnum.MDXQuery)

                        mvarFileType = QueryTypeEnum.MDXQuery

                    Case DeclaredName(QueryTypeEnum.Empty)

                        mvarFileType = QueryTypeEnum.Empty

                    Case DeclaredName(QueryTypeEnum.MDXEditor)

                        mvarFileType = QueryTypeEnum.MDXEditor

                    Case DeclaredName(QueryTypeEnum.MSSQLQuery)

                        mvarFileType = QueryTypeEnum.MSSQLQuery

                    Case DeclaredName(QueryTypeEnum.DAXQuery)

                        mvarFileType = QueryTypeEnum.DAXQuery

                    Case DeclaredName(QueryTypeEnum.MDXGraph)

                        mvarFileType = QueryTypeEnum.MDXGraph

                    Case DeclaredName(QueryTypeEnum.SegmentationQuery)

                        mvarFileType = QueryTypeEnum.SegmentationQuery

                    Case DeclaredName(QueryTypeEnum.WebBrowser)

                        mvarFileType = QueryTypeEnum.WebBrowser

                    Case DeclaredName(QueryTypeEnum.ReportViewer)

                        mvarFileType = QueryTypeEnum.ReportViewer

                    Case DeclaredName(QueryTypeEnum.KPIViewer)

                        mvarFileType = QueryTypeEnum.KPIViewer

                    Case DeclaredName(QueryTypeEnum.RankQuadrantQuery)

                        mvarFileType = QueryTypeEnum.RankQuadrantQuery

                    Case Else

                        mvarFileType = QueryTypeEnum.Unknown

                End Select

            End If

            ' Unknown exits here with IsValid False and Tag Nothing, which IsEmptyPanel reports as
            ' True.
            If mvarFileType = QueryTypeEnum.Unknown Then

                Exit Sub

            End If

            'Default usage mode
            myQueryUsage = QueryUsageMode.Pivot

            'Query usage
            myNodeValue = CType(XMLHelper.ParseCDataSection(mvarRootNode, "Usage"), String)

            ' A missing Usage entry and an unrecognised one both fall back to Pivot, so a panel
            ' always has a usage mode to pass on.
            If Not String.IsNullOrEmpty(myNodeValue) Then

                Select Case myNodeValue

                    Case DeclaredName(QueryUsageMode.Pivot)

                        myQueryUsage = QueryUsageMode.Pivot

                    Case DeclaredName(QueryUsageMode.SnapShot)

                        myQueryUsage = QueryUsageMode.SnapShot

                    Case DeclaredName(QueryUsageMode.Both)

                        myQueryUsage = QueryUsageMode.Both

                    Case Else

                        myQueryUsage = QueryUsageMode.Pivot

                End Select

            End If

            ' Empty, MDXEditor and MDXGraph have no branch here. A panel of those types keeps Tag
            ' as Nothing but still reaches the line that marks it valid. For example, Type "Empty"
            ' gives IsValid True, IsEmptyPanel False and DataSource Nothing.
            Select Case mvarFileType

                ' MDX, SQL and DAX look for fixed element names, while the other branches use the
                ' class name from GetType(...).Name. Renaming one of those classes therefore
                ' changes which child element is read.
                Case QueryTypeEnum.MDXQuery 'PivotQuery

                    'MDX node
                    myMdxQueryNode = XMLHelper.GetXmlNode(mvarRootNode, "MdxQuery")

                    If myMdxQueryNode IsNot Nothing Then

                        'New class
                        myMdxQuery = New PivotQuery(Me, myMdxQueryNode)

                        ' An object that reports itself invalid is dropped. Tag stays Nothing but
                        ' the panel is still marked valid below. The usage mode is applied only to
                        ' an object that is kept.
                        If myMdxQuery.Isvalid Then

                            mvarTag = myMdxQuery

                            'Set the usage mode
                            myMdxQuery.QueryUsageMode = myQueryUsage

                        End If

                    End If

                Case QueryTypeEnum.MSSQLQuery 'SqlQuery

                    'SQL node
                    mySqlQueryNode = XMLHelper.GetXmlNode(mvarRootNode, "SqlQuery")

                    If mySqlQueryNode IsNot Nothing Then

                        'New class
                        mySqlQuery = New SqlQuery(Me, mySqlQueryNode)

                        If mySqlQuery.Isvalid Then

                            mvarTag = mySqlQuery

                            'Set the usage mode
                            mySqlQuery.QueryUsageMode = myQueryUsage

                        End If

                    End If

                Case QueryTypeEnum.DAXQuery 'DaxQuery

                    'DAX node
                    myDAXQueryNode = XMLHelper.GetXmlNode(mvarRootNode, "DAXQuery")

                    If myDAXQueryNode IsNot Nothing Then

                        'New class
                        myDAXQuery = New DAXQuery(Me, myDAXQueryNode)

                        If myDAXQuery.Isvalid Then

                            mvarTag = myDAXQuery

                            'Set the usage mode
                            myDAXQuery.QueryUsageMode = myQueryUsage

                        End If

                    End If

                Case QueryTypeEnum.SegmentationQuery 'SegmentationQuery

                    'Segmentation node
                    myCubeNode = XMLHelper.GetXmlNode(mvarRootNode, GetType(SegmentationQuery).Name)

                    If myCubeNode IsNot Nothing Then

                        'New class
                        myCube = New SegmentationQuery(Me, myCubeNode)

                        If myCube.Isvalid Then

                            mvarTag = myCube

                            'Set the usage mode
                            myCube.QueryUsageMode = myQueryUsage

                        End If

                    End If

                Case QueryTypeEnum.RankQuadrantQuery 'RankQuadrantQuery

                    'RankQuadrantQuery node
                    myRankQuadrantQueryNode = XMLHelper.GetXmlNode(mvarRootNode, GetType(RankQuadrantQuery).Name)

                    If myRankQuadrantQueryNode IsNot Nothing Then

                        'New class
                        myRankQuadrantQuery = New RankQuadrantQuery(Me, myRankQuadrantQueryNode)

                        If myRankQuadrantQuery.Isvalid Then

                            mvarTag = myRankQuadrantQuery

                            'Set the usage mode
                            myRankQuadrantQuery.QueryUsageMode = myQueryUsage

                        End If

                    End If

                Case QueryTypeEnum.WebBrowser 'WebBrowser

                    'WebBrowser node
                    myWebBrowserNode = XMLHelper.GetXmlNode(mvarRootNode, GetType(WebBrowser).Name)

                    If myWebBrowserNode IsNot Nothing Then

                        'New class
                        myWebBrowser = New WebBrowser(Me, myWebBrowserNode)

                        If myWebBrowser.Isvalid Then

                            mvarTag = myWebBrowser

                            'Set the usage mode
                            myWebBrowser.QueryUsageMode = myQueryUsage

                        End If

                    End If

                Case QueryTypeEnum.ReportViewer 'ReportViewer

                    'ReportViewer node
                    myReportDesignerNode = XMLHelper.GetXmlNode(mvarRootNode, GetType(ReportViewer).Name)

                    If myReportDesignerNode IsNot Nothing Then

                        'New class
                        myReportViewer = New ReportViewer(Me, myReportDesignerNode)

                        If myReportViewer.Isvalid Then

                            mvarTag = myReportViewer

                            'Set the usage mode
                            myReportViewer.QueryUsageMode = myQueryUsage

                        End If

                    End If

                Case QueryTypeEnum.KPIViewer 'KPIViewer

                    'KPI node
                    myKPINode = XMLHelper.GetXmlNode(mvarRootNode, GetType(KPIViewer).Name)

                    If myKPINode IsNot Nothing Then

                        'New class
                        myKPI = New KPIViewer(Me, myKPINode)

                        If myKPI.Isvalid Then

                            mvarTag = myKPI

                            'Set the usage mode
                            myKPI.QueryUsageMode = myQueryUsage

                        End If

                    End If

            End Select

            ' Reached only when nothing above threw. An exception inside any of the object
            ' constructors skips this line and leaves the panel invalid, even though the type was
            ' recognised.
            mvarIsvalid = True

        Catch myException As Exception

        End Try

    End Sub
#Region "Initialise"

    ''' <summary>
    ''' repository containing panel group references
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Solution() As Solution
        Get

            ' Delegates through the owning group, so it depends on the group given to the
            ' constructor.
            Return ReportGroup.Solution

        End Get
    End Property

    ''' <summary>
    ''' Solution file of the panel group
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SolutionFile() As SolutionFile
        Get

            Return ReportGroup.SolutionFile

        End Get
    End Property

    ''' <summary>
    ''' repository containing panel group references
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ReportGroup() As ReportGroup
        Get

            Return mvarReportGroup

        End Get
    End Property

#Region "Ibaseobject"

    ''' <summary>
    ''' Comments for these files
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Comments() As String Implements IBaseObject.Comments
        Get

            ' Read from the element on each call; the setter writes straight back into the same
            ' element, so the change lives in the XML rather than in a field.
            Return CType(XMLHelper.ParseCDataSection(mvarRootNode, "Comments"), String)

        End Get
        Set(ByVal Value As String)

            XMLHelper.SetCDataSectionValue(mvarRootNode, "Comments", Value)

        End Set
    End Property

    ''' <summary>
    ''' If true then allow insert and update tabs to be shown as active
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AllowCascading() As Boolean Implements IBaseObject.AllowCascading
        Get

            'Objects on this level do not contain the tabs/groups
            Return False

        End Get
    End Property

    ''' <summary>
    ''' Description of the panel
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Description() As String Implements IBaseObject.Description
        Get

            ' Same storage pattern as Comments, using the Description entry.
            Return CType(XMLHelper.ParseCDataSection(mvarRootNode, "Description"), String)

        End Get
        Set(ByVal Value As String)

            XMLHelper.SetCDataSectionValue(mvarRootNode, "Description", Value)

        End Set
    End Property

    ''' <summary>
    ''' If the XML file has validated okay
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsValid() As Boolean Implements IBaseObject.IsValid
        Get

            ' Set only by InitialiseDocument; nothing later in the class updates it.
            Return mvarIsvalid

        End Get
    End Property

    ''' <summary>
    ''' Name of file - dont allow users to set name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Name() As String Implements IBaseObject.Name
        Get

            Dim miss As Boolean

            ' Unlike Comments and Description, Name guards against a missing element and returns
            ' an empty string instead of calling XMLHelper.
            miss = Me.RootNode Is Nothing

            If miss Then

                Return CType([String].Empty, String)

            End If

            Return CType(XMLHelper.ParseCDataSection(Me.RootNode, "Name"), String)

        End Get
    End Property

    ''' <summary>
    ''' NO TAG
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Tag() As Object Implements IBaseObject.Tag
        Get

            ' Returns the object chosen in InitialiseDocument; DataSource and ChangeDataSource
            ' branch on its runtime type.
            Return mvarTag

        End Get
        Set(ByVal Value As Object)

            mvarTag = Nothing

        End Set
    End Property

#End Region
#Region "IToolTip"

    ''' <summary>
    ''' Set long tooltip
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LongTooltip() As String Implements IToolTip.longTooltip
        Get

            ' Always empty here; the panel supplies no long tooltip.
            Return [String].Empty

        End Get
    End Property

    ''' <summary>
    ''' Set shorttooltip
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ShortTooltip() As String Implements IToolTip.shortTooltip
        Get

            ' Turns a Nothing backing value into an empty string and stores that, so callers never
            ' receive Nothing.
            If String.IsNullOrEmpty(mvarToolTip) Then

                mvarToolTip = [String].Empty

            End If

            Return mvarToolTip

        End Get
    End Property

    ''' <summary>
    ''' Helper method to set tooltip
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetToolTip() Implements IToolTip.SetToolTip

        'no longtooltip

    End Sub

#End Region

#Region "Panel Selection"

    ''' <summary>
    ''' Rootnode of PRM
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property RootNode() As XmlNode
        Get

            'PRM
            Return mvarRootNode

        End Get
    End Property

    ''' <summary>
    ''' Lag time in minutes between querying of data source
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Lag() As Integer
        Get

            ' Minutes between queries, stored as text in the Lag entry. For example, "15" gives
            ' 15, while "abc", an empty entry or a missing element give 0.
            Dim myLag As String
            Dim myLagValue As Integer

            If Me.RootNode Is Nothing Then

                Return 0

            End If

            myLag = CType(XMLHelper.ParseCDataSection(Me.RootNode, "Lag"), String)

            'Check that node has a numeric value
            If Not String.IsNullOrEmpty(myLag) Then

                ' TryParse rejects non-numeric or out-of-range text, so such values fall through
                ' to the default of 0 instead of throwing.
                If Integer.TryParse(myLag, myLagValue) Then

                    'Assign numeric value
                    Return myLagValue

                End If

            End If

            Return 0

        End Get

        Set(ByVal Value As Integer)

            ' Any exception from the write is swallowed, so a failed write leaves the stored value
            ' unchanged without telling the caller.
            Try

                XMLHelper.SetCDataSectionValue(Me.RootNode, "Lag", Value.ToString)

            Catch myException As Exception

            End Try

        End Set
    End Property

    ''' <summary>
    ''' ID of panel, a new GUID when the node holds none
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ID() As String Implements IBaseObject.ID
        Get

            ' Returns the stored ID when present. Otherwise it returns the value from
            ' GuidHelper.GetGUID, which is not written back to the element, so nothing here keeps
            ' that value from one call to the next.
            Dim myID As String

            'Check that node exists
            If RootNode Is Nothing Then

                'If no then return empty string
                Return [String].Empty

            End If

            'ID node
            myID = CType(XMLHelper.ParseCDataSection(Me.RootNode, "ID"), String)

            If Not String.IsNullOrEmpty(myID) Then

                'If not then return value
                Return myID

            Else

                'New id
                Return CType(GuidHelper.GetGUID(False, True), String)

            End If

        End Get
    End Property

    ''' <summary>
    ''' Id of panel
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PanelID() As String
        Get

            Dim myPanelID As String

            If RootNode Is Nothing Then

                Return [String].Empty

            End If

            ' Reads the separate PanelID entry and uses the same fallback as ID: an empty entry
            ' yields a GUID value that is not written back.
            myPanelID = CType(XMLHelper.ParseCDataSection(Me.RootNode, "PanelID"), String)

            If Not String.IsNullOrEmpty(myPanelID) Then

                Return myPanelID

            Else

                'New id
                Return CType(GuidHelper.GetGUID(False, True), String)

            End If

        End Get
    End Property

#End Region

#Region "Panel Accessors"

    ''' <summary>
    ''' True if the panel has no known query type
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsEmptyPanel() As Boolean
        Get

            ' True only for Unknown. An Empty type or a recognised type whose object failed to
            ' load still counts as not empty.
            Return (mvarFileType = QueryTypeEnum.Unknown)

        End Get
    End Property

    ''' <summary>
    ''' Get type of query
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property FileType() As QueryTypeEnum
        Get

            Return mvarFileType

        End Get
    End Property

    ''' <summary>
    ''' Get reference to mdx data engine
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMDXQuery() As PivotQuery

        ' Builds a new PivotQuery from the panel's MdxQuery node on every call. It neither returns nor
        ' updates the object held in Tag.
        Dim MdxQuery As New PivotQuery(Me, XMLHelper.GetXmlNode(mvarRootNode, "MdxQuery"))

        ' Built straight from the MdxQuery child even when the panel's type is not MDXQuery, and
        ' Tag is left as it was.
        Return MdxQuery

    End Function

    ''' <summary>
    ''' Get datasource
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DataSource() As DataSource
        Get

            ' With Tag Nothing, which covers invalid, Empty or unloaded panels, no data source is
            ' available.
            If Me.Tag Is Nothing Then

                Return Nothing

            End If

            ' Checks use exact type identity, so a subclass of these types falls to Case Else.
            ' Only these five types yield a data source; WebBrowser, ReportViewer and
            ' KPIViewer tags give Nothing.
            Select Case True

                Case Me.Tag.GetType Is GetType(PivotQuery)

                    Return DirectCast(Me.Tag, PivotQuery).DataSource

                Case Me.Tag.GetType Is GetType(SqlQuery)

                    Return DirectCast(Me.Tag, SqlQuery).DataSource

                Case Me.Tag.GetType Is GetType(DAXQuery)

                    Return DirectCast(Me.Tag, DAXQuery).DataSource

                Case Me.Tag.GetType Is GetType(SegmentationQuery)

                    Return DirectCast(Me.Tag, SegmentationQuery).DataSource

                Case Me.Tag.GetType Is GetType(RankQuadrantQuery)

                    Return DirectCast(Me.Tag, RankQuadrantQuery).DataSource

                Case Else

                    Return Nothing

            End Select

        End Get
    End Property

    ''' <summary>
    ''' Point the panel's query at another datasource
    ''' </summary>
    ''' <param name="MyReplaceDataSource"></param>
    ''' <remarks></remarks>
    Public Sub ChangeDataSource(ByVal MyReplaceDataSource As DataSource)

        Dim myPreviousDataSource As DataSource
        Dim myMdxQuery As PivotQuery
        Dim mySqlQuery As SqlQuery
        Dim myDAXQuery As DAXQuery
        Dim myRankQuadrantQuery As RankQuadrantQuery

        ' A Nothing replacement leaves the query untouched.
        If MyReplaceDataSource Is Nothing Then

            Exit Sub

        End If

        myPreviousDataSource = Nothing

        ' Only objects built by InitialiseDocument can be repointed; a panel without a Tag is left
        ' as it is.
        If Me.Tag Is Nothing Then

            Exit Sub

        End If

        ' Uses the same exact-type matching as DataSource.
        ' SegmentationQuery, WebBrowser, ReportViewer and KPIViewer tags are left untouched.
        Select Case True

            Case Me.Tag.GetType Is GetType(PivotQuery)

                myMdxQuery = DirectCast(Me.Tag, PivotQuery)

                ' The old data source decides the path. With none, every connection field is
                ' copied and the method exits. With one, the fields are copied only when the IDs
                ' differ. For example, an old ID "A" and a new ID "B" copy all fields, while "A"
                ' and "A" change nothing.
                myPreviousDataSource = myMdxQuery.DataSource

                'No datasource yet
                If myPreviousDataSource Is Nothing Then

                    Try

                        myMdxQuery.DataSourceID = MyReplaceDataSource.DataSourceID
                        myMdxQuery.DataSourceName = MyReplaceDataSource.DisplayName
                        myMdxQuery.ServerName = MyReplaceDataSource.ServerName
                        myMdxQuery.DatabaseName = MyReplaceDataSource.DatabaseName
                        myMdxQuery.CubeName = MyReplaceDataSource.CubeName

                        ' Exit Sub is reached only when all assignments succeed. If one throws,
                        ' the catch falls through to the next If, which is skipped because the
                        ' previous source is Nothing, so the fields set before the failure stay
                        ' changed.
                        Exit Sub

                    Catch myException As Exception

                    End Try

                End If

                'Different datasource
                If myPreviousDataSource IsNot Nothing AndAlso Not myPreviousDataSource.DataSourceID.Equals(MyReplaceDataSource.DataSourceID) Then

                    ' Matching IDs skip this block entirely, even if the new source has a
                    ' different server, database or cube name.
                    Try

                        myMdxQuery.DataSourceID = MyReplaceDataSource.DataSourceID
                        myMdxQuery.DataSourceName = MyReplaceDataSource.DisplayName
                        myMdxQuery.ServerName = MyReplaceDataSource.ServerName
                        myMdxQuery.DatabaseName = MyReplaceDataSource.DatabaseName
                        myMdxQuery.CubeName = MyReplaceDataSource.CubeName

                    Catch myException As Exception

                    End Try

                End If

            Case Me.Tag.GetType Is GetType(SqlQuery)

                ' The SQL branch copies ID, display name, server and database but no cube name,
                ' unlike the MDX, DAX and RankQuadrant branches.
                mySqlQuery = DirectCast(Me.Tag, SqlQuery)

                myPreviousDataSource = mySqlQuery.DataSource

                'No datasource yet
                If myPreviousDataSource Is Nothing Then

                    Try

                        mySqlQuery.DataSourceID = MyReplaceDataSource.DataSourceID
                        mySqlQuery.DataSourceName = MyReplaceDataSource.DisplayName
                        mySqlQuery.ServerName = MyReplaceDataSource.ServerName
                        mySqlQuery.DatabaseName = MyReplaceDataSource.DatabaseName

                        Exit Sub

                    Catch myException As Exception

                    End Try

                End If

                'Different datasource
                If myPreviousDataSource IsNot Nothing AndAlso Not myPreviousDataSource.DataSourceID.Equals(MyReplaceDataSource.DataSourceID) Then

                    Try

                        mySqlQuery.DataSourceID = MyReplaceDataSource.DataSourceID
                        mySqlQuery.DataSourceName = MyReplaceDataSource.DisplayName
                        mySqlQuery.ServerName = MyReplaceDataSource.ServerName
                        mySqlQuery.DatabaseName = MyReplaceDataSource.DatabaseName

                    Catch myException As Exception

                    End Try

                End If

            Case Me.Tag.GetType Is GetType(DAXQuery)

                ' Same two-step logic as the MDX branch, including the cube name.
                myDAXQuery = DirectCast(Me.Tag, DAXQuery)

                myPreviousDataSource = myDAXQuery.DataSource

                'No datasource yet
                If myPreviousDataSource Is Nothing Then

                    Try

                        myDAXQuery.DataSourceID = MyReplaceDataSource.DataSourceID
                        myDAXQuery.DataSourceName = MyReplaceDataSource.DisplayName
                        myDAXQuery.ServerName = MyReplaceDataSource.ServerName
                        myDAXQuery.DatabaseName = MyReplaceDataSource.DatabaseName
                        myDAXQuery.CubeName = MyReplaceDataSource.CubeName

                        Exit Sub

                    Catch myException As Exception

                    End Try

                End If

                'Different datasource
                If myPreviousDataSource IsNot Nothing AndAlso Not myPreviousDataSource.DataSourceID.Equals(MyReplaceDataSource.DataSourceID) Then

                    Try

                        myDAXQuery.DataSourceID = MyReplaceDataSource.DataSourceID
                        myDAXQuery.DataSourceName = MyReplaceDataSource.DisplayName
                        myDAXQuery.ServerName = MyReplaceDataSource.ServerName
                        myDAXQuery.DatabaseName = MyReplaceDataSource.DatabaseName
                        myDAXQuery.CubeName = MyReplaceDataSource.CubeName

                    Catch myException As Exception

                    End Try

                End If

            Case Me.Tag.GetType Is GetType(RankQuadrantQuery)

                ' Same logic as the MDX branch. Note that a SegmentationQuery tag, although
                ' DataSource reads from it, has no branch here and keeps its source.
                myRankQuadrantQuery = DirectCast(Me.Tag, RankQuadrantQuery)

                myPreviousDataSource = myRankQuadrantQuery.DataSource

                'No datasource yet
                If myPreviousDataSource Is Nothing Then

                    Try

                        myRankQuadrantQuery.DataSourceID = MyReplaceDataSource.DataSourceID
                        myRankQuadrantQuery.DataSourceName = MyReplaceDataSource.DisplayName
                        myRankQuadrantQuery.ServerName = MyReplaceDataSource.ServerName
                        myRankQuadrantQuery.DatabaseName = MyReplaceDataSource.DatabaseName
                        myRankQuadrantQuery.CubeName = MyReplaceDataSource.CubeName

                        Exit Sub

                    Catch myException As Exception

                    End Try

                End If

                'Different datasource
                If myPreviousDataSource IsNot Nothing AndAlso Not myPreviousDataSource.DataSourceID.Equals(MyReplaceDataSource.DataSourceID) Then

                    Try

                        myRankQuadrantQuery.DataSourceID = MyReplaceDataSource.DataSourceID
                        myRankQuadrantQuery.DataSourceName = MyReplaceDataSource.DisplayName
                        myRankQuadrantQuery.ServerName = MyReplaceDataSource.ServerName
                        myRankQuadrantQuery.DatabaseName = MyReplaceDataSource.DatabaseName
                        myRankQuadrantQuery.CubeName = MyReplaceDataSource.CubeName

                    Catch myException As Exception

                    End Try

                End If

        End Select

    End Sub

#End Region

#End Region

End Class
