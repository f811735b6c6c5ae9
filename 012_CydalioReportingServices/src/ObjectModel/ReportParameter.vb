' Wraps one report parameter element from an XML report definition and exposes its name, data
' type, default and valid values, and data set references as read-only properties. The constructor
' sets empty defaults and then parses the element once, so every property reflects the XML as it
' stood at construction. InitaliseDocument reads the direct children and hands DefaultValue and
' ValidValues elements to two extractors with the same logic. Both extractors fill their own
' ReportParameterValues collection and may create a ReportDataSetReference. Parse failures are
' caught and show only through IsValid.
Imports System.Xml

Namespace ObjectModel

    Public Class ReportParameter

        ''' <summary>
        ''' Source element for this parameter; kept after parsing so GetOuterXML and GetInnerXML can
        ''' return its markup.
        ''' </summary>
        Private mvarRootNode As XmlNode
        Private mvarReport As Report
        Private mvarName As String
        Private mvarDataType As String
        Private mvarPromt As String
        Private mvarHidden As Boolean
        Private mvarAllowNull As Boolean
        Private mvarInternal As Boolean
        Private mvarMultiValue As Boolean
        Private mvarAllowBlank As Boolean
        Private mvarDefaultValues As ReportParameterValues
        Private mvarValidValues As ReportParameterValues
        ''' <summary>
        ''' Becomes True only when InitaliseDocument reaches the end of its child loop without an
        ''' exception.
        ''' </summary>
        Private mvarIsValid As Boolean
        ''' <summary>
        ''' Stays Nothing unless a DataSetReference child appears under DefaultValue; a later one
        ''' replaces an earlier one.
        ''' </summary>
        Private mvarDefaultReportDataSetReference As ReportDataSetReference
        Private mvarValidReportDataSetReference As ReportDataSetReference

        Public Sub New(ByVal MyReport As Report, ByVal MyNode As XmlNode)

            mvarReport = MyReport
            mvarRootNode = MyNode

            mvarName = ""
            mvarDataType = ""
            mvarPromt = ""

            ' Both collections are created before parsing, so DefaultValues and ValidValues are
            ' never Nothing, even when the XML has no values or parsing fails.
            mvarDefaultValues = New ReportParameterValues(Me)
            mvarValidValues = New ReportParameterValues(Me)

            mvarIsValid = False
            mvarDefaultReportDataSetReference = Nothing
            mvarValidReportDataSetReference = Nothing

            ' Parsing must run after the defaults above, or the fields it leaves untouched would
            ' stay Nothing instead of empty strings.
            Me.InitaliseDocument()

        End Sub

        Private Sub InitaliseDocument()
            Try
                mvarIsValid = False
                Dim xmlNodeItem As XmlNode
                Dim strNodeName As String
                ' Each early exit leaves IsValid False and the fields at their constructor
                ' defaults.
                If mvarRootNode Is Nothing Then Exit Sub

                If mvarRootNode.Attributes Is Nothing Then Exit Sub
                If mvarRootNode.Attributes.Count <= 0 Then Exit Sub

                ' A missing Name attribute makes the indexer return Nothing, so .Value throws; the
                ' Catch below swallows it and IsValid stays False.
                mvarName = mvarRootNode.Attributes("Name").Value

                If mvarRootNode.ChildNodes Is Nothing Then Exit Sub
                If mvarRootNode.ChildNodes.Count <= 0 Then Exit Sub
                For Each xmlNodeItem In mvarRootNode.ChildNodes
                    strNodeName = xmlNodeItem.Name
                    ' For a prefixed element such as "rd:DataType" the local name "DataType" is
                    ' used, so prefixed and plain elements match the same cases.
                    If Not (xmlNodeItem.Prefix Is Nothing OrElse xmlNodeItem.Prefix = "") Then
                        If Not (xmlNodeItem.LocalName Is Nothing OrElse xmlNodeItem.LocalName = "") Then
                            strNodeName = xmlNodeItem.LocalName
                        End If
                    End If
                    ' Both sides are upper-cased, so matching ignores case; unknown children are
                    ' skipped.
                    Select Case strNodeName.ToUpper
                        Case "DataType".ToUpper
                            mvarDataType = xmlNodeItem.InnerText
                        Case "AllowBlank".ToUpper
                            ' The text is converted implicitly from String to Boolean: "true" or
                            ' "False" works, but other text such as "yes" throws, which ends the
                            ' loop and leaves IsValid False.
                            mvarAllowBlank = xmlNodeItem.InnerText
                        Case "Prompt".ToUpper
                            mvarPromt = xmlNodeItem.InnerText
                        Case "MultiValue".ToUpper
                            mvarMultiValue = xmlNodeItem.InnerText
                        Case "DefaultValue".ToUpper
                            ' The extractors catch their own exceptions, so a bad DefaultValue or
                            ' ValidValues element does not stop this loop or make IsValid False.
                            ExtractDefaultValues(xmlNodeItem)
                        Case "ValidValues".ToUpper
                            ExtractValidValues(xmlNodeItem)
                    End Select
                Next

                ' Reached only after every child has been processed; any exception above skips it.
                mvarIsValid = True
            Catch E As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Accepts two layouts: ParameterValues holding ParameterValue elements that each carry
        ''' Value and Label children, or Values holding Value elements directly. ByRef has no effect
        ''' here because the node is never reassigned.
        ''' </summary>
        Private Sub ExtractDefaultValues(ByRef MyRootNode As XmlNode)
            Try
                Dim strNodeName As String
                Dim xmlNodeItem As XmlNode
                Dim xmlChildNode As XmlNode
                Dim xmlInnerNode As XmlNode
                Dim rpvValue As ReportParameterValue
                Dim xmlInnerChildNode As XmlNode
                Dim rpvItem As ReportParameterValue
                If MyRootNode Is Nothing Then Exit Sub
                If MyRootNode.ChildNodes Is Nothing Then Exit Sub
                If MyRootNode.ChildNodes.Count > 0 Then
                    For Each xmlNodeItem In MyRootNode.ChildNodes
                        strNodeName = xmlNodeItem.Name
                        If Not (xmlNodeItem.Prefix Is Nothing OrElse xmlNodeItem.Prefix = "") Then
                            If Not (xmlNodeItem.LocalName Is Nothing OrElse xmlNodeItem.LocalName = "") Then
                                strNodeName = xmlNodeItem.LocalName
                            End If
                        End If
                        Select Case strNodeName.ToUpper
                            Case "ParameterValues".ToUpper
                                ' Each child of ParameterValues becomes one candidate entry,
                                ' whatever its element name.
                                If xmlNodeItem.ChildNodes.Count > 0 Then
                                    For Each xmlChildNode In xmlNodeItem.ChildNodes
                                        rpvValue = New ReportParameterValue
                                        If xmlChildNode.ChildNodes.Count > 0 Then
                                            For Each xmlInnerNode In xmlChildNode.ChildNodes
                                                ' Unlike the outer level, these names are compared
                                                ' using Name, so a prefixed Value or Label element
                                                ' is not matched.
                                                Select Case xmlInnerNode.Name.ToUpper
                                                    Case "Value".ToUpper
                                                        rpvValue.Value = (xmlInnerNode.InnerText)
                                                    Case "Label".ToUpper
                                                        rpvValue.Label = (xmlInnerNode.InnerText)
                                                End Select
                                            Next
                                        End If
                                        ' In VB a Nothing string compares equal to "", so an entry
                                        ' with no Value child is dropped even when it has a Label.
                                        If Not (rpvValue.Value = "") Then mvarDefaultValues.Add(rpvValue, False)
                                    Next
                                End If
                            ' Here every child gets its own entry:
                            ' "<Values><Value>1</Value><Value>2</Value></Values>" adds two
                            ' entries, while a Label child makes an entry with no Value, which is
                            ' then dropped.
                            Case "Values".ToUpper
                                If xmlNodeItem.ChildNodes.Count > 0 Then
                                    For Each xmlInnerChildNode In xmlNodeItem.ChildNodes
                                        rpvItem = New ReportParameterValue
                                        Select Case xmlInnerChildNode.Name.ToUpper
                                            Case "Value".ToUpper
                                                rpvItem.Value = (xmlInnerChildNode.InnerText)
                                            Case "Label".ToUpper
                                                rpvItem.Label = (xmlInnerChildNode.InnerText)
                                        End Select
                                        If Not (rpvItem.Value = "") Then mvarDefaultValues.Add(rpvItem, False)
                                    Next
                                End If
                            Case "DataSetReference".ToUpper
                                ' The element is passed to ReportDataSetReference as it stands;
                                ' any Values or ParameterValues siblings still add their entries
                                ' as well.
                                mvarDefaultReportDataSetReference = New ReportDataSetReference(Me, xmlNodeItem)
                        End Select
                    Next
                End If

            Catch E As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Mirrors ExtractDefaultValues, with the same two layouts and the same filtering, but
        ''' fills the valid values collection and its data set reference.
        ''' </summary>
        Private Sub ExtractValidValues(ByRef MyRootNode As XmlNode)
            Try
                Dim strNodeName As String
                Dim xmlNodeItem As XmlNode
                Dim xmlChildNode As XmlNode
                Dim xmlInnerNode As XmlNode
                Dim rpvValue As ReportParameterValue
                Dim xmlInnerChildNode As XmlNode
                Dim rpvItem As ReportParameterValue
                ' Any exception in the loop below is swallowed, so entries added before the
                ' failure stay in the collection.
                If MyRootNode Is Nothing Then Exit Sub
                If MyRootNode.ChildNodes Is Nothing Then Exit Sub
                If MyRootNode.ChildNodes.Count > 0 Then
                    For Each xmlNodeItem In MyRootNode.ChildNodes
                        strNodeName = xmlNodeItem.Name
                        If Not (xmlNodeItem.Prefix Is Nothing OrElse xmlNodeItem.Prefix = "") Then
                            If Not (xmlNodeItem.LocalName Is Nothing OrElse xmlNodeItem.LocalName = "") Then
                                strNodeName = xmlNodeItem.LocalName
                            End If
                        End If
                        Select Case strNodeName.ToUpper
                            Case "ParameterValues".ToUpper
                                If xmlNodeItem.ChildNodes.Count > 0 Then
                                    For Each xmlChildNode In xmlNodeItem.ChildNodes
                                        rpvValue = New ReportParameterValue
                                        If xmlChildNode.ChildNodes.Count > 0 Then
                                            For Each xmlInnerNode In xmlChildNode.ChildNodes
                                                Select Case xmlInnerNode.Name.ToUpper
                                                    Case "Value".ToUpper
                                                        rpvValue.Value = (xmlInnerNode.InnerText)
                                                    Case "Label".ToUpper
                                                        rpvValue.Label = (xmlInnerNode.InnerText)
                                                End Select
                                            Next
                                        End If
                                        ' An entry with an empty or missing Value is skipped, as
                                        ' on the default side.
                                        If Not (rpvValue.Value = "") Then mvarValidValues.Add(rpvValue, False)
                                    Next
                                End If
                            Case "Values".ToUpper
                                If xmlNodeItem.ChildNodes.Count > 0 Then
                                    For Each xmlInnerChildNode In xmlNodeItem.ChildNodes
                                        rpvItem = New ReportParameterValue
                                        Select Case xmlInnerChildNode.Name.ToUpper
                                            Case "Value".ToUpper
                                                rpvItem.Value = (xmlInnerChildNode.InnerText)
                                            Case "Label".ToUpper
                                                rpvItem.Label = (xmlInnerChildNode.InnerText)
                                        End Select
                                        ' A Label element under Values yields an entry with no
                                        ' Value, so it is skipped here.
                                        If Not (rpvItem.Value = "") Then mvarValidValues.Add(rpvItem, False)
                                    Next
                                End If
                            Case "DataSetReference".ToUpper
                                ' Stays Nothing unless ValidValues has a DataSetReference child;
                                ' the last one found wins.
                                mvarValidReportDataSetReference = New ReportDataSetReference(Me, xmlNodeItem)
                        End Select
                    Next
                End If
            Catch E As Exception

            End Try
        End Sub


        ''' <summary>
        ''' False when the element was missing, had no attributes or children, lacked a Name
        ''' attribute, or a parent-level parse step threw.
        ''' </summary>
        Public ReadOnly Property IsValid() As Boolean
            Get
                IsValid = mvarIsValid
            End Get
        End Property

        ''' <summary>
        ''' Read through the owning report on each call, so it throws if the parameter was built
        ''' with no report.
        ''' </summary>
        Public ReadOnly Property Server() As ReportServer
            Get
                Server = mvarReport.Server
            End Get
        End Property

        Public ReadOnly Property Report() As Report
            Get
                Report = mvarReport
            End Get
        End Property

        ''' <summary>
        ''' Empty string when parsing stopped before the Name attribute was read.
        ''' </summary>
        Public ReadOnly Property Name() As String
            Get
                Name = mvarName
            End Get
        End Property

        ''' <summary>
        ''' Holds the element's raw text, unconverted; empty when the DataType element is missing.
        ''' </summary>
        Public ReadOnly Property DataType() As String
            Get
                DataType = mvarDataType
            End Get
        End Property

        ''' <summary>
        ''' May be empty but never Nothing; entries appear in document order.
        ''' </summary>
        Public ReadOnly Property DefaultValues() As ReportParameterValues
            Get
                DefaultValues = mvarDefaultValues
            End Get
        End Property

        Public ReadOnly Property ValidValues() As ReportParameterValues
            Get
                ValidValues = mvarValidValues
            End Get
        End Property


        Public ReadOnly Property DefaultReportDataSetReference() As ReportDataSetReference
            Get
                DefaultReportDataSetReference = mvarDefaultReportDataSetReference
            End Get
        End Property

        Public ReadOnly Property ValidReportDataSetReference() As ReportDataSetReference
            Get
                ValidReportDataSetReference = mvarValidReportDataSetReference
            End Get
        End Property

        ''' <summary>
        ''' Returns "" when the parameter was built without a node, so callers need not check for
        ''' Nothing.
        ''' </summary>
        Public Function GetOuterXML() As String

            If mvarRootNode Is Nothing Then
                GetOuterXML = ""
            Else
                GetOuterXML = mvarRootNode.OuterXml
            End If

        End Function
        ''' <summary>
        ''' Returns the element's child markup without its own tags, or "" when there is no node.
        ''' </summary>
        Public Function GetInnerXML() As String

            If mvarRootNode Is Nothing Then
                GetInnerXML = ""
            Else
                GetInnerXML = mvarRootNode.InnerXml
            End If


        End Function


    End Class

End Namespace
