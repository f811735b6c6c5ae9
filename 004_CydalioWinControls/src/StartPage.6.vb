' Left out of the build: StartPage's drag-drop and node drawing written for another node model; nothing calls or attaches them; see README.
Imports Cydalio.Common

Partial Public Class StartPage
    Inherits System.Windows.Forms.ScrollableControl
    Implements Cydalio.Common.IColorSchema

#Region " Private Members "

#End Region

    ''' <summary>
    ''' Two drag handlers share one hit-test. Each converts the event's screen point to client
    ''' coordinates, matches it against the ItemBounds of each level in mvarSuperLevels, and then
    ''' against the ItemBounds of each node in that level's SuperTreeInfo. On drag-over, the matched
    ''' node's Type decides whether to block the drop or to record the payload's single data format
    ''' in mvarFormatString. On drop, the same hit-test runs again; when mvarFormatString is not
    ''' empty, it raises PropertyChanged with the node, PropertyEnum.ReportLine and the data read in
    ''' that format. The drop therefore depends on an earlier drag-over having set mvarFormatString.
    ''' </summary>
    Protected Overridable Sub OnSuperTreeContainerDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim sr As String()
        Dim customValueCount As Integer
        Dim customValueArray As String()
        Dim customValueList As String
        Dim customTextCount As Integer
        Dim customTextArray As String()
        Dim customTextList As String
        Dim customRemoveList As String
        Dim retVal As Boolean

        ' With no levels there is nothing to hit-test, so the handler returns and leaves e.Effect
        ' and mvarFormatString as they were.
        If mvarSuperLevels Is Nothing Then
            Return
        End If

        If mvarSuperLevels.Count <= 0 Then
            Return
        End If

        Dim level As StartPageLevel
        Dim superNode As StartPageNode

        Dim idx As Integer

        Dim curBounds As Rectangle

        retVal = False
        level = Nothing

        ' The first level whose bounds contain the pointer wins, and PointToClient is needed
        ' because e.X and e.Y are screen coordinates. retVal, not level, tells whether any level
        ' was hit.
        For Each level In mvarSuperLevels
            curBounds = level.ItemBounds
            If curBounds.Contains(Me.PointToClient(New System.Drawing.Point(e.X, e.Y))) Then
                retVal = True
                Exit For
            End If
        Next

        If Not retVal Then
            Exit Sub
        End If

        If level IsNot Nothing Then
            If level.SuperTreeInfo IsNot Nothing Then
                If level.SuperTreeInfo.Count > 0 Then

                    ' Every branch of the Select exits, so only the first node whose bounds
                    ' contain the pointer counts. If no node matches, mvarFormatString keeps
                    ' whatever an earlier call left in it.
                    For Each superNode In level.SuperTreeInfo

                        curBounds = superNode.ItemBounds
                        If curBounds.Contains(Me.PointToClient(New System.Drawing.Point(e.X, e.Y))) Then

                            Select Case superNode.Type
                                Case SPNodeTypeEnum.Class
                                    ' Only Class nodes set an effect here; the other branches
                                    ' leave e.Effect untouched.
                                    e.Effect = System.Windows.Forms.DragDropEffects.None
                                    Exit Sub

                                Case SPNodeTypeEnum.Command, SPNodeTypeEnum.Task
                                    customValueArray = e.Data.GetFormats()
                                    customValueList = ""
                                    ' mvarFormatString is cleared before the format check, so a
                                    ' payload offering more than one format leaves it empty, and
                                    ' the later drop then raises nothing.
                                    mvarFormatString = ""
                                    If customValueArray IsNot Nothing Then
                                        If customValueArray.Length > 1 Then
                                            Exit Sub
                                        End If

                                        ' With exactly one format, for example {"Text"}, the loop
                                        ' yields "Text"; an empty array leaves the string empty.
                                        For customValueCount = LBound(customValueArray) To UBound(customValueArray)
                                            customValueList = customValueList & customValueArray(customValueCount)
                                        Next customValueCount
                                        mvarFormatString = customValueList
                                    End If
                                    Exit Sub

                                Case SPNodeTypeEnum.Search, SPNodeTypeEnum.Area
                                    customTextArray = e.Data.GetFormats()
                                    customTextList = ""
                                    ' This follows the Command and Task branch: the string is
                                    ' cleared first and kept only for a single-format payload.
                                    mvarFormatString = ""
                                    If customTextArray IsNot Nothing Then
                                        If customTextArray.Length > 1 Then
                                            Exit Sub
                                        End If

                                        For customTextCount = LBound(customTextArray) To UBound(customTextArray)
                                            customTextList = customTextList & customTextArray(customTextCount)
                                        Next customTextCount
                                        mvarFormatString = customTextList
                                    End If
                                    Exit Sub

                                Case SPNodeTypeEnum.Activity, SPNodeTypeEnum.Instructions
                                    sr = e.Data.GetFormats()
                                    customRemoveList = ""
                                    ' sr and customRemoveList play the same roles as in the two
                                    ' branches above.
                                    mvarFormatString = ""
                                    If sr IsNot Nothing Then
                                        If sr.Length > 1 Then
                                            Exit Sub
                                        End If

                                        For idx = LBound(sr) To UBound(sr)
                                            customRemoveList = customRemoveList & sr(idx)
                                        Next idx
                                        mvarFormatString = customRemoveList
                                    End If
                                    Exit Sub

                                Case Else
                                    Exit Sub
                            End Select
                        End If

                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the drag-over hit-test at the drop point and turns the drop into a PropertyChanged
    ''' event for the node found there.
    ''' </summary>
    Protected Overridable Sub OnSuperTreeContainerDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim retVal As Boolean

        Dim level As StartPageLevel
        Dim superNode As StartPageNode
        Dim curBounds As Rectangle

        ' With no levels there is no target, so the drop is ignored.
        If mvarSuperLevels Is Nothing Then
            Exit Sub
        End If

        If mvarSuperLevels.Count <= 0 Then
            Exit Sub
        End If

        retVal = False
        level = Nothing

        ' This uses the same first-hit rule as the drag-over handler, so both handlers resolve a
        ' given point to the same node.
        For Each level In mvarSuperLevels
            curBounds = level.ItemBounds
            If curBounds.Contains(Me.PointToClient(New System.Drawing.Point(e.X, e.Y))) Then
                retVal = True
                Exit For
            End If
        Next

        If Not retVal Then
            Exit Sub
        End If

        If level IsNot Nothing Then
            If level.SuperTreeInfo IsNot Nothing Then
                If level.SuperTreeInfo.Count > 0 Then

                    For Each superNode In level.SuperTreeInfo

                        curBounds = superNode.ItemBounds
                        If curBounds.Contains(Me.PointToClient(New System.Drawing.Point(e.X, e.Y))) Then

                            Select Case superNode.Type
                                Case SPNodeTypeEnum.Class
                                    ' Class nodes get no effect during drag-over and raise nothing
                                    ' here.
                                    Exit Sub

                                Case SPNodeTypeEnum.Command, SPNodeTypeEnum.Task
                                    ' An empty mvarFormatString, left by a multi-format payload or
                                    ' by no prior drag-over, suppresses the event. Otherwise the
                                    ' data is fetched in the recorded format and passed as the
                                    ' event's value.
                                    If mvarFormatString <> "" Then
                                        RaiseEvent PropertyChanged(superNode, PropertyEnum.ReportLine, e.Data.GetData(mvarFormatString))
                                    End If
                                    Exit Sub

                                Case SPNodeTypeEnum.Search, SPNodeTypeEnum.Area
                                    If mvarFormatString <> "" Then
                                        RaiseEvent PropertyChanged(superNode, PropertyEnum.ReportLine, e.Data.GetData(mvarFormatString))
                                    End If
                                    Exit Sub

                                Case SPNodeTypeEnum.Activity, SPNodeTypeEnum.Instructions
                                    If mvarFormatString <> "" Then
                                        RaiseEvent PropertyChanged(superNode, PropertyEnum.ReportLine, e.Data.GetData(mvarFormatString))
                                    End If
                                    Exit Sub

                                ' Node types not listed raise no event.
                                Case Else
                                    Exit Sub
                            End Select
                        End If

                    Next
                End If
            End If
        End If
    End Sub


End Class
