' Rebuilds the saved graph queries from XML and runs the segmentation's MDX query against the
' cube. ParsePivotGraphs reads the query's PivotGraphs node into PivotGraphQueries, keeping only
' entries that have a caption, a unique name and a panel ID. ExecuteQuery(SAData) stores a clone
' of the data and then calls the parameterless ExecuteQuery. That method and ExecuteHistory each
' sort the segmentation levels, drop the cached data array and check that the SAData has measures
' and members. They then pass the text from GetMDXQuery to a new AdomdMDXResult, disposing the
' earlier one first. mvarIsDisplayAvailable is set to False before the checks and is not set back
' here. Exceptions are swallowed.
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap

Namespace Global.Cydalio.BIAnalysis.Segmentation
    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

        ''' <summary>
        ''' The list is cleared before any check, so a missing or empty PivotGraphs node leaves it
        ''' empty rather than holding entries from an earlier query.
        ''' </summary>
        Protected Overrides Sub ParsePivotGraphs(ByVal MyPivotQuery As SegmentationQuery)

            Dim mvarXmlNode As System.Xml.XmlNode
            Dim mvarCaption As String
            Dim mvarXmlElement As System.Xml.XmlElement
            Dim mvarPanelId As String


            Dim mvarPivotGraphQuery As PivotGraphQuery
            Dim mvarXmlGraphSetting As System.Xml.XmlElement
            Dim mvarCurrentMemberGraphType As CurrentMemberGraphType
            Dim mvarMemberUniqueName As String
            Dim mvarPivotGraphSetting As Common.Graph.PivotGraphSetting
            Dim mvarGraphType As String
            Dim mvarPivotGraphs As System.Xml.XmlNode

            Me.PivotGraphQueries.Clear()
            Try
                mvarPivotGraphs = MyPivotQuery.PivotGraphs
                If mvarPivotGraphs Is Nothing Then
                    Exit Sub
                End If
                If mvarPivotGraphs.ChildNodes Is Nothing Then
                    Exit Sub
                End If
                If mvarPivotGraphs.ChildNodes.Count = 0 Then
                    Exit Sub
                End If
                For Each mvarXmlNode In mvarPivotGraphs.ChildNodes
                    ' Only child nodes named after the PivotGraph type that have children of their
                    ' own are read. Any other node is passed over.
                    If mvarXmlNode.Name.Equals(GetType(PivotGraph).Name) AndAlso _
                    mvarXmlNode.ChildNodes IsNot Nothing AndAlso _
                    mvarXmlNode.ChildNodes.Count > 0 Then
                        ' These are reset for each node so values cannot carry over from the
                        ' previous graph. Pie is the default type.
                        mvarCaption = String.Empty
                        mvarMemberUniqueName = String.Empty
                        mvarPanelId = String.Empty
                        mvarCurrentMemberGraphType = CurrentMemberGraphType.Pie

                        ' The indexer returns the first child element with that name, or Nothing.
                        ' Elements with blank text are treated as absent.
                        mvarXmlElement = mvarXmlNode("Caption")
                        If mvarXmlElement IsNot Nothing AndAlso _
                        StringIsEmpty(mvarXmlElement.InnerText) = False Then
                            mvarCaption = mvarXmlElement.InnerText
                        End If

                        mvarXmlElement = mvarXmlNode("UniqueName")
                        If mvarXmlElement IsNot Nothing AndAlso _
                        StringIsEmpty(mvarXmlElement.InnerText) = False Then
                            mvarMemberUniqueName = mvarXmlElement.InnerText
                        End If

                        mvarXmlElement = mvarXmlNode("PanelID")
                        If mvarXmlElement IsNot Nothing AndAlso _
                        StringIsEmpty(mvarXmlElement.InnerText) = False Then
                            mvarPanelId = mvarXmlElement.InnerText
                        End If

                        mvarXmlElement = mvarXmlNode("Type")
                        If mvarXmlElement IsNot Nothing AndAlso _
                        StringIsEmpty(mvarXmlElement.InnerText) = False Then
                            ' The type is compared without regard to case, so "column" or "COLUMN"
                            ' gives Column. Unknown text such as "Bar" leaves Pie.
                            mvarGraphType = mvarXmlElement.InnerText.ToUpper()
                            If mvarGraphType = CurrentMemberGraphType.Pie.ToString().ToUpper() Then
                                mvarCurrentMemberGraphType = CurrentMemberGraphType.Pie
                            ElseIf mvarGraphType = CurrentMemberGraphType.Column.ToString().ToUpper() Then
                                mvarCurrentMemberGraphType = CurrentMemberGraphType.Column
                            End If
                        End If

                        ' All three of caption, unique name and panel ID are required. A node
                        ' missing any of them is dropped without notice.
                        If StringIsEmpty(mvarCaption) = False Then
                            If StringIsEmpty(mvarMemberUniqueName) = False Then
                                If StringIsEmpty(mvarPanelId) = False Then
                                    mvarPivotGraphQuery = New PivotGraphQuery
                                    mvarPivotGraphQuery.Caption = mvarCaption
                                    mvarPivotGraphQuery.UniqueName = mvarMemberUniqueName
                                    mvarPivotGraphQuery.PanelID = mvarPanelId
                                    mvarPivotGraphQuery.Type = mvarCurrentMemberGraphType

                                    ' The settings element is optional and is named after the
                                    ' PivotGraphSetting type. It is attached only when ParseXml
                                    ' returns True; otherwise the query has no setting.
                                    mvarXmlGraphSetting = mvarXmlNode(GetType(Common.Graph.PivotGraphSetting).Name)
                                    If mvarXmlGraphSetting IsNot Nothing Then
                                        mvarPivotGraphSetting = New _
                                        Common.Graph.PivotGraphSetting
                                        If mvarPivotGraphSetting.ParseXml(mvarXmlGraphSetting) Then
                                            mvarPivotGraphQuery.PivotGraphSetting = mvarPivotGraphSetting
                                        End If
                                    End If
                                    Me.PivotGraphQueries.Add(mvarPivotGraphQuery)
                                End If
                            End If
                        End If
                    End If

                Next

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Reruns the current mvarSAData without replacing it. Unlike the parameterless
        ''' ExecuteQuery, it also clears the selected node and the temporary member state.
        ''' </summary>
        Public NotOverridable Overrides Sub ExecuteHistory()

            Dim mvarCommandText As String

            Me.mvarSelectedNode = Nothing
            Me.mvarTempMember = Nothing
            Me.mvarTempMembers = Nothing
            Me.mvarIsDisplayAvailable = False
            Try
                mvarCommandText = ""
                ' Levels are sorted in place on every run, and the old data array is dropped
                ' before the new query is issued.
                If Me.mvarSegmentationLevels.Count > 0 Then
                    Me.mvarSegmentationLevels.Sort()
                End If
                If Me.mvarDataArray IsNot Nothing Then
                    Me.mvarDataArray = Nothing
                End If
                ' If SAData is Nothing, a collection is Nothing, or the measures or members are
                ' empty, the method exits. No query is sent and the previous AdomdMDXResult stays
                ' in place.
                If Me.mvarSAData Is Nothing Then
                    Exit Sub
                ElseIf Me.mvarSAData.Measures Is Nothing Then
                    Exit Sub
                ElseIf Me.mvarSAData.Members Is Nothing Then
                    Exit Sub
                ElseIf Me.mvarSAData.Measures.Count <= 0 Then
                    Exit Sub
                ElseIf Me.mvarSAData.Members.Count <= 0 Then
                    Exit Sub
                End If

                ' GetMDXQuery builds the command for this cube. An empty result also means nothing
                ' runs.
                mvarCommandText = Me.mvarSAData.GetMDXQuery(Me.Cube)
                If StringIsEmpty(mvarCommandText) = False Then
                    ' The earlier result is disposed before it is replaced, so the control holds
                    ' one AdomdMDXResult at a time.
                    If Me.AdomdMDXResult IsNot Nothing Then
                        Me.AdomdMDXResult.Dispose()
                    End If
                    Me.AdomdMDXResult = New AdomdMDXResult(Me.Cube)
                    Me.AdomdMDXResult.CommandText = mvarCommandText
                    Me.AdomdMDXResult.ShowWaitForm = True
                    Me.AdomdMDXResult.IsCanceled = False
                    Me.AdomdMDXResult.Execute()

                    ' After Execute returns, the calling thread waits 200 ms before this method
                    ' returns.
                    Threading.Thread.Sleep(200)
                End If

            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Stores the value returned by MySAData.Clone(False) rather than the caller's object. This
        ''' runs outside any Try, so a Nothing argument throws to the caller.
        ''' </summary>
        Public Overloads Overrides Sub ExecuteQuery(ByVal MySAData As SAData)
            Me.mvarSelectedNode = Nothing
            Me.mvarTempMember = Nothing
            Me.mvarTempMembers = Nothing
            Me.mvarSAData = MySAData.Clone(False)
            Me.ExecuteQuery()
        End Sub

        ''' <summary>
        ''' Has the same steps as ExecuteHistory but leaves the selected node and the temporary
        ''' members as they are.
        ''' </summary>
        Public Overloads Overrides Sub ExecuteQuery()

            Dim mvarCommandText As String

            Me.mvarIsDisplayAvailable = False
            Try
                mvarCommandText = ""
                If Me.mvarSegmentationLevels.Count > 0 Then
                    Me.mvarSegmentationLevels.Sort()
                End If
                If Me.mvarDataArray IsNot Nothing Then
                    Me.mvarDataArray = Nothing
                End If
                If Me.mvarSAData Is Nothing Then
                    Exit Sub
                ElseIf Me.mvarSAData.Measures Is Nothing Then
                    Exit Sub
                ElseIf Me.mvarSAData.Members Is Nothing Then
                    Exit Sub
                ElseIf Me.mvarSAData.Measures.Count <= 0 Then
                    Exit Sub
                ElseIf Me.mvarSAData.Members.Count <= 0 Then
                    Exit Sub
                End If

                mvarCommandText = Me.mvarSAData.GetMDXQuery(Me.Cube)
                If StringIsEmpty(mvarCommandText) = False Then
                    If Me.AdomdMDXResult IsNot Nothing Then
                        Me.AdomdMDXResult.Dispose()
                    End If
                    Me.AdomdMDXResult = New AdomdMDXResult(Me.Cube)
                    Me.AdomdMDXResult.CommandText = mvarCommandText
                    Me.AdomdMDXResult.ShowWaitForm = True
                    Me.AdomdMDXResult.IsCanceled = False
                    Me.AdomdMDXResult.Execute()

                    Threading.Thread.Sleep(200)
                End If

            Catch ex As Exception

            End Try

        End Sub

End Class
End Namespace
