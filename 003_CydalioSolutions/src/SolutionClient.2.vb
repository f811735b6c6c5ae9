'''<summary>
'''Represents the client version of the Solution.
'''</summary>
Partial Public Class SolutionClient
    Implements Cydalio.Common.IToolTip, Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Builds the server list from mvarReportServersNode the first time a non-empty result is
    ''' possible, then returns that same collection. An empty collection is not treated as cached,
    ''' so a node that yields no servers is parsed again on every read. Any exception ends parsing
    ''' silently, and the servers added before it are still returned.
    ''' </summary>
    Public ReadOnly Property ReportServers() As ReportingServices.ObjectModel.ReportServers
        Get
            If mvarReportServers Is Nothing Then
                mvarReportServers = New Cydalio.ReportingServices.ObjectModel.ReportServers

            End If

            If mvarReportServers.Count > 0 Then
                Return mvarReportServers
            End If

            Try
                If Not mvarReportServersNode Is Nothing AndAlso Not mvarReportServersNode.ChildNodes Is Nothing AndAlso mvarReportServersNode.ChildNodes.Count > 0 Then
                    For Each nodeReportServer As Xml.XmlNode In mvarReportServersNode
                        ' The expected element name comes from the simple name of the ReportServer
                        ' type, so renaming that class changes which XML elements are recognised.
                        If nodeReportServer.Name.Equals(GetType(ReportingServices.ObjectModel.ReportServer).Name) AndAlso _
                            nodeReportServer.ChildNodes.Count > 0 Then

                            Dim Url As String = String.Empty
                            Dim DisplayName As String = String.Empty

                            For Each nodeData As Xml.XmlNode In nodeReportServer.ChildNodes
                                ' A data element is read only when its first child is a CDATA
                                ' section, so an element such as <Url>x</Url> holding plain text
                                ' is skipped.
                                If nodeData.ChildNodes Is Nothing Then
                                    Continue For
                                ElseIf nodeData.ChildNodes.Count <= 0 Then
                                    Continue For
                                ElseIf nodeData.ChildNodes(0).GetType IsNot GetType(Xml.XmlCDataSection) Then
                                    Continue For
                                End If

                                Dim node As String = nodeData.Name

                                ' Names are compared case-sensitively and other names are ignored.
                                ' If an element repeats, the later value overwrites the earlier
                                ' one.
                                If node = "DisplayName" Then
                                    DisplayName = CType(nodeData.ChildNodes(0), Xml.XmlCDataSection).Data
                                ElseIf node = "Url" Then
                                    Url = CType(nodeData.ChildNodes(0), Xml.XmlCDataSection).Data
                                End If

                            Next nodeData

                            ' A server needs both values. An entry with a Url but no DisplayName
                            ' is dropped without any notice.
                            If Not Url = String.Empty AndAlso Not DisplayName = String.Empty Then
                                mvarReportServers.Add(New ReportingServices.ObjectModel.ReportServer(DisplayName, Url))
                            End If

                        End If

                    Next
                End If
            Catch ex As Exception
            End Try

            Return mvarReportServers
        End Get
    End Property

    ''' <summary>
    ''' Follows the same lazy pattern as ReportServers: an empty collection means the node is parsed
    ''' again on the next read. Each Solution is built from Me and the CDATA text with False, and
    ''' only objects whose IsValid is true are kept. An exception is printed to debug output, and
    ''' the solutions added before it remain.
    ''' </summary>
    Public ReadOnly Property Solutions() As Solutions
        Get
            If mvarSolutions Is Nothing Then
                mvarSolutions = New Solutions
            End If

            If mvarSolutions.Count > 0 Then
                Return mvarSolutions
            End If

            If Not mvarSolutionsNode Is Nothing Then
                If Not mvarSolutionsNode.ChildNodes Is Nothing Then

                    If mvarSolutionsNode.ChildNodes.Count > 0 Then

                        Try
                            ' Each child is read as a plain node, so a comment or other
                            ' non-element node is passed over by the name check below.
                            For Each nodeSolution As Xml.XmlNode In mvarSolutionsNode.ChildNodes

                                If nodeSolution.Name.Equals("Solution") Then

                                    Dim blnData As Boolean = False

                                    Dim objSolution As Solution

                                    ' blnData records whether at least one child exists, which
                                    ' makes the ChildNodes(0) access below safe. For example,
                                    ' <Solution/> gives False and is skipped.
                                    If Not nodeSolution.ChildNodes Is Nothing AndAlso nodeSolution.ChildNodes.Count > 0 Then
                                        blnData = True
                                    Else
                                        blnData = False
                                    End If

                                    If blnData AndAlso nodeSolution.ChildNodes(0).GetType Is GetType(Xml.XmlCDataSection) Then
                                        Dim SolutionData As Xml.XmlCDataSection = CType(nodeSolution.ChildNodes(0), Xml.XmlCDataSection)

                                        ' Empty CDATA is skipped before the constructor runs, so
                                        ' no Solution is built from an empty string.
                                        If Not SolutionData.Data.Equals(String.Empty) Then
                                            objSolution = New Solution(Me, SolutionData.Data, False)

                                            If objSolution.IsValid Then
                                                mvarSolutions.Add(objSolution)
                                            End If
                                        End If
                                    End If

                                End If

                            Next nodeSolution
                        Catch ex As Exception
                            Debug.Print(ex.ToString)
                        End Try

                    End If
                End If

            End If

            Return mvarSolutions
        End Get
    End Property
    ''' <summary>
    ''' Returns String.Empty rather than Nothing when no start page node is set, so callers can use
    ''' the result without a null check.
    ''' </summary>
    Public ReadOnly Property StartPageInnerXML() As String
        Get
            If mvarStartPageNode Is Nothing Then
                Return String.Empty
            Else
                Return mvarStartPageNode.InnerXml
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives the stored start page node directly, which is Nothing when none was set. The node
    ''' accessors below behave the same way for their own fields.
    ''' </summary>
    Public ReadOnly Property StartPageNode() As Xml.XmlNode
        Get
            Return mvarStartPageNode
        End Get
    End Property

    Public ReadOnly Property SolutionPivotStylesNode() As Xml.XmlNode
        Get
            Return mvarSolutionPivotStylesNode
        End Get
    End Property

    Public ReadOnly Property PivotGraphSettingsNode() As Xml.XmlNode
        Get
            Return mvarPivotGraphSettingsNode
        End Get
    End Property

    Public ReadOnly Property SolutionGraphColorSchemasNode() As Xml.XmlNode
        Get
            Return mvarSolutionGraphColorSchemasNode
        End Get
    End Property

    ''' <summary>
    ''' Reuses an existing non-empty collection, and otherwise builds one entry per child of
    ''' mvarSolutionPivotStylesNode.
    ''' </summary>
    Public ReadOnly Property SolutionPivotStyles() As SolutionPivotStyles
        Get
            If mvarSolutionPivotStyles Is Nothing Then
                mvarSolutionPivotStyles = New SolutionPivotStyles
            End If

            If mvarSolutionPivotStyles.Count > 0 Then
                Return mvarSolutionPivotStyles
            End If

            If Not mvarSolutionPivotStylesNode Is Nothing Then
                If Not mvarSolutionPivotStylesNode.ChildNodes Is Nothing Then
                    If mvarSolutionPivotStylesNode.ChildNodes.Count > 0 Then
                        Try
                            Dim objSolutionPivotStyle As SolutionPivotStyle

                            ' No name or node-type check is made here. Every child, including
                            ' comments or whitespace nodes, reaches the SolutionPivotStyle
                            ' constructor, and IsValid alone decides what is kept.
                            For Each nodSolutionPivotStyle As Xml.XmlNode In mvarSolutionPivotStylesNode.ChildNodes
                                objSolutionPivotStyle = New SolutionPivotStyle(Me, nodSolutionPivotStyle)

                                If objSolutionPivotStyle.IsValid Then
                                    mvarSolutionPivotStyles.Add(objSolutionPivotStyle)
                                End If

                            Next nodSolutionPivotStyle

                        Catch ex As Exception
                            ' On an exception, the styles added before it stay in the collection.
                            ' Because the collection is then non-empty, later reads return that
                            ' partial list without parsing again.
                            Debug.Print(ex.ToString)
                        End Try
                    End If

                End If
            End If

            ' Returns the same collection instance on every call, so changes a caller makes to it
            ' are visible to later readers.
            Return mvarSolutionPivotStyles
        End Get
    End Property

End Class
