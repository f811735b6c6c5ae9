' Represents a report on the report server and builds its metadata from the report definition. The
' definition is fetched once, parsed into an XmlDocument and cached. Element lists for data
' sources, data sets, parameters and the body are read from that document. The three collection
' properties create empty collections lazily, and the Get functions fill them from the XML nodes;
' data sources are also matched against the server's data source list. PopulateMetaData runs the
' three fills in order, and a failed fill discards its collection so the next call starts over.
Imports System.IO
Imports System.Xml
Imports Cydalio.ReportingServices.ReportingServices2005

Namespace ObjectModel
    Public Class Report
        Inherits Cydalio.ReportingServices.ObjectModel.CatalogItem

#Region " Private Variables "

        ''' <summary>
        ''' Cached parsed definition; stays Nothing until the RDL getter first loads it or a caller
        ''' assigns one.
        ''' </summary>
        Private mvarRDL As XmlDocument
        Private mvarReportDataSources As ReportDataSources
        Private mvarReportDataSets As ReportDataSets
        Private mvarReportParameters As ReportParameters
        Private mvarReportBody As ReportBody

#End Region

#Region " Public Properties "

        Public Property RDL() As XmlDocument
            Get
                If mvarRDL Is Nothing Then
                    Dim bin As Byte()
                    Dim ms As MemoryStream

                    ' Fetches the raw definition bytes for this item's path from the server, then
                    ' wraps them in a MemoryStream so XmlDocument.Load can parse them.
                    bin = Me.Server.GetReportDefinition(Me.ServiceItem.Path)
                    ms = New MemoryStream(bin)

                    mvarRDL = New XmlDocument()
                    ' With no resolver, Load does not fetch external DTDs or entities that the
                    ' definition refers to.
                    mvarRDL.XmlResolver = Nothing
                    mvarRDL.Load(ms)
                End If

                Return mvarRDL

            End Get

            Set(ByVal Value As XmlDocument)
                ' Assigning Nothing makes the next read fetch the definition from the server
                ' again. Collections that were already built are not rebuilt from the new
                ' document.
                mvarRDL = Value
            End Set
        End Property

        Friend ReadOnly Property ReportBodyNode() As XmlNode
            Get
                If Me.RDL Is Nothing Then
                    Return Nothing
                Else
                    Dim BodyNodes As XmlNodeList
                    Dim ExistsBodyDefinition As Boolean
                    ' GetElementsByTagName searches the whole document in document order, so the
                    ' first Body element found is the one returned.
                    BodyNodes = Me.RDL.GetElementsByTagName("Body")
                    If BodyNodes IsNot Nothing Then
                        If BodyNodes.Count > 0 Then
                            ExistsBodyDefinition = True
                        End If
                    End If
                    If ExistsBodyDefinition Then
                        Return BodyNodes.Item(0)
                    Else
                        Return Nothing
                    End If
                End If
            End Get
        End Property

        Friend ReadOnly Property DataSourcesNodeList() As XmlNodeList
            Get
                If Me.RDL Is Nothing Then
                    Return Nothing
                Else
                    ' The match is on the element name only, so every DataSource element anywhere
                    ' in the definition is included.
                    Return Me.RDL.GetElementsByTagName("DataSource")
                End If
            End Get
        End Property

        Friend ReadOnly Property DataSetsNodeList() As XmlNodeList
            Get
                If Me.RDL Is Nothing Then
                    Return Nothing
                Else
                    Return Me.RDL.GetElementsByTagName("DataSet")
                End If
            End Get
        End Property

        Friend ReadOnly Property ParameterNodeList() As XmlNodeList
            Get
                If Me.RDL Is Nothing Then
                    Return Nothing
                Else
                    Return Me.RDL.GetElementsByTagName("ReportParameter")
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the cached collection without filling it, so it stays empty until
        ''' GetReportDataSources or PopulateMetaData has run.
        ''' </summary>
        Public ReadOnly Property ReportDataSources() As ReportDataSources
            Get
                If mvarReportDataSources Is Nothing Then
                    mvarReportDataSources = New ReportDataSources(Me)
                End If
                Return mvarReportDataSources
            End Get
        End Property

        Public ReadOnly Property ReportDataSets() As ReportDataSets
            Get
                If mvarReportDataSets Is Nothing Then
                    mvarReportDataSets = New ReportDataSets(Me)
                End If
                Return mvarReportDataSets
            End Get
        End Property

        Public ReadOnly Property ReportParameters() As ReportParameters
            Get
                If mvarReportParameters Is Nothing Then
                    mvarReportParameters = New ReportParameters(Me)
                End If
                Return mvarReportParameters
            End Get
        End Property

        ''' <summary>
        ''' When the definition has no Body, Nothing is returned and nothing is cached, so each
        ''' later read searches the document again.
        ''' </summary>
        Public ReadOnly Property ReportBody() As ReportBody
            Get

                If mvarReportBody Is Nothing Then

                    Dim bodyNode As XmlNode = Me.ReportBodyNode

                    If bodyNode Is Nothing Then
                        Return Nothing
                    Else
                        mvarReportBody = New ReportBody(Me, bodyNode)
                    End If

                End If

                Return mvarReportBody
            End Get
        End Property

#End Region

#Region " Public Functions "

        Public Function GetReportDataSources() As ReportDataSources

            If mvarReportDataSources Is Nothing Then
                mvarReportDataSources = New ReportDataSources(Me)
            End If

            ' The collection is filled only while it is empty. A report with no matched sources
            ' stays empty, so every call repeats the XML scan and the server lookups.
            If mvarReportDataSources.Count = 0 Then

                ' Any exception discards the entries added so far and is passed to the caller.
                Try

                    If Me.RDL Is Nothing Then
                        Return mvarReportDataSources
                    End If

                    Dim MyDataSourceNodes As XmlNodeList
                    MyDataSourceNodes = Me.DataSourcesNodeList
                    If MyDataSourceNodes Is Nothing Then
                        Return mvarReportDataSources
                    End If
                    If MyDataSourceNodes.Count <= 0 Then
                        Return mvarReportDataSources
                    End If

                    Dim MyDataSources As ReportingServices2005.DataSource()
                    ' Asks the server for the data sources bound to this report's path. Each
                    ' DataSource node in the XML is then matched against this list.
                    MyDataSources = Me.Server.GetItemDataSources(Me.ServiceItem.Path)
                    If MyDataSources Is Nothing Then
                        Return mvarReportDataSources
                    End If
                    If MyDataSources.Length <= 0 Then
                        Return mvarReportDataSources
                    End If

                    For Each MyDataSourceNode As XmlNode In MyDataSourceNodes

                        Dim ThisDataSourceDefinition As DataSourceDefinition = Nothing
                        ' If a node has no Name attribute, the next statement throws, and the
                        ' catch below discards the whole collection.
                        Dim DataSourceName As String = ""

                        ' Shared and embedded sources are both matched by their Name attribute,
                        ' which is compared against the server entry's Name.
                        DataSourceName = MyDataSourceNode.Attributes("Name").InnerText

                        For Each ThisDataSource As ReportingServices2005.DataSource In MyDataSources
                            ' The names are compared case-insensitively through ToUpper, so a node
                            ' named "Sales" matches a server entry named "SALES". Only the first
                            ' match is used, because of the Exit For below.
                            If ThisDataSource.Name.ToUpper().Equals(DataSourceName.ToUpper()) Then
                                Select Case True
                                    ' An invalid reference leaves the definition as Nothing, so
                                    ' this node is skipped and adds no entry.
                                    Case ThisDataSource.Item.GetType() Is GetType(InvalidDataSourceReference)

                                    ' An embedded source already carries its full definition, so
                                    ' no extra server call is needed.
                                    Case ThisDataSource.Item.GetType() Is GetType(DataSourceDefinition)
                                        ThisDataSourceDefinition = CType(ThisDataSource.Item, DataSourceDefinition)
                                    Case Else
                                        ' Any other item is cast to DataSourceReference, and the
                                        ' shared source's contents are fetched from the server by
                                        ' its reference path. This makes one server round trip per
                                        ' shared source.
                                        ThisDataSourceDefinition = Me.Server.GetDataSourceContents(CType(ThisDataSource.Item, DataSourceReference).Reference)
                                End Select
                                Exit For
                            End If
                        Next

                        ' Nodes with no matching server entry also reach this point with Nothing
                        ' and are left out.
                        If ThisDataSourceDefinition IsNot Nothing Then
                            Dim MyReportDataSource As ReportDataSource
                            MyReportDataSource = New ReportDataSource(Me, DataSourceName, ThisDataSourceDefinition)
                            mvarReportDataSources.Add(MyReportDataSource)
                        End If

                    Next

                Catch ex As Exception
                    ' Setting the field to Nothing makes the next property read or Get call create
                    ' a new, empty collection. Throw without an argument keeps the original stack
                    ' trace.
                    mvarReportDataSources = Nothing
                    Throw
                End Try

            End If

            Return mvarReportDataSources

        End Function

        Public Function GetReportDataSets() As ReportDataSets

            If mvarReportDataSets Is Nothing Then
                mvarReportDataSets = New ReportDataSets(Me)
            End If

            ' As with data sources, the collection is filled only while empty, and the entries
            ' added before an exception are discarded.
            If mvarReportDataSets.Count = 0 Then

                Try

                    If Me.RDL Is Nothing Then
                        Return mvarReportDataSets
                    End If

                    Dim MyDataSetNodes As XmlNodeList
                    MyDataSetNodes = Me.DataSetsNodeList
                    If MyDataSetNodes Is Nothing Then
                        Return mvarReportDataSets
                    End If
                    If MyDataSetNodes.Count <= 0 Then
                        Return mvarReportDataSets
                    End If

                    For Each MyDataSetNode As XmlNode In MyDataSetNodes

                        Dim MyDataSet As ReportDataSet
                        ' Each DataSet node is wrapped in a ReportDataSet, and only those that
                        ' report IsValid are kept; the others are dropped silently.
                        MyDataSet = New ReportDataSet(Me, MyDataSetNode)

                        If MyDataSet.IsValid Then
                            mvarReportDataSets.Add(MyDataSet)
                        End If

                    Next

                Catch ex As Exception
                    mvarReportDataSets = Nothing
                    Throw
                End Try

            End If

            Return mvarReportDataSets

        End Function

        Public Function GetReportParameters() As ReportParameters

            If mvarReportParameters Is Nothing Then
                mvarReportParameters = New ReportParameters(Me)
            End If

            ' Parameters follow the same fill-once-while-empty rule, taking their entries from the
            ' ReportParameter elements.
            If mvarReportParameters.Count = 0 Then

                Try

                    If Me.RDL Is Nothing Then
                        Return mvarReportParameters
                    End If

                    Dim MyParameterNodes As XmlNodeList
                    MyParameterNodes = Me.ParameterNodeList
                    If MyParameterNodes Is Nothing Then
                        Return mvarReportParameters
                    End If
                    If MyParameterNodes.Count <= 0 Then
                        Return mvarReportParameters
                    End If

                    For Each MyParameterNode As XmlNode In MyParameterNodes

                        Dim MyParameter As ReportParameter
                        MyParameter = New ReportParameter(Me, MyParameterNode)

                        ' Parameters whose wrapper reports IsValid false are left out, so Count
                        ' can be lower than the number of ReportParameter nodes.
                        If MyParameter.IsValid Then
                            mvarReportParameters.Add(MyParameter)
                        End If

                    Next

                Catch ex As Exception
                    ' The partly built parameter collection is discarded before the exception is
                    ' passed on, so a caller never sees a half-filled set.
                    mvarReportParameters = Nothing
                    Throw
                End Try

            End If

            Return mvarReportParameters

        End Function

        ''' <summary>
        ''' Fills the cached data source, data set and parameter collections in that order; the
        ''' returned references are not used. If an earlier step throws, the later collections are
        ''' not filled.
        ''' </summary>
        Public Sub PopulateMetaData()

            Dim MyReportDataSources As ReportDataSources
            MyReportDataSources = Me.GetReportDataSources()

            Dim MyReportDataSets As ReportDataSets
            MyReportDataSets = Me.GetReportDataSets()

            Dim MyReportParameters As ReportParameters
            MyReportParameters = Me.GetReportParameters()
        End Sub

#End Region

    End Class
End Namespace
