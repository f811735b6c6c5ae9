' Rebuilds a solution's XML document from in-memory report sheets and linked parameters, writes it
' over the solution file, then resets the object's state from that file. The single method walks
' sheets, then their groups, then their panels. For each panel it writes the same common fields,
' then a block chosen by the panel's query type that holds the data source's connection details
' and empty command and axis placeholders. The new document replaces mvarDocument before the file
' is written. After the save, the file path goes to InitialiseRepository and ReportSheets is
' emptied; designer solutions also get a root Name attribute, a second save, and
' InitialiseDocument.
Imports Cydalio.Common
Imports System.IO
Imports System.Xml
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Reporting
Imports Cydalio.Reporting.ADOMD
Imports PowerPanels.Repositories

Partial Public Class SolutionFile
    Implements IToolTip, IBaseObject, IPanelDirection, IDocument

#Region "XML Methods"
    ''' <summary>
    ''' MyLinkedParameters may be Nothing or empty: in both cases the document still gets an empty
    ''' LinkedParameters element. MyComments may also be Nothing, which the Comments element stores
    ''' as an empty string. Every value written comes from the arguments and the objects they reach,
    ''' never from the document this replaces.
    ''' </summary>
    Public Sub ReCreateDocument(ByVal MyReportSheetTypes As ReportSheetTypes, ByVal MyLinkedParameters As LinkedParameters, ByVal MyComments As String, ByVal MyAllowCascading As Boolean)

        ' Any exception from here on is passed on to the caller from the Catch.
        ' By then mvarDocument has already been replaced, and the file may not have been
        ' written. For example, a Nothing MyReportSheetTypes or a data source whose File is
        ' Nothing stops the rebuild before anything is saved.
        ' The file object keeps the comments and cascading flag it writes, as its reading does.
        mvarComments = MyComments
        mvarAllowCascading = MyAllowCascading
        Try
            ' A fresh document is started on every call, so no element from an earlier load or
            ' rebuild survives in what gets saved.
            mvarDocument = New XmlDocument

            ' The declaration is built here, but it only joins the tree once the root element
            ' exists to insert it in front of.
            Dim xmlDec As XmlDeclaration = mvarDocument.CreateXmlDeclaration("1.0", "UTF-16", "")
            Dim xmlEle As XmlElement = mvarDocument.CreateElement("Root")
            mvarDocument.AppendChild(xmlEle)
            ' Inserting the declaration before the root makes it the first node, which an XML
            ' declaration must be. Appending it after the root would give an invalid document.
            mvarDocument.InsertBefore(xmlDec, xmlEle)

            ' Name and Description are always written empty here. For designer solutions, the name
            ' is carried later as an attribute on the root node.
            Me.PrepareDocElement(xmlEle, Nothing, "Name", Nothing, Nothing, String.Empty)
            Me.PrepareDocElement(xmlEle, Nothing, "Description", Nothing, Nothing, String.Empty)

            ' String.IsNullOrEmpty is true for Nothing as well as for an empty string. Both
            ' branches write a Comments element, so it is present whatever MyComments holds.
            If Not String.IsNullOrEmpty(MyComments) Then
                Me.PrepareDocElement(xmlEle, Nothing, "Comments", Nothing, Nothing, MyComments)
            Else
                Me.PrepareDocElement(xmlEle, Nothing, "Comments", Nothing, Nothing, String.Empty)
            End If

            ' Passes the Boolean itself; how it becomes element text is up to PrepareDocElement.
            Me.PrepareDocElement(xmlEle, Nothing, "AllowCascading", Nothing, Nothing, MyAllowCascading)

            ' The tree built below is nested as Root, ReportSheets, ReportSheet, ReportGroups,
            ' ReportGroup, ReportPanels, ReportPanel, with the type-specific block inside each
            ' panel.
            Dim xmlReportSheets As XmlElement = Me.GetDocElement(xmlEle, "ReportSheets")
            For Each RST As ReportSheetType In MyReportSheetTypes

                Dim xmlReportSheet As XmlElement = Me.GetDocElement(xmlReportSheets, "ReportSheet")

                ' A sheet's Type and Direction are written with ToString, whereas a panel's Type
                ' and Usage further down go through DeclaredName.
                Me.PrepareDocElement(xmlReportSheet, Nothing, "Name", Nothing, Nothing, RST.Text)
                Me.PrepareDocElement(xmlReportSheet, Nothing, "ID", Nothing, Nothing, RST.ID)
                Me.PrepareDocElement(xmlReportSheet, Nothing, "Type", Nothing, Nothing, RST.Type.ToString)
                Me.PrepareDocElement(xmlReportSheet, Nothing, "Direction", Nothing, Nothing, RST.Direction.ToString)

                ' The ReportGroups container is created even when a sheet has no groups, so an
                ' empty sheet still has the element.
                Dim xmlReportGroups As XmlElement = Me.GetDocElement(xmlReportSheet, "ReportGroups")
                For Each RGT As ReportGroupType In RST.ReportGroupTypes
                    Dim xmlReportGroup As XmlElement = Me.GetDocElement(xmlReportGroups, "ReportGroup")

                    ' A group's Name element is filled from RGT.ID, and no separate ID element is
                    ' written for groups, unlike sheets and panels.
                    Me.PrepareDocElement(xmlReportGroup, Nothing, "Name", Nothing, Nothing, RGT.ID)
                    Me.PrepareDocElement(xmlReportGroup, Nothing, "Lag", Nothing, Nothing, RGT.Lag)

                    ' As with groups, the ReportPanels container exists even when the group has no
                    ' panels.
                    Dim xmlReportPanels As XmlElement = Me.GetDocElement(xmlReportGroup, "ReportPanels")
                    For Each RPT As ReportPanelType In RGT.ReportPanelTypes
                        Dim xmlReportPanel As XmlElement = Me.GetDocElement(xmlReportPanels, "ReportPanel")

                        ' These six elements (Name, ID, PanelID, Type, Usage, Lag) are written for
                        ' every panel whatever its type. For example, a DAXQuery panel with no
                        ' data source ends up with only these six and no DAXQuery child.
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "Name", Nothing, Nothing, RPT.Text)
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "ID", Nothing, Nothing, RPT.ID)
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "PanelID", Nothing, Nothing, RPT.PanelID)
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "Type", Nothing, Nothing, DeclaredName(RPT.Type))
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "Usage", Nothing, Nothing, DeclaredName(RPT.QueryUsageMode))
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "Lag", Nothing, Nothing, RPT.Lag)

                        ' The data-backed cases need a non-Nothing DataSource of exact type
                        ' DataSource. WebBrowser and ReportViewer need none. Any query type not
                        ' listed gets only the common fields.
                        Select Case RPT.Type
                            Case QueryTypeEnum.DAXQuery

                                If Not RPT.DataSource Is Nothing Then
                                    ' GetType Is compares exact runtime types, so an object of a
                                    ' class derived from DataSource fails this test and the panel
                                    ' gets no query block.
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim DQ As DataSource = CType(RPT.DataSource, DataSource)
                                        ' The DAX block uses the element names DAXQuery and
                                        ' DaxConnection, spelled differently from the MdxQuery and
                                        ' MdxConnection names used in the MDX case.
                                        Dim xmlDAXQuery As XmlElement = Me.GetDocElement(xmlReportPanel, "DAXQuery")

                                        Dim daxConnection As XmlElement = Me.GetDocElement(xmlDAXQuery, "DaxConnection")
                                        ' DQ.Solution is dereferenced without a check, so a data
                                        ' source whose Solution is Nothing throws here and aborts
                                        ' the whole rebuild before the file is written.
                                        Me.PrepareDocElement(daxConnection, Nothing, "Solution", Nothing, Nothing, DQ.Solution.DisplayName)
                                        Me.PrepareDocElement(daxConnection, Nothing, "DataSource", Nothing, Nothing, DQ.DisplayName)
                                        Me.PrepareDocElement(daxConnection, Nothing, "DataSourceID", Nothing, Nothing, DQ.DataSourceID)
                                        Me.PrepareDocElement(daxConnection, Nothing, "Server", Nothing, Nothing, DQ.ServerName)
                                        Me.PrepareDocElement(daxConnection, Nothing, "Database", Nothing, Nothing, DQ.DatabaseName)
                                        Me.PrepareDocElement(daxConnection, Nothing, "Cube", Nothing, Nothing, DQ.CubeName)

                                        Dim daxCommand As XmlElement = Me.GetDocElement(xmlDAXQuery, "DaxCommand")
                                        ' Only connection details are carried over. The command
                                        ' text starts empty, as Original and Current placeholders.
                                        Me.PrepareDocElement(daxCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(daxCommand, Nothing, "Current", Nothing, Nothing, String.Empty)

                                    End If
                                End If

                            Case QueryTypeEnum.MDXQuery

                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim MQ As DataSource = CType(RPT.DataSource, DataSource)
                                        ' MDX panels get the fullest block: connection, a command
                                        ' split into seven empty parts, column and row axes, and
                                        ' filter and measure axes.
                                        Dim xmlMDXQuery As XmlElement = Me.GetDocElement(xmlReportPanel, "MdxQuery")
                                        Dim xmlMDXConnection As XmlElement = Me.GetDocElement(xmlMDXQuery, "MdxConnection")

                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "Solution", Nothing, Nothing, MQ.Solution.DisplayName)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "DataSource", Nothing, Nothing, MQ.DisplayName)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "DataSourceID", Nothing, Nothing, MQ.DataSourceID)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "Server", Nothing, Nothing, MQ.ServerName)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "Database", Nothing, Nothing, MQ.DatabaseName)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "Cube", Nothing, Nothing, MQ.CubeName)

                                        Dim xmlMDXCommand As XmlElement = Me.GetDocElement(xmlMDXQuery, "MdxCommand")

                                        ' The seven command parts are Original, Current, With,
                                        ' Select, From, Where and CellProperties, all empty at
                                        ' this point.
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Current", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "With", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Select", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "From", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Where", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "CellProperties", Nothing, Nothing, String.Empty)

                                        ' Column and row axes each get three children:
                                        ' AxisMembers, AxisFunctions and AxisHierarchies.
                                        Dim xmlColumnAxis As XmlElement = Me.GetDocElement(xmlMDXQuery, "ColumnAxis")
                                        Call PrepareDocElement(xmlColumnAxis, "AxisMembers")
                                        Call PrepareDocElement(xmlColumnAxis, "AxisFunctions")
                                        Call PrepareDocElement(xmlColumnAxis, "AxisHierarchies")

                                        Dim xmlRowAxis As XmlElement = Me.GetDocElement(xmlMDXQuery, "RowAxis")
                                        Call PrepareDocElement(xmlRowAxis, "AxisMembers")
                                        Call PrepareDocElement(xmlRowAxis, "AxisFunctions")
                                        Call PrepareDocElement(xmlRowAxis, "AxisHierarchies")

                                        ' Filter and measure axes take a single AxisMembers child
                                        ' each, through the three-argument overload, instead of
                                        ' the three children the column and row axes get.
                                        Call PrepareDocElement(xmlMDXQuery, "FilterAxis", "AxisMembers")
                                        Call PrepareDocElement(xmlMDXQuery, "MeasureAxis", "AxisMembers")

                                    End If
                                End If

                            Case QueryTypeEnum.KPIViewer

                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim KQ As DataSource = CType(RPT.DataSource, DataSource)
                                        ' The KPI block is named after the KPIViewer type and
                                        ' reuses the MdxConnection element name. It has a
                                        ' connection only, with no command or axis elements.
                                        Dim xmlKPIViewer As XmlElement = Me.GetDocElement(xmlReportPanel, GetType(KPIViewer).Name)
                                        Dim xmlKPIConnection As XmlElement = Me.GetDocElement(xmlKPIViewer, "MdxConnection")

                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "Solution", Nothing, Nothing, KQ.Solution.DisplayName)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "DataSource", Nothing, Nothing, KQ.DisplayName)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "DataSourceID", Nothing, Nothing, KQ.DataSourceID)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "Server", Nothing, Nothing, KQ.ServerName)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "Database", Nothing, Nothing, KQ.DatabaseName)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "Cube", Nothing, Nothing, KQ.CubeName)

                                    End If
                                End If

                            Case QueryTypeEnum.WebBrowser

                                ' Browser panels need no data source, so this block is written
                                ' whatever RPT.DataSource holds, with an empty URL.
                                Dim xmlWebBrowser As XmlElement = Me.GetDocElement(xmlReportPanel, GetType(WebBrowser).Name)

                                Me.PrepareDocElement(xmlWebBrowser, Nothing, "URL", Nothing, Nothing, String.Empty)

                            Case QueryTypeEnum.ReportViewer

                                ' Report viewer panels also skip the data-source check and get
                                ' empty ServerUrl and Path elements.
                                Dim xmlReportViewer As XmlElement = Me.GetDocElement(xmlReportPanel, GetType(ReportViewer).Name)

                                Me.PrepareDocElement(xmlReportViewer, Nothing, "ServerUrl", Nothing, Nothing, String.Empty)
                                Me.PrepareDocElement(xmlReportViewer, Nothing, "Path", Nothing, Nothing, String.Empty)

                            Case QueryTypeEnum.MSSQLQuery

                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim SQ As DataSource = CType(RPT.DataSource, DataSource)
                                        ' The SQL block writes five connection fields: no Cube
                                        ' element, unlike the OLAP-based cases.
                                        Dim xmlSqlQuery As XmlElement = Me.GetDocElement(xmlReportPanel, "SqlQuery")

                                        Dim xmlSqlConnection As XmlElement = Me.GetDocElement(xmlSqlQuery, "SqlConnection")

                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "Solution", Nothing, Nothing, SQ.Solution.DisplayName)
                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "DataSource", Nothing, Nothing, SQ.DisplayName)
                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "DataSourceID", Nothing, Nothing, SQ.DataSourceID)
                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "Server", Nothing, Nothing, SQ.ServerName)
                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "Database", Nothing, Nothing, SQ.DatabaseName)

                                        Dim xmlSqlCommand As XmlElement = Me.GetDocElement(xmlSqlQuery, "SqlCommand")

                                        Me.PrepareDocElement(xmlSqlCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlSqlCommand, Nothing, "Current", Nothing, Nothing, String.Empty)

                                    End If
                                End If

                            Case QueryTypeEnum.SegmentationQuery

                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim MySegmentationSource As DataSource = CType(RPT.DataSource, DataSource)
                                        ' A segmentation block has the same layout as the MDX one,
                                        ' including the MdxConnection and MdxCommand names, but
                                        ' its outer element is named after the SegmentationQuery
                                        ' type.
                                        Dim xmlSegmentationQuery As XmlElement = Me.GetDocElement(xmlReportPanel, GetType(SegmentationQuery).Name)

                                        Dim MySegmentationConnection As XmlElement = Me.GetDocElement(xmlSegmentationQuery, "MdxConnection")

                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "Solution", Nothing, Nothing, MySegmentationSource.Solution.DisplayName)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "DataSource", Nothing, Nothing, MySegmentationSource.DisplayName)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "DataSourceID", Nothing, Nothing, MySegmentationSource.DataSourceID)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "Server", Nothing, Nothing, MySegmentationSource.ServerName)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "Database", Nothing, Nothing, MySegmentationSource.DatabaseName)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "Cube", Nothing, Nothing, MySegmentationSource.CubeName)

                                        Dim xmlMDXCommand As XmlElement = Me.GetDocElement(xmlSegmentationQuery, "MdxCommand")

                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Current", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "With", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Select", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "From", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Where", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "CellProperties", Nothing, Nothing, String.Empty)

                                        Dim xmlColumnAxis As XmlElement = Me.GetDocElement(xmlSegmentationQuery, "ColumnAxis")
                                        Call PrepareDocElement(xmlColumnAxis, "AxisMembers")
                                        Call PrepareDocElement(xmlColumnAxis, "AxisFunctions")
                                        Call PrepareDocElement(xmlColumnAxis, "AxisHierarchies")

                                        Dim xmlRowAxis As XmlElement = Me.GetDocElement(xmlSegmentationQuery, "RowAxis")
                                        Call PrepareDocElement(xmlRowAxis, "AxisMembers")
                                        Call PrepareDocElement(xmlRowAxis, "AxisFunctions")
                                        Call PrepareDocElement(xmlRowAxis, "AxisHierarchies")

                                        Call PrepareDocElement(xmlSegmentationQuery, "FilterAxis", "AxisMembers")
                                        Call PrepareDocElement(xmlSegmentationQuery, "MeasureAxis", "AxisMembers")

                                    End If
                                End If

                            Case QueryTypeEnum.RankQuadrantQuery

                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim MyRankQuadrantSource As DataSource = CType(RPT.DataSource, DataSource)
                                        ' A rank-quadrant block repeats the MDX layout as well,
                                        ' under an outer element named after the RankQuadrantQuery
                                        ' type.
                                        Dim xmlRankQuadrantQuery As XmlElement = Me.GetDocElement(xmlReportPanel, GetType(RankQuadrantQuery).Name)

                                        Dim MyRankQuadrantConnection As XmlElement = Me.GetDocElement(xmlRankQuadrantQuery, "MdxConnection")

                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "Solution", Nothing, Nothing, MyRankQuadrantSource.Solution.DisplayName)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "DataSource", Nothing, Nothing, MyRankQuadrantSource.DisplayName)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "DataSourceID", Nothing, Nothing, MyRankQuadrantSource.DataSourceID)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "Server", Nothing, Nothing, MyRankQuadrantSource.ServerName)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "Database", Nothing, Nothing, MyRankQuadrantSource.DatabaseName)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "Cube", Nothing, Nothing, MyRankQuadrantSource.CubeName)

                                        Dim xmlMDXCommand As XmlElement = Me.GetDocElement(xmlRankQuadrantQuery, "MdxCommand")

                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Current", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "With", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Select", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "From", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Where", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "CellProperties", Nothing, Nothing, String.Empty)

                                        Dim xmlColumnAxis As XmlElement = Me.GetDocElement(xmlRankQuadrantQuery, "ColumnAxis")
                                        Call PrepareDocElement(xmlColumnAxis, "AxisMembers")
                                        Call PrepareDocElement(xmlColumnAxis, "AxisFunctions")
                                        Call PrepareDocElement(xmlColumnAxis, "AxisHierarchies")

                                        Dim xmlRowAxis As XmlElement = Me.GetDocElement(xmlRankQuadrantQuery, "RowAxis")
                                        Call PrepareDocElement(xmlRowAxis, "AxisMembers")
                                        Call PrepareDocElement(xmlRowAxis, "AxisFunctions")
                                        Call PrepareDocElement(xmlRowAxis, "AxisHierarchies")

                                        Call PrepareDocElement(xmlRankQuadrantQuery, "FilterAxis", "AxisMembers")
                                        Call PrepareDocElement(xmlRankQuadrantQuery, "MeasureAxis", "AxisMembers")

                                    End If
                                End If

                        End Select


                    Next

                Next

            Next


            ' The element name comes from the type name, so renaming the LinkedParameters class
            ' changes what is written to the file.
            Dim xmlParameters As XmlElement = Me.GetDocElement(xmlEle, GetType(LinkedParameters).Name)

            ' Each top-level parameter writes only its ID; no other property of a parameter is
            ' stored.
            If (Not MyLinkedParameters Is Nothing) AndAlso (MyLinkedParameters.Count > 0) Then
                For Each LPT As LinkedParameter In MyLinkedParameters
                    Dim xmlParameter As XmlElement = Me.GetDocElement(xmlParameters, GetType(LinkedParameter).Name)

                    Me.PrepareDocElement(xmlParameter, Nothing, "ID", Nothing, Nothing, LPT.ID)

                    '// Add child nodes in case the parameter is hierarchical
                    If (Not LPT.LinkedParameters Is Nothing) AndAlso (LPT.LinkedParameters.Count > 0) Then
                        ' Only one level of nesting is written. A child's own LinkedParameters are
                        ' not visited, so grandchildren do not appear in the file.
                        Dim xmlChildParameters As XmlElement = Me.GetDocElement(xmlParameter, GetType(LinkedParameters).Name)
                        For Each xChild As LinkedParameter In LPT.LinkedParameters
                            Dim xmlChildParameter As XmlElement = Me.GetDocElement(xmlChildParameters, GetType(LinkedParameter).Name)
                            Me.PrepareDocElement(xmlChildParameter, Nothing, "ID", Nothing, Nothing, xChild.ID)
                        Next
                    End If

                Next

            End If

            ' False makes the writer overwrite any existing file instead of appending to it.
            ' XmlDocument.Save on a TextWriter writes the writer's encoding, UTF-8 here, in the
            ' output declaration.
            Dim objStreamWriter As New StreamWriter(Me.FullName, False, System.Text.Encoding.UTF8)
            ' If Save throws, Finally still closes the writer before the exception reaches the
            ' outer Catch. The file may then be left partly written.
            Try
                mvarDocument.Save(objStreamWriter)
            Finally
                If Not objStreamWriter Is Nothing Then
                    objStreamWriter.Close()
                End If
            End Try

            ' The FileInfo is taken only after the writer is closed, so it describes the file as
            ' just written.
            Dim fiSolution As New FileInfo(Me.FullName)

            ' The repository is initialised from the new file before the sheets are cleared and,
            ' for designer solutions, before the document is reloaded.
            InitialiseRepository(fiSolution)

            ' The sheets are emptied, so they are read again from the document just written;
            ' none held before this call remains.
            Me.ReportSheets.Clear()

            ' Only designer solutions get the root Name attribute, the second save and the reload.
            ' For the rest, the method ends after the sheets are cleared.
            If Me.IsDesignerSolution Then

                ' xmlEle is reused here to hold whatever RootNode returns, no longer the root
                ' built above.
                xmlEle = Me.RootNode
                If Not (xmlEle Is Nothing) Then
                    ' When RootNode yields an element, the solution's Name is set as an attribute
                    ' and the document is saved again by path. If it yields Nothing, nothing is
                    ' saved a second time.
                    xmlEle.SetAttribute("Name", Me.Name)
                    mvarDocument.Save(Me.FullName)
                End If

                ' The parameters are emptied before LoadDocument runs, so nothing they held
                ' before this call remains in them.
                Me.LinkedParameters.Clear()
                ' Called last, after the sheets and parameters have both been emptied, so the
                ' reload starts from empty collections.
                Call Me.InitialiseDocument()

            End If

        Catch ex As Exception
            ' Throw with no argument passes the same exception on with its original stack trace.
            Throw
        End Try

    End Sub
#End Region

End Class
