' Builds a fresh solution definition in the shared mvarDocument field as an XML tree and writes it
' to disk. The tree holds root settings, then each report sheet with its groups and panels, then a
' two-level list of linked parameters. Each panel gets an empty query skeleton whose layout
' depends on its query type, and the connection details are filled in from the panel's DataSource.
' The order is fixed: build the tree, save it, hand the file to InitialiseRepository, and only
' then, for designer solutions, stamp the name, save again and reload.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Common.Functions
Imports Cydalio.OlapServer
Imports BaseBusinessObjectType = Cydalio.Common.BaseBusinessObjectType
Imports ReportSheetType = Cydalio.Solutions.ReportSheetType
Imports ReportSheetTypes = Cydalio.Solutions.ReportSheetTypes
Imports ReportGroupType = Cydalio.Solutions.ReportGroupType
Imports ReportSheetGroupTypes = Cydalio.Solutions.ReportGroupTypes
Imports ReportPanelType = Cydalio.Solutions.ReportPanelType
Imports ReportPanelTypes = Cydalio.Solutions.ReportPanelTypes
Imports LinkedParameter = Cydalio.Solutions.LinkedParameter
Imports LinkedParameters = Cydalio.Solutions.LinkedParameters
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions.ReportPanelTypeEnum
Imports Cydalio.Solutions.DisplayStateEnum
Imports Cydalio.Solutions.ReportPanelDirectionEnum
Imports Cydalio.Solutions.ReportSheetDirectionEnum
Imports Cydalio.Solutions.QueryTypeEnum
Imports Cydalio.Solutions.ReportSheetTypeEnum
Imports Cydalio.Reporting
Imports DataSource = Cydalio.Solutions.DataSource

Partial Public Class SolutionFile
    Implements Cydalio.Common.IToolTip, IBaseObject, Cydalio.Common.IPanelDirection
    Implements IDocument

#Region "Methods - Private"

#Region "Methods - Private Create"

    ''' <summary>
    ''' Builds the whole solution definition as XML in mvarDocument, writes it to MyFileName,
    ''' registers the file and, when IsDesignerSolution is set, saves again with the solution name
    ''' stamped in. MyReportSheetTypes is walked without a null check. MyLinkedParameters may be
    ''' Nothing or empty, and an empty LinkedParameters element is written in that case.
    ''' </summary>
    Private Sub CreateDocument(ByVal MyFileName As String, ByVal MyReportSheetTypes As ReportSheetTypes, ByVal MyLinkedParameters As LinkedParameters, ByVal MyComments As String, ByVal MyAllowCascading As Boolean)
        ' Any exception from building, saving or the follow-up initialisation calls leaves this
        ' method through the bare Throw below. If it fails partway, mvarDocument may hold a partly
        ' built tree, and MyFileName may already have been overwritten.
        Try
            ' A new XmlDocument replaces whatever mvarDocument held before. Every element created
            ' below belongs to this instance, so it must exist before any CreateElement or helper
            ' call.
            mvarDocument = New XmlDocument()

            ' The declaration names UTF-16 to match the Encoding.Unicode writer used for the first
            ' save. XmlDocument.Save(String) in the designer step also takes its encoding from
            ' this declaration, so both saves produce UTF-16.
            Dim mvarXmlDeclaration As XmlDeclaration = mvarDocument.CreateXmlDeclaration("1.0", "UTF-16", "")
            ' Element variables are reused on every loop pass. Each one is reassigned before use,
            ' so a value from an earlier sheet, group or panel never carries over.
            Dim mvarRootElement As XmlElement
            Dim mvarLinkedParametersElement As XmlElement
            Dim mvarReportSheetTypesElement As XmlElement
            Dim mvarReportSheetTypeElement As XmlElement
            Dim mvarReportGroupTypesElement As XmlElement
            Dim mvarReportGroupTypeElement As XmlElement
            Dim mvarReportPanelTypesElement As XmlElement
            Dim mvarReportPanelTypeElement As XmlElement
            Dim mvarLinkedParameterElement As XmlElement
            Dim mvarLinkedParametersType As XmlElement
            Dim mvarLinkedParameterType As XmlElement

            ' Query, connection, command and axis variables are filled only inside the Select Case
            ' branches that need them.
            Dim mvarQueryElement As XmlElement
            Dim mvarConnectionElement As XmlElement
            Dim mvarCommandElement As XmlElement
            Dim mvarAxisElement As XmlElement

            ' These loop variables hold the sheet, group, panel and linked-parameter objects being
            ' turned into XML. mvarPanelDataSource holds the panel's DataSource after the
            ' exact-type check.
            Dim mvarReportSheetType As ReportSheetType
            Dim mvarReportGroupType As ReportGroupType
            Dim mvarReportPanelType As ReportPanelType
            Dim mvarLinkedParameter As LinkedParameter
            Dim mvarChildLinkedParameter As LinkedParameter
            Dim mvarPanelDataSource As DataSource

            Dim mvarQueryType As QueryTypeEnum

            ' The root is appended first because InsertBefore below needs an existing reference
            ' node to place the declaration in front of it.
            mvarRootElement = mvarDocument.CreateElement("Root")
            mvarDocument.AppendChild(mvarRootElement)

            ' Inserting before the root makes the declaration the document's first node, which
            ' XmlDocument requires of an XML declaration.
            mvarDocument.InsertBefore(mvarXmlDeclaration, mvarRootElement)
            ' Name and Description are always written empty at creation time. For designer
            ' solutions, the real solution name goes on an attribute of Root later, not into this
            ' element.
            PrepareDocElement(mvarRootElement, Nothing, "Name", Nothing, Nothing, String.Empty)
            PrepareDocElement(mvarRootElement, Nothing, "Description", Nothing, Nothing, String.Empty)
            ' Both branches write a Comments element, so it is always present. Nothing and an
            ' empty string both come out as an empty element.
            If Not String.IsNullOrEmpty(MyComments) Then
                PrepareDocElement(mvarRootElement, Nothing, "Comments", Nothing, Nothing, MyComments)
            Else
                PrepareDocElement(mvarRootElement, Nothing, "Comments", Nothing, Nothing, String.Empty)
            End If
            ' CStr of a Boolean gives the text True or False, and that text is what the file
            ' stores.
            PrepareDocElement(mvarRootElement, Nothing, "AllowCascading", Nothing, Nothing, CStr(MyAllowCascading))
            ' The ReportSheets container is written even when there are no sheets, so an empty
            ' collection yields an empty ReportSheets element.
            mvarReportSheetTypesElement = GetDocElement(mvarRootElement, "ReportSheets")

            ' Sheets, groups and panels are written in the enumeration order of their collections.
            ' That order becomes the element order in the file.
            For Each mvarReportSheetType In MyReportSheetTypes
                mvarReportSheetTypeElement = GetDocElement(mvarReportSheetTypesElement, "ReportSheet")

                ' The sheet's Name comes from its ToString, while ID, Type and Direction are
                ' written with ToString on those values.
                PrepareDocElement(mvarReportSheetTypeElement, Nothing, "Name", Nothing, Nothing, mvarReportSheetType.ToString)
                PrepareDocElement(mvarReportSheetTypeElement, Nothing, "ID", Nothing, Nothing, mvarReportSheetType.ID.ToString)
                PrepareDocElement(mvarReportSheetTypeElement, Nothing, "Type", Nothing, Nothing, mvarReportSheetType.Type.ToString)
                PrepareDocElement(mvarReportSheetTypeElement, Nothing, "Direction", Nothing, Nothing, mvarReportSheetType.Direction.ToString)

                mvarReportGroupTypesElement = GetDocElement(mvarReportSheetTypeElement, "ReportGroups")
                ' Each group's ReportPanelTypes is also walked without a null check, so a group or
                ' sheet with Nothing in its collection stops the whole method with an exception.
                For Each mvarReportGroupType In mvarReportSheetType.ReportGroupTypes
                    mvarReportGroupTypeElement = GetDocElement(mvarReportGroupTypesElement, "ReportGroup")

                    ' The group element's Name is taken from the group's ID value. No separate ID
                    ' element is written for groups.
                    PrepareDocElement(mvarReportGroupTypeElement, Nothing, "Name", Nothing, Nothing, mvarReportGroupType.ID)
                    PrepareDocElement(mvarReportGroupTypeElement, Nothing, "Lag", Nothing, Nothing, mvarReportGroupType.Lag.ToString)

                    ' A ReportPanels container is created for each group even if the group has no
                    ' panels.
                    mvarReportPanelTypesElement = GetDocElement(mvarReportGroupTypeElement, "ReportPanels")
                    For Each mvarReportPanelType In mvarReportGroupType.ReportPanelTypes
                        mvarReportPanelTypeElement = GetDocElement(mvarReportPanelTypesElement, "ReportPanel")

                        PrepareDocElement(mvarReportPanelTypeElement, Nothing, "Name", Nothing, Nothing, mvarReportPanelType.Text)
                        PrepareDocElement(mvarReportPanelTypeElement, Nothing, "ID", Nothing, Nothing, mvarReportPanelType.ID.ToString)
                        PrepareDocElement(mvarReportPanelTypeElement, Nothing, "PanelID", Nothing, Nothing, mvarReportPanelType.PanelID)
                        ' Type and Usage are written through DeclaredName rather than ToString,
                        ' unlike the sheet-level Type and Direction above.
                        PrepareDocElement(mvarReportPanelTypeElement, Nothing, "Type", Nothing, Nothing, DeclaredName(mvarReportPanelType.Type))
                        PrepareDocElement(mvarReportPanelTypeElement, Nothing, "Usage", Nothing, Nothing, DeclaredName(mvarReportPanelType.QueryUsageMode))
                        PrepareDocElement(mvarReportPanelTypeElement, Nothing, "Lag", Nothing, Nothing, mvarReportPanelType.Lag.ToString)

                        ' The panel's Type picks which query skeleton goes under the panel
                        ' element. A Type that matches none of the listed cases gets only the
                        ' common elements written above.
                        Select Case mvarReportPanelType.Type
                            Case QueryTypeEnum.MSSQLQuery
                                ' For every case except WebBrowser and ReportViewer, a panel whose
                                ' DataSource is Nothing gets no query element at all.
                                If mvarReportPanelType.DataSource IsNot Nothing Then
                                    ' This is an exact runtime type match, not a TypeOf test. A
                                    ' DataSource subclass instance fails it, and no query block is
                                    ' written for that panel.
                                    If mvarReportPanelType.DataSource.GetType Is GetType(DataSource) Then
                                        mvarPanelDataSource = CType(mvarReportPanelType.DataSource, DataSource)
                                        ' SQL panels get a SqlQuery element with a connection
                                        ' block that has no Cube, and a command block with empty
                                        ' Original and Current.
                                        mvarQueryElement = GetDocElement(mvarReportPanelTypeElement, "SqlQuery")

                                        mvarConnectionElement = GetDocElement(mvarQueryElement, "SqlConnection")
                                        ' mvarPanelDataSource.Solution is dereferenced without a
                                        ' check. A DataSource with no Solution throws here, and
                                        ' the same applies in every branch that writes connection
                                        ' details.
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Solution", Nothing, Nothing, mvarPanelDataSource.Solution.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSource", Nothing, Nothing, mvarPanelDataSource.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSourceID", Nothing, Nothing, mvarPanelDataSource.DataSourceID)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Server", Nothing, Nothing, mvarPanelDataSource.ServerName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Database", Nothing, Nothing, mvarPanelDataSource.DatabaseName)

                                        ' Command texts start empty. Only the element structure is
                                        ' laid down at creation.
                                        mvarCommandElement = GetDocElement(mvarQueryElement, "SqlCommand")
                                        PrepareDocElement(mvarCommandElement, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Current", Nothing, Nothing, String.Empty)
                                    End If
                                End If

                            ' MDX panels get the fullest skeleton: a connection with Cube, a
                            ' command split into empty parts, and four axes. SegmentationQuery and
                            ' RankQuadrantQuery below repeat this exact layout under a different
                            ' wrapper name, so a change to one should be mirrored in the others.
                            Case QueryTypeEnum.MDXQuery
                                If mvarReportPanelType.DataSource IsNot Nothing Then
                                    If mvarReportPanelType.DataSource.GetType Is GetType(DataSource) Then
                                        mvarPanelDataSource = CType(mvarReportPanelType.DataSource, DataSource)
                                        ' The wrapper here is the literal MdxQuery. The
                                        ' Segmentation and RankQuadrant wrappers use their type
                                        ' names instead.
                                        mvarQueryElement = GetDocElement(mvarReportPanelTypeElement, "MdxQuery")

                                        mvarConnectionElement = GetDocElement(mvarQueryElement, "MdxConnection")
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Solution", Nothing, Nothing, mvarPanelDataSource.Solution.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSource", Nothing, Nothing, mvarPanelDataSource.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSourceID", Nothing, Nothing, mvarPanelDataSource.DataSourceID)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Server", Nothing, Nothing, mvarPanelDataSource.ServerName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Database", Nothing, Nothing, mvarPanelDataSource.DatabaseName)
                                        ' Cube appears in the MDX, DAX, KPI, Segmentation and
                                        ' RankQuadrant connections, but not in the SQL connection.
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Cube", Nothing, Nothing, mvarPanelDataSource.CubeName)

                                        ' Besides Original and Current, the MDX command gets empty
                                        ' With, Select, From, Where and CellProperties elements.
                                        mvarCommandElement = GetDocElement(mvarQueryElement, "MdxCommand")
                                        PrepareDocElement(mvarCommandElement, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Current", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "With", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Select", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "From", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Where", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "CellProperties", Nothing, Nothing, String.Empty)

                                        ' Column and Row axes are each built as a container with
                                        ' three children added by the two-argument overload.
                                        mvarAxisElement = GetDocElement(mvarQueryElement, "ColumnAxis")
                                        PrepareDocElement(mvarAxisElement, "AxisMembers")
                                        PrepareDocElement(mvarAxisElement, "AxisFunctions")
                                        PrepareDocElement(mvarAxisElement, "AxisHierarchies")

                                        mvarAxisElement = GetDocElement(mvarQueryElement, "RowAxis")
                                        PrepareDocElement(mvarAxisElement, "AxisMembers")
                                        PrepareDocElement(mvarAxisElement, "AxisFunctions")
                                        PrepareDocElement(mvarAxisElement, "AxisHierarchies")

                                        ' Filter and Measure axes use the three-argument overload
                                        ' on the query element with only AxisMembers, so they get
                                        ' no AxisFunctions or AxisHierarchies entries.
                                        PrepareDocElement(mvarQueryElement, "FilterAxis", "AxisMembers")
                                        PrepareDocElement(mvarQueryElement, "MeasureAxis", "AxisMembers")
                                    End If
                                End If

                            ' DAX panels reuse the connection layout with Cube, but their command
                            ' holds only Original and Current.
                            Case QueryTypeEnum.DAXQuery
                                If mvarReportPanelType.DataSource IsNot Nothing Then
                                    If mvarReportPanelType.DataSource.GetType Is GetType(DataSource) Then
                                        mvarPanelDataSource = CType(mvarReportPanelType.DataSource, DataSource)
                                        mvarQueryElement = GetDocElement(mvarReportPanelTypeElement, "DAXQuery")

                                        mvarConnectionElement = GetDocElement(mvarQueryElement, "DaxConnection")
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Solution", Nothing, Nothing, mvarPanelDataSource.Solution.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSource", Nothing, Nothing, mvarPanelDataSource.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSourceID", Nothing, Nothing, mvarPanelDataSource.DataSourceID)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Server", Nothing, Nothing, mvarPanelDataSource.ServerName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Database", Nothing, Nothing, mvarPanelDataSource.DatabaseName)
                                        ' The Cube element is written even for DAX, using the same
                                        ' CubeName property as the MDX branches.
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Cube", Nothing, Nothing, mvarPanelDataSource.CubeName)

                                        mvarCommandElement = GetDocElement(mvarQueryElement, "DaxCommand")
                                        PrepareDocElement(mvarCommandElement, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Current", Nothing, Nothing, String.Empty)
                                    End If
                                End If

                            ' WebBrowser and ReportViewer panels never read DataSource, so their
                            ' skeleton is written even when it is Nothing.
                            Case QueryTypeEnum.WebBrowser
                                ' The element name is the WebBrowser type's Name, so renaming that
                                ' type changes the element name written to new files.
                                mvarQueryElement = GetDocElement(mvarReportPanelTypeElement, GetType(WebBrowser).Name)
                                PrepareDocElement(mvarQueryElement, Nothing, "URL", Nothing, Nothing, String.Empty)

                            ' ReportViewer panels get empty ServerUrl and Path elements under an
                            ' element named after the ReportViewer type.
                            Case QueryTypeEnum.ReportViewer
                                mvarQueryElement = GetDocElement(mvarReportPanelTypeElement, GetType(ReportViewer).Name)
                                PrepareDocElement(mvarQueryElement, Nothing, "ServerUrl", Nothing, Nothing, String.Empty)
                                PrepareDocElement(mvarQueryElement, Nothing, "Path", Nothing, Nothing, String.Empty)

                            ' KPIViewer panels get only a connection block. No command and no axes
                            ' are written for them.
                            Case QueryTypeEnum.KPIViewer
                                If mvarReportPanelType.DataSource IsNot Nothing Then
                                    If mvarReportPanelType.DataSource.GetType Is GetType(DataSource) Then
                                        mvarPanelDataSource = CType(mvarReportPanelType.DataSource, DataSource)
                                        mvarQueryElement = GetDocElement(mvarReportPanelTypeElement, GetType(KPIViewer).Name)

                                        ' The KPI connection element is named MdxConnection, the
                                        ' same name the MDX-style branches use.
                                        mvarConnectionElement = GetDocElement(mvarQueryElement, "MdxConnection")
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Solution", Nothing, Nothing, mvarPanelDataSource.Solution.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSource", Nothing, Nothing, mvarPanelDataSource.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSourceID", Nothing, Nothing, mvarPanelDataSource.DataSourceID)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Server", Nothing, Nothing, mvarPanelDataSource.ServerName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Database", Nothing, Nothing, mvarPanelDataSource.DatabaseName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Cube", Nothing, Nothing, mvarPanelDataSource.CubeName)
                                    End If
                                End If

                            ' The SegmentationQuery wrapper is named after the SegmentationQuery
                            ' type. Everything inside it matches the MDX branch.
                            Case QueryTypeEnum.SegmentationQuery
                                If mvarReportPanelType.DataSource IsNot Nothing Then
                                    If mvarReportPanelType.DataSource.GetType Is GetType(DataSource) Then
                                        mvarPanelDataSource = CType(mvarReportPanelType.DataSource, DataSource)
                                        mvarQueryElement = GetDocElement(mvarReportPanelTypeElement, GetType(SegmentationQuery).Name)

                                        mvarConnectionElement = GetDocElement(mvarQueryElement, "MdxConnection")
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Solution", Nothing, Nothing, mvarPanelDataSource.Solution.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSource", Nothing, Nothing, mvarPanelDataSource.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSourceID", Nothing, Nothing, mvarPanelDataSource.DataSourceID)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Server", Nothing, Nothing, mvarPanelDataSource.ServerName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Database", Nothing, Nothing, mvarPanelDataSource.DatabaseName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Cube", Nothing, Nothing, mvarPanelDataSource.CubeName)

                                        mvarCommandElement = GetDocElement(mvarQueryElement, "MdxCommand")
                                        PrepareDocElement(mvarCommandElement, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Current", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "With", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Select", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "From", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Where", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "CellProperties", Nothing, Nothing, String.Empty)

                                        mvarAxisElement = GetDocElement(mvarQueryElement, "ColumnAxis")
                                        PrepareDocElement(mvarAxisElement, "AxisMembers")
                                        PrepareDocElement(mvarAxisElement, "AxisFunctions")
                                        PrepareDocElement(mvarAxisElement, "AxisHierarchies")

                                        mvarAxisElement = GetDocElement(mvarQueryElement, "RowAxis")
                                        PrepareDocElement(mvarAxisElement, "AxisMembers")
                                        PrepareDocElement(mvarAxisElement, "AxisFunctions")
                                        PrepareDocElement(mvarAxisElement, "AxisHierarchies")

                                        PrepareDocElement(mvarQueryElement, "FilterAxis", "AxisMembers")
                                        PrepareDocElement(mvarQueryElement, "MeasureAxis", "AxisMembers")
                                    End If
                                End If

                            ' The RankQuadrantQuery wrapper is named after its type. The inner
                            ' layout is again identical to the MDX branch.
                            Case QueryTypeEnum.RankQuadrantQuery
                                If mvarReportPanelType.DataSource IsNot Nothing Then
                                    If mvarReportPanelType.DataSource.GetType Is GetType(DataSource) Then
                                        mvarPanelDataSource = CType(mvarReportPanelType.DataSource, DataSource)
                                        mvarQueryElement = GetDocElement(mvarReportPanelTypeElement, GetType(RankQuadrantQuery).Name)

                                        mvarConnectionElement = GetDocElement(mvarQueryElement, "MdxConnection")
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Solution", Nothing, Nothing, mvarPanelDataSource.Solution.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSource", Nothing, Nothing, mvarPanelDataSource.DisplayName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "DataSourceID", Nothing, Nothing, mvarPanelDataSource.DataSourceID)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Server", Nothing, Nothing, mvarPanelDataSource.ServerName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Database", Nothing, Nothing, mvarPanelDataSource.DatabaseName)
                                        PrepareDocElement(mvarConnectionElement, Nothing, "Cube", Nothing, Nothing, mvarPanelDataSource.CubeName)

                                        mvarCommandElement = GetDocElement(mvarQueryElement, "MdxCommand")
                                        PrepareDocElement(mvarCommandElement, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Current", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "With", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Select", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "From", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "Where", Nothing, Nothing, String.Empty)
                                        PrepareDocElement(mvarCommandElement, Nothing, "CellProperties", Nothing, Nothing, String.Empty)

                                        mvarAxisElement = GetDocElement(mvarQueryElement, "ColumnAxis")
                                        PrepareDocElement(mvarAxisElement, "AxisMembers")
                                        PrepareDocElement(mvarAxisElement, "AxisFunctions")
                                        PrepareDocElement(mvarAxisElement, "AxisHierarchies")

                                        mvarAxisElement = GetDocElement(mvarQueryElement, "RowAxis")
                                        PrepareDocElement(mvarAxisElement, "AxisMembers")
                                        PrepareDocElement(mvarAxisElement, "AxisFunctions")
                                        PrepareDocElement(mvarAxisElement, "AxisHierarchies")

                                        PrepareDocElement(mvarQueryElement, "FilterAxis", "AxisMembers")
                                        PrepareDocElement(mvarQueryElement, "MeasureAxis", "AxisMembers")
                                    End If
                                End If
                        End Select
                    Next
                Next
            Next

            ' The element names for the parameter list and its entries come from the
            ' LinkedParameters and LinkedParameter type names.
            mvarLinkedParametersElement = GetDocElement(mvarRootElement, GetType(LinkedParameters).Name)

            ' The outer container is written regardless, but its children are added only when the
            ' collection exists and has at least one item.
            If MyLinkedParameters IsNot Nothing AndAlso MyLinkedParameters.Count > 0 Then
                For Each mvarLinkedParameter In MyLinkedParameters
                    mvarLinkedParameterElement = GetDocElement(mvarLinkedParametersElement, GetType(LinkedParameter).Name)

                    PrepareDocElement(mvarLinkedParameterElement, Nothing, "ID", Nothing, Nothing, mvarLinkedParameter.ID.ToString)

                    ' Only two levels are written. A child's own LinkedParameters are never
                    ' visited, and a parameter with no children gets no inner container. For
                    ' example, a parameter with ID 5 and children 7 and 9 yields one
                    ' LinkedParameter with ID 5 and an inner list holding IDs 7 and 9.
                    If mvarLinkedParameter.LinkedParameters IsNot Nothing AndAlso mvarLinkedParameter.LinkedParameters.Count > 0 Then
                        mvarLinkedParametersType = GetDocElement(mvarLinkedParameterElement, GetType(LinkedParameters).Name)

                        ' For child entries only the ID is stored. No further child data is
                        ' written.
                        For Each mvarChildLinkedParameter In mvarLinkedParameter.LinkedParameters
                            mvarLinkedParameterType = GetDocElement(mvarLinkedParametersType, GetType(LinkedParameter).Name)
                            PrepareDocElement(mvarLinkedParameterType, Nothing, "ID", Nothing, Nothing, mvarChildLinkedParameter.ID.ToString)
                        Next
                    End If
                Next
            End If

            Dim mvarStreamWriter As StreamWriter

            ' Passing False for append truncates any existing file. Encoding.Unicode writes UTF-16
            ' little-endian with a byte order mark, which matches the declaration above.
            mvarStreamWriter = New StreamWriter(MyFileName, False, System.Text.Encoding.Unicode)

            ' The writer is closed in Finally so the file handle is released even if Save throws.
            ' The second save and InitialiseRepository then work on a file that is no longer open.
            Try
                mvarDocument.Save(mvarStreamWriter)
            Finally
                ' The writer is closed whether or not Save succeeded.
                If mvarStreamWriter IsNot Nothing Then
                    mvarStreamWriter.Close()
                End If
            End Try

            ' The FileInfo is built only after the writer is closed, so it describes the file as
            ' just written.
            Dim myObjFileInfo As New FileInfo(MyFileName)

            ' InitialiseRepository runs after the first save and before the designer step, so it
            ' sees the file as first written.
            InitialiseRepository(myObjFileInfo)

            ' The designer step saves the whole document to MyFileName a second time, replacing
            ' the first write. From here on mvarRootElement holds the Root node.
            If IsDesignerSolution Then
                ' mvarRootElement is now reassigned from RootNode rather than reused as built
                ' above. The Nothing check below guards against RootNode returning no node.
                mvarRootElement = RootNode
                If Not mvarRootElement Is Nothing Then
                    ' Me.Name is stamped on the Root node, not the empty Name element written above.
                    mvarRootElement.SetAttribute("Name", Me.Name)
                    mvarDocument.Save(MyFileName)
                End If
                ' The document is read again whether or not a Root node was found.
                InitialiseDocument()
            End If
        Catch myException As Exception
            ' The bare Throw passes the original exception on with its stack trace unchanged.
            ' Callers see exactly what the XML, file or initialisation code raised.
            Throw
        End Try
    End Sub

#End Region


#End Region


End Class
