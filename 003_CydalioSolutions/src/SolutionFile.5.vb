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
    ''' Rebuilds the solution document from the given sheets and parameters, replacing the
    ''' current document, then overwrites the file at FullName. Designer solutions are then
    ''' saved again with a named root and reloaded.
    ''' </summary>
    Public Sub ReCreateDocument(ByVal MyReportSheetTypes As ReportSheetTypes, ByVal MyLinkedParameters As LinkedParameters, ByVal MyComments As String, ByVal MyAllowCascading As Boolean)

        ' Any exception from here on lands in the empty Catch, so the caller gets no signal.
        ' By then mvarDocument has already been replaced, and the file may not have been
        ' written. For example, a Nothing MyReportSheetTypes or a data source whose File is
        ' Nothing stops the rebuild before anything is saved.
        Try
            mvarDocument = New XmlDocument

            Dim xmlDec As XmlDeclaration = mvarDocument.CreateXmlDeclaration("1.0", "UTF-16", "")
            Dim xmlEle As XmlElement = mvarDocument.CreateElement("Root")
            mvarDocument.AppendChild(xmlEle)
            ' The declaration must come before the root element. It is inserted ahead of the
            ' root after the root has been appended.
            mvarDocument.InsertBefore(xmlDec, xmlEle)

            ' Name and Description are always written empty. For designer solutions the name
            ' is set later as an attribute on the root.
            Me.PrepareDocElement(xmlEle, Nothing, "Name", Nothing, Nothing, String.Empty)
            Me.PrepareDocElement(xmlEle, Nothing, "Description", Nothing, Nothing, String.Empty)

            ' Both branches write the element. A Nothing or empty comment becomes
            ' String.Empty, so Comments is always present.
            If Not String.IsNullOrEmpty(MyComments) Then
                Me.PrepareDocElement(xmlEle, Nothing, "Comments", Nothing, Nothing, MyComments)
            Else
                Me.PrepareDocElement(xmlEle, Nothing, "Comments", Nothing, Nothing, String.Empty)
            End If

            Me.PrepareDocElement(xmlEle, Nothing, "AllowCascading", Nothing, Nothing, MyAllowCascading)

            ' MyClass calls this class's own PrepareDocElement even if a derived class
            ' overrides it.
            Dim xmlReportSheets As XmlElement = MyClass.PrepareDocElement(xmlEle, "ReportSheets")
            For Each RST As ReportSheetType In MyReportSheetTypes

                Dim xmlReportSheet As XmlElement = MyClass.PrepareDocElement(xmlReportSheets, "ReportSheet")

                Me.PrepareDocElement(xmlReportSheet, Nothing, "Name", Nothing, Nothing, RST.Name)
                Me.PrepareDocElement(xmlReportSheet, Nothing, "ID", Nothing, Nothing, RST.ID)
                Me.PrepareDocElement(xmlReportSheet, Nothing, "Type", Nothing, Nothing, RST.Type.ToString)
                Me.PrepareDocElement(xmlReportSheet, Nothing, "Direction", Nothing, Nothing, RST.Direction.ToString)

                Dim xmlReportGroups As XmlElement = MyClass.PrepareDocElement(xmlReportSheet, "ReportGroups")
                For Each RGT As ReportGroupType In RST.ReportGroupTypes
                    Dim xmlReportGroup As XmlElement = MyClass.PrepareDocElement(xmlReportGroups, "ReportGroup")

                    Me.PrepareDocElement(xmlReportGroup, Nothing, "Name", Nothing, Nothing, RGT.Name)
                    Me.PrepareDocElement(xmlReportGroup, Nothing, "Lag", Nothing, Nothing, RGT.Lag)

                    Dim xmlReportPanels As XmlElement = MyClass.PrepareDocElement(xmlReportGroup, "ReportPanels")
                    For Each RPT As ReportPanelType In RGT.ReportPanelTypes
                        Dim xmlReportPanel As XmlElement = MyClass.PrepareDocElement(xmlReportPanels, "ReportPanel")

                        Me.PrepareDocElement(xmlReportPanel, Nothing, "Name", Nothing, Nothing, RPT.Name)
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "ID", Nothing, Nothing, RPT.ID)
                        ' PanelID holds UniquePanelID, which is kept separately from ID.
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "PanelID", Nothing, Nothing, RPT.UniquePanelID)
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "Type", Nothing, Nothing, RPT.Type.ToString)
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "Usage", Nothing, Nothing, RPT.Usage.ToString)
                        Me.PrepareDocElement(xmlReportPanel, Nothing, "Lag", Nothing, Nothing, RPT.Lag)

                        ' Panel types not listed here get only the common fields above, with
                        ' no type-specific node.
                        Select Case RPT.Type
                            Case ReportPanelTypeEnum.DAXQuery

                                If Not RPT.DataSource Is Nothing Then
                                    ' This is an exact type match. An object of a type derived
                                    ' from DataSource fails it, and so does Nothing, checked
                                    ' just above. In either case the panel keeps only its
                                    ' common fields and gets no query node. The same applies
                                    ' to every data-source case below.
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim DQ As DataSource = CType(RPT.DataSource, DataSource)
                                        Dim xmlDAXQuery As XmlElement = MyClass.PrepareDocElement(xmlReportPanel, "DAXQuery")

                                        Dim daxConnection As XmlElement = MyClass.PrepareDocElement(xmlDAXQuery, "DaxConnection")
                                        ' File must not be Nothing here. Otherwise the rebuild
                                        ' stops in the Catch before the file is saved.
                                        Me.PrepareDocElement(daxConnection, Nothing, "Solution", Nothing, Nothing, DQ.File.Name)
                                        Me.PrepareDocElement(daxConnection, Nothing, "DataSource", Nothing, Nothing, DQ.ID)
                                        Me.PrepareDocElement(daxConnection, Nothing, "DataSourceID", Nothing, Nothing, DQ.DataSourceID)
                                        Me.PrepareDocElement(daxConnection, Nothing, "Server", Nothing, Nothing, DQ.Server)
                                        Me.PrepareDocElement(daxConnection, Nothing, "Database", Nothing, Nothing, DQ.Database)
                                        Me.PrepareDocElement(daxConnection, Nothing, "Cube", Nothing, Nothing, DQ.Cube)

                                        Dim daxCommand As XmlElement = MyClass.PrepareDocElement(xmlDAXQuery, "DaxCommand")
                                        ' The command text is always written empty. The
                                        ' document is rebuilt from scratch, so no earlier
                                        ' query text is carried into the new file.
                                        Me.PrepareDocElement(daxCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(daxCommand, Nothing, "Current", Nothing, Nothing, String.Empty)

                                    End If
                                End If

                            Case ReportPanelTypeEnum.MdxQuery

                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim MQ As DataSource = CType(RPT.DataSource, DataSource)
                                        Dim xmlMDXQuery As XmlElement = MyClass.PrepareDocElement(xmlReportPanel, "MdxQuery")
                                        Dim xmlMDXConnection As XmlElement = MyClass.PrepareDocElement(xmlMDXQuery, "MdxConnection")

                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "Solution", Nothing, Nothing, MQ.File.Name)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "DataSource", Nothing, Nothing, MQ.ID)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "DataSourceID", Nothing, Nothing, MQ.DataSourceID)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "Server", Nothing, Nothing, MQ.Server)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "Database", Nothing, Nothing, MQ.Database)
                                        Me.PrepareDocElement(xmlMDXConnection, Nothing, "Cube", Nothing, Nothing, MQ.Cube)

                                        Dim xmlMDXCommand As XmlElement = MyClass.PrepareDocElement(xmlMDXQuery, "MdxCommand")

                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Current", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "With", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Select", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "From", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Where", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "CellProperties", Nothing, Nothing, String.Empty)

                                        ' The column and row axes each get members, functions
                                        ' and hierarchies, in that order.
                                        Dim xmlColumnAxis As XmlElement = MyClass.PrepareDocElement(xmlMDXQuery, "ColumnAxis")
                                        Call BuildAxis(xmlColumnAxis, "AxisMembers")
                                        Call BuildAxis(xmlColumnAxis, "AxisFunctions")
                                        Call BuildAxis(xmlColumnAxis, "AxisHierarchies")

                                        Dim xmlRowAxis As XmlElement = MyClass.PrepareDocElement(xmlMDXQuery, "RowAxis")
                                        Call BuildAxis(xmlRowAxis, "AxisMembers")
                                        Call BuildAxis(xmlRowAxis, "AxisFunctions")
                                        Call BuildAxis(xmlRowAxis, "AxisHierarchies")

                                        ' The filter and measure axes get only a member list,
                                        ' built by the three-argument overload.
                                        Call BuildAxis(xmlMDXQuery, "FilterAxis", "AxisMembers")
                                        Call BuildAxis(xmlMDXQuery, "MeasureAxis", "AxisMembers")

                                    End If
                                End If

                            Case ReportPanelTypeEnum.KPIViewer

                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim KQ As DataSource = CType(RPT.DataSource, DataSource)
                                        ' A KPI viewer stores only its connection, with no
                                        ' command or axes. Its connection element is named
                                        ' MdxConnection, like the other cube-based panels.
                                        Dim xmlKPIViewer As XmlElement = MyClass.PrepareDocElement(xmlReportPanel, GetType(KPIViewer).ToXmlTagName)
                                        Dim xmlKPIConnection As XmlElement = MyClass.PrepareDocElement(xmlKPIViewer, "MdxConnection")

                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "Solution", Nothing, Nothing, KQ.File.Name)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "DataSource", Nothing, Nothing, KQ.ID)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "DataSourceID", Nothing, Nothing, KQ.DataSourceID)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "Server", Nothing, Nothing, KQ.Server)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "Database", Nothing, Nothing, KQ.Database)
                                        Me.PrepareDocElement(xmlKPIConnection, Nothing, "Cube", Nothing, Nothing, KQ.Cube)

                                    End If
                                End If

                            ' Web browser and report viewer panels are written whether or not
                            ' a data source is set. Their values are always empty.
                            Case ReportPanelTypeEnum.WebBrowser

                                Dim xmlWebBrowser As XmlElement = MyClass.PrepareDocElement(xmlReportPanel, GetType(WebBrowser).ToXmlTagName)

                                Me.PrepareDocElement(xmlWebBrowser, Nothing, "URL", Nothing, Nothing, String.Empty)

                            Case ReportPanelTypeEnum.ReportViewer

                                Dim xmlReportViewer As XmlElement = MyClass.PrepareDocElement(xmlReportPanel, GetType(ReportViewer).ToXmlTagName)

                                Me.PrepareDocElement(xmlReportViewer, Nothing, "ServerUrl", Nothing, Nothing, String.Empty)
                                Me.PrepareDocElement(xmlReportViewer, Nothing, "Path", Nothing, Nothing, String.Empty)

                            Case ReportPanelTypeEnum.SqlQuery

                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim SQ As DataSource = CType(RPT.DataSource, DataSource)
                                        Dim xmlSqlQuery As XmlElement = MyClass.PrepareDocElement(xmlReportPanel, "SqlQuery")

                                        ' Unlike the cube-based panels, the SQL connection has
                                        ' no Cube element.
                                        Dim xmlSqlConnection As XmlElement = MyClass.PrepareDocElement(xmlSqlQuery, "SqlConnection")

                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "Solution", Nothing, Nothing, SQ.File.Name)
                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "DataSource", Nothing, Nothing, SQ.ID)
                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "DataSourceID", Nothing, Nothing, SQ.DataSourceID)
                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "Server", Nothing, Nothing, SQ.Server)
                                        Me.PrepareDocElement(xmlSqlConnection, Nothing, "Database", Nothing, Nothing, SQ.Database)

                                        Dim xmlSqlCommand As XmlElement = MyClass.PrepareDocElement(xmlSqlQuery, "SqlCommand")

                                        Me.PrepareDocElement(xmlSqlCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlSqlCommand, Nothing, "Current", Nothing, Nothing, String.Empty)

                                    End If
                                End If

                            Case ReportPanelTypeEnum.SegmentationQuery

                                ' Segmentation and rank quadrant panels are written with the
                                ' same layout as an MDX query: connection, command parts and
                                ' four axes. Only the outer element name differs.
                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim MySegmentationSource As DataSource = CType(RPT.DataSource, DataSource)
                                        Dim xmlSegmentationQuery As XmlElement = MyClass.PrepareDocElement(xmlReportPanel, GetType(SegmentationQuery).ToXmlTagName)

                                        Dim MySegmentationConnection As XmlElement = MyClass.PrepareDocElement(xmlSegmentationQuery, "MdxConnection")

                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "Solution", Nothing, Nothing, MySegmentationSource.File.Name)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "DataSource", Nothing, Nothing, MySegmentationSource.ID)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "DataSourceID", Nothing, Nothing, MySegmentationSource.DataSourceID)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "Server", Nothing, Nothing, MySegmentationSource.Server)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "Database", Nothing, Nothing, MySegmentationSource.Database)
                                        Me.PrepareDocElement(MySegmentationConnection, Nothing, "Cube", Nothing, Nothing, MySegmentationSource.Cube)

                                        Dim xmlMDXCommand As XmlElement = MyClass.PrepareDocElement(xmlSegmentationQuery, "MdxCommand")

                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Current", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "With", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Select", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "From", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Where", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "CellProperties", Nothing, Nothing, String.Empty)

                                        Dim xmlColumnAxis As XmlElement = MyClass.PrepareDocElement(xmlSegmentationQuery, "ColumnAxis")
                                        Call BuildAxis(xmlColumnAxis, "AxisMembers")
                                        Call BuildAxis(xmlColumnAxis, "AxisFunctions")
                                        Call BuildAxis(xmlColumnAxis, "AxisHierarchies")

                                        Dim xmlRowAxis As XmlElement = MyClass.PrepareDocElement(xmlSegmentationQuery, "RowAxis")
                                        Call BuildAxis(xmlRowAxis, "AxisMembers")
                                        Call BuildAxis(xmlRowAxis, "AxisFunctions")
                                        Call BuildAxis(xmlRowAxis, "AxisHierarchies")

                                        Call BuildAxis(xmlSegmentationQuery, "FilterAxis", "AxisMembers")
                                        Call BuildAxis(xmlSegmentationQuery, "MeasureAxis", "AxisMembers")

                                    End If
                                End If

                            Case ReportPanelTypeEnum.RankQuadrantQuery

                                If Not RPT.DataSource Is Nothing Then
                                    If RPT.DataSource.GetType Is GetType(DataSource) Then

                                        Dim MyRankQuadrantSource As DataSource = CType(RPT.DataSource, DataSource)
                                        Dim xmlRankQuadrantQuery As XmlElement = MyClass.PrepareDocElement(xmlReportPanel, GetType(RankQuadrantQuery).ToXmlTagName)

                                        Dim MyRankQuadrantConnection As XmlElement = MyClass.PrepareDocElement(xmlRankQuadrantQuery, "MdxConnection")

                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "Solution", Nothing, Nothing, MyRankQuadrantSource.File.Name)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "DataSource", Nothing, Nothing, MyRankQuadrantSource.ID)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "DataSourceID", Nothing, Nothing, MyRankQuadrantSource.DataSourceID)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "Server", Nothing, Nothing, MyRankQuadrantSource.Server)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "Database", Nothing, Nothing, MyRankQuadrantSource.Database)
                                        Me.PrepareDocElement(MyRankQuadrantConnection, Nothing, "Cube", Nothing, Nothing, MyRankQuadrantSource.Cube)

                                        Dim xmlMDXCommand As XmlElement = MyClass.PrepareDocElement(xmlRankQuadrantQuery, "MdxCommand")

                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Original", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Current", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "With", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Select", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "From", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "Where", Nothing, Nothing, String.Empty)
                                        Me.PrepareDocElement(xmlMDXCommand, Nothing, "CellProperties", Nothing, Nothing, String.Empty)

                                        Dim xmlColumnAxis As XmlElement = MyClass.PrepareDocElement(xmlRankQuadrantQuery, "ColumnAxis")
                                        Call BuildAxis(xmlColumnAxis, "AxisMembers")
                                        Call BuildAxis(xmlColumnAxis, "AxisFunctions")
                                        Call BuildAxis(xmlColumnAxis, "AxisHierarchies")

                                        Dim xmlRowAxis As XmlElement = MyClass.PrepareDocElement(xmlRankQuadrantQuery, "RowAxis")
                                        Call BuildAxis(xmlRowAxis, "AxisMembers")
                                        Call BuildAxis(xmlRowAxis, "AxisFunctions")
                                        Call BuildAxis(xmlRowAxis, "AxisHierarchies")

                                        Call BuildAxis(xmlRankQuadrantQuery, "FilterAxis", "AxisMembers")
                                        Call BuildAxis(xmlRankQuadrantQuery, "MeasureAxis", "AxisMembers")

                                    End If
                                End If

                        End Select


                    Next

                Next

            Next


            ' The parameters element is always written, even when MyLinkedParameters is
            ' Nothing or empty.
            Dim xmlParameters As XmlElement = MyClass.PrepareDocElement(xmlEle, GetType(LinkedParameters).ToXmlTagName)

            If (Not MyLinkedParameters Is Nothing) AndAlso (MyLinkedParameters.Count > 0) Then
                For Each LPT As LinkedParameter In MyLinkedParameters
                    Dim xmlParameter As XmlElement = MyClass.PrepareDocElement(xmlParameters, GetType(LinkedParameter).ToXmlTagName)

                    Me.PrepareDocElement(xmlParameter, Nothing, "ID", Nothing, Nothing, LPT.ID)

                    '// Add child nodes in case the parameter is hierarchical
                    If (Not LPT.LinkedParameters Is Nothing) AndAlso (LPT.LinkedParameters.Count > 0) Then
                        ' Only one level of nesting is written. Parameters linked below a
                        ' child are not saved.
                        Dim xmlChildParameters As XmlElement = MyClass.PrepareDocElement(xmlParameter, GetType(LinkedParameters).ToXmlTagName)
                        For Each xChild As LinkedParameter In LPT.LinkedParameters
                            Dim xmlChildParameter As XmlElement = MyClass.PrepareDocElement(xmlChildParameters, GetType(LinkedParameter).ToXmlTagName)
                            Me.PrepareDocElement(xmlChildParameter, Nothing, "ID", Nothing, Nothing, xChild.ID)
                        Next
                    End If

                Next

            End If

            ' Passing False overwrites any existing file. Save through a TextWriter writes the
            ' writer's encoding (UTF-8 here) into the declaration instead of the UTF-16
            ' declared above. Encoding.UTF8 also writes a byte order mark.
            Dim objStreamWriter As New StreamWriter(Me.FullName, False, System.Text.Encoding.UTF8)
            Try
                mvarDocument.Save(objStreamWriter)
            Finally
                ' The writer is never Nothing here, because a failed constructor throws before
                ' the Try. Close also flushes the buffered output to disk.
                If Not objStreamWriter Is Nothing Then
                    objStreamWriter.Close()
                End If
            End Try

            ' This is built after the writer is closed, so its details describe the file just
            ' saved.
            Dim fiSolution As New FileInfo(Me.FullName)

            Me.SolutionFileInfo = fiSolution

            If Me.IsDesignerSolution Then

                ' The Name attribute goes on whatever element RootElement returns. If that is
                ' Nothing, the second save is skipped and the file keeps the output of the
                ' first save.
                xmlEle = Me.RootElement
                If Not (xmlEle Is Nothing) Then
                    xmlEle.SetAttribute("Name", Me.Name)
                    ' Save with a path uses the declaration's UTF-16 encoding. So a designer
                    ' solution ends up on disk as UTF-16, while other solutions stay UTF-8
                    ' from the first save.
                    mvarDocument.Save(Me.FullName)
                End If

                ' Both collections are emptied before LoadDocument runs, so nothing they held
                ' before this call remains in them.
                Me.ReportSheets.Clear()
                Me.LinkedParameters.Clear()
                Call Me.LoadDocument()

            End If

        Catch ex As Exception
        End Try

    End Sub
#End Region

End Class
