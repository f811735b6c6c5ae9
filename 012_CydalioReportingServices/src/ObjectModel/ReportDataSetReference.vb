' Reads one report parameter's dataset reference from an XML node and can resolve the named
' dataset against the parameter's report. The constructor parses the node's child elements right
' away and stores the dataset name, value field and label field. The ReportDataSet property turns
' that name into a dataset from Report.ReportDataSets on first use. Server and Report are both
' taken from the owning parameter, so every lookup depends on that parameter.
Namespace ObjectModel
    Public Class ReportDataSetReference
        Private mvarValueField As String = ""
        Private mvarLabelField As String = ""
        Private mvarReportDataSet As ReportDataSet = Nothing
        Private mvarReportParameter As ReportParameter
        Private mvarRootNode As Xml.XmlNode
        Private mvarIsValid As Boolean = False
        Private mvarDataSetName As String = ""

        Public Sub New(ByVal MyReportParameter As ReportParameter, ByVal MyNode As Xml.XmlNode)
            mvarReportParameter = MyReportParameter
            mvarRootNode = MyNode
            ' Parsing runs here, so the field values and IsValid are already set when construction
            ' returns.
            Call InitaliseDocument()
        End Sub


#Region "                   READER "
        Private Sub InitaliseDocument()
            Try
                'Validate the Root Node
                If mvarRootNode Is Nothing Then
                    ' A missing or childless node leaves all three fields empty and IsValid False.
                    Exit Sub
                End If
                If mvarRootNode.ChildNodes Is Nothing Then
                    Exit Sub
                End If
                If mvarRootNode.ChildNodes.Count <= 0 Then
                    Exit Sub
                End If

                Dim objChildNodes As Xml.XmlNodeList = mvarRootNode.ChildNodes
                Dim objChildNode As Xml.XmlNode = Nothing
                Dim objNameType As String
                Dim objXmlSectionName As String

                For Each objChildNode In objChildNodes
                    'Get The Node Name
                    objNameType = objChildNode.Name

                    'Use the Local Name of a prefixed node
                    If Not objChildNode.Prefix Is Nothing AndAlso objChildNode.Prefix <> "" Then
                        ' For a prefixed element such as rd:ValueField, Name includes the prefix,
                        ' so the unprefixed local name is used for matching instead.
                        If Not objChildNode.LocalName Is Nothing AndAlso objChildNode.LocalName <> "" Then
                            objNameType = objChildNode.LocalName
                        End If
                    End If

                    ' Upper-casing both sides makes the match case-insensitive, so "datasetname"
                    ' and "DataSetName" both fill the dataset name. Unrecognised elements are
                    ' skipped, and a repeated element overwrites the earlier value.
                    objXmlSectionName = objNameType.ToUpper

                    If objXmlSectionName = "DataSetName".ToUpper Then
                        mvarDataSetName = objChildNode.InnerText
                    ElseIf objXmlSectionName = "ValueField".ToUpper Then
                        mvarValueField = objChildNode.InnerText
                    ElseIf objXmlSectionName = "LabelField".ToUpper Then
                        mvarLabelField = objChildNode.InnerText
                    End If

                Next objChildNode

                ' Reached only when the loop completes; an exception during reading is swallowed
                ' below, leaving IsValid False and keeping whatever fields were read before it.
                mvarIsValid = True

            Catch Exp As Exception

            End Try
        End Sub
#End Region


        Public ReadOnly Property Server() As ReportServer
            Get
                Return ReportParameter.Server
            End Get
        End Property
        Public ReadOnly Property Report() As Report
            Get
                Return ReportParameter.Report
            End Get
        End Property

        Public ReadOnly Property ReportDataSet() As ReportDataSet
            Get
                ' The lookup runs on first read and its result is cached. A Nothing result is not
                ' cached, so later reads try again, for example once the report's datasets are
                ' loaded.
                If mvarReportDataSet Is Nothing Then
                    If mvarDataSetName = "" Then Return Nothing

                    If Report Is Nothing Then
                        Return Nothing
                    End If

                    If Report.ReportDataSets Is Nothing Then
                        Return Nothing
                    End If

                    If Report.ReportDataSets.Count <= 0 Then
                        Return Nothing
                    End If
                    ' The collection is keyed by the dataset name text read from the XML.
                    mvarReportDataSet = Report.ReportDataSets.Item(mvarDataSetName)
                End If

                Return mvarReportDataSet
            End Get
        End Property

        Public ReadOnly Property ReportParameter() As ReportParameter
            Get
                Return mvarReportParameter
            End Get
        End Property



        Public ReadOnly Property ValueField() As String
            Get
                Return mvarValueField
            End Get
        End Property
        Public ReadOnly Property LabelField() As String
            Get
                Return mvarLabelField
            End Get
        End Property

        ''' <summary>
        ''' True only when the node had at least one child and the reading loop ran to the end
        ''' without an exception.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                Return mvarIsValid
            End Get
        End Property
    End Class

End Namespace
