' Expands a pivot-table member that the user picked from a context menu, then re-queries the cube.
' Each handler reads the ADOMD member stored in the menu item's Tag and finds which table axis
' holds it. It then finds the matching parser hierarchy on that axis through the cube hierarchy's
' ModelId and expands it at a new PivotMember. Next it calls Clear on that axis of CData, rebuilds
' MDX with mvarParserBuilder and passes the result to ExecuteQuery. The bottom variant first
' applies the BottomCount parser function to the member. Both handlers fall back to Members.Add
' when the builder yields no MDX.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Handles a plain expand: the clicked member's children are added on the axis where the member
    ''' is shown, and the rebuilt query is run.
    ''' </summary>
    Private Sub ExpandMemberClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim strMdx As String
        Dim mnu As ToolStripMenuItem
        Dim objSelectedHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim objSelectedAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim objSelectedParserHierarchy As ParserHierarchy
        Dim intAxisIndex As PivotAxisIndex
        Dim objCube As Cube

        If MySender IsNot Nothing Then
            ' The test compares exact types, so a subclass of ToolStripMenuItem is ignored. In
            ' that case strMdx is never assigned and the final guard skips the query.
            If MySender.GetType Is GetType(ToolStripMenuItem) Then
                mnu = CType(MySender, ToolStripMenuItem)
                If mnu IsNot Nothing Then
                    If mnu.Tag IsNot Nothing Then
                        strMdx = ""
                        ' Only a Tag whose exact type is AdomdClient.Member is acted on; any other
                        ' Tag leaves strMdx as "" and nothing runs.
                        If mnu.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            objSelectedAdomdMember = (CType(mnu.Tag, Microsoft.AnalysisServices.AdomdClient.Member))
                            intAxisIndex = GetTableAxisIndex(objSelectedAdomdMember)
                            ' None means the member is on neither table axis, so the handler
                            ' leaves without touching CData or running a query.
                            If intAxisIndex = PivotAxisIndex.None Then
                                Return
                            End If

                            objCube = Cube
                            ' The cube hierarchy is fetched only for its ModelId, which is the key
                            ' into the axis's parser-hierarchy collection below.
                            objSelectedHierarchy = AdomdHelper.GetParentHeirarchy(objCube, objSelectedAdomdMember)
                            objSelectedParserHierarchy = Nothing

                            ' Only Column and Row have cases. Any other axis value that is not
                            ' None leaves strMdx as "", so the fallback further down supplies the
                            ' query.
                            Select Case intAxisIndex
                                Case PivotAxisIndex.Column
                                    objSelectedParserHierarchy = CData.Column.Heirarchies.Item(objSelectedHierarchy.ModelId)
                                    objCube = Cube
                                    ' The PivotMember carries the member key, its ID, the axis and
                                    ' its parent level from the cube, which together locate the
                                    ' expansion point in the parser hierarchy.
                                    objSelectedParserHierarchy.ExpandAt(New PivotMember(objSelectedAdomdMember.getKey, objSelectedAdomdMember.ID, intAxisIndex, AdomdHelper.GetParentLevel(objCube, objSelectedAdomdMember)), True)
                                    CData.Column.Clear(PivotAxisIndex.Column, False)
                                    ' BuildMdx runs after the expansion and the axis Clear, in
                                    ' that order within each case.
                                    strMdx = mvarParserBuilder.BuildMdx()
                                Case PivotAxisIndex.Row
                                    objSelectedParserHierarchy = CData.Row.Heirarchies.Item(objSelectedHierarchy.ModelId)
                                    objCube = Cube
                                    objSelectedParserHierarchy.ExpandAt(New PivotMember(objSelectedAdomdMember.getKey, objSelectedAdomdMember.ID, intAxisIndex, AdomdHelper.GetParentLevel(objCube, objSelectedAdomdMember)), True)
                                    CData.Row.Clear(PivotAxisIndex.Row, False)
                                    strMdx = mvarParserBuilder.BuildMdx()
                            End Select

                            ' When the builder returns nothing, or no axis case matched,
                            ' Members.Add receives a fresh PivotMember for the same member and
                            ' returns the MDX to run.
                            If String.IsNullOrEmpty(strMdx) Then
                                strMdx = String.Empty
                                objCube = Cube
                                strMdx = Members.Add(New PivotMember(objSelectedAdomdMember.getKey, objSelectedAdomdMember.ID, intAxisIndex, AdomdHelper.GetParentLevel(objCube, objSelectedAdomdMember)), True)
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' strMdx is Nothing when an earlier type check failed; IsNullOrEmpty treats that the same
        ' as "", so no query runs.
        If Not String.IsNullOrEmpty(strMdx) Then

            ExecuteQuery(strMdx, False)

        End If

    End Sub
    ''' <summary>
    ''' Same flow as ExpandMemberClicked, except the expansion point first gets the BottomCount
    ''' function applied.
    ''' </summary>
    Private Sub ExpandMemberBottomClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim strMdx As String
        Dim mnu As ToolStripMenuItem
        Dim objAdomdFunction As ParserFunction
        Dim objSelectedHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim objSelectedAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim objSelectedParserHierarchy As ParserHierarchy
        Dim intAxisIndex As PivotAxisIndex
        Dim objSelectedPivotMember, objExpandedPivotMember As PivotMember
        Dim objCube As Cube

        If MySender IsNot Nothing Then
            If MySender.GetType Is GetType(ToolStripMenuItem) Then
                mnu = CType(MySender, ToolStripMenuItem)
                If mnu IsNot Nothing Then
                    If mnu.Tag IsNot Nothing Then
                        ' The function is looked up by name, and its ID must also equal the
                        ' predefined BottomCount constant. If either check fails, the handler
                        ' returns before reading the Tag.
                        objAdomdFunction = GetParserFunction("BottomCount")
                        If objAdomdFunction Is Nothing Then
                            Return
                        End If
                        If objAdomdFunction.ID <> Cydalio.Common.Constants.PredefinedMdxFunctions.BottomCount Then
                            Return
                        End If

                        strMdx = ""
                        If mnu.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            objSelectedAdomdMember = (CType(mnu.Tag, Microsoft.AnalysisServices.AdomdClient.Member))
                            intAxisIndex = GetTableAxisIndex(objSelectedAdomdMember)
                            If intAxisIndex = PivotAxisIndex.None Then
                                Return
                            End If

                            objCube = Cube
                            objSelectedHierarchy = AdomdHelper.GetParentHeirarchy(objCube, objSelectedAdomdMember)
                            objSelectedParserHierarchy = Nothing

                            Select Case intAxisIndex
                                Case PivotAxisIndex.Column
                                    objSelectedParserHierarchy = CData.Column.Heirarchies.Item(objSelectedHierarchy.ModelId)
                                    objCube = Cube
                                    objSelectedPivotMember = New PivotMember(objSelectedAdomdMember.getKey, objSelectedAdomdMember.ID, intAxisIndex, AdomdHelper.GetParentLevel(objCube, objSelectedAdomdMember))
                                    ' ApplyFunction is called before ExpandAt, so the hierarchy is
                                    ' expanded at a member that already carries BottomCount.
                                    objSelectedPivotMember.ApplyFunction(objAdomdFunction)
                                    objSelectedParserHierarchy.ExpandAt(objSelectedPivotMember, True, 0, "")
                                    CData.Column.Clear(PivotAxisIndex.Column, False)
                                    strMdx = mvarParserBuilder.BuildMdx()
                                Case PivotAxisIndex.Row
                                    objSelectedParserHierarchy = CData.Row.Heirarchies.Item(objSelectedHierarchy.ModelId)
                                    objCube = Cube
                                    objExpandedPivotMember = New PivotMember(objSelectedAdomdMember.getKey, objSelectedAdomdMember.ID, intAxisIndex, AdomdHelper.GetParentLevel(objCube, objSelectedAdomdMember))
                                    objExpandedPivotMember.ApplyFunction(objAdomdFunction)
                                    objSelectedParserHierarchy.ExpandAt(objExpandedPivotMember, True, 0, "")
                                    CData.Row.Clear(PivotAxisIndex.Row, False)
                                    strMdx = mvarParserBuilder.BuildMdx()
                            End Select

                            ' The fallback builds a new PivotMember without BottomCount, so this
                            ' path adds the member with no function applied.
                            If String.IsNullOrEmpty(strMdx) Then
                                strMdx = String.Empty
                                objCube = Cube
                                strMdx = Members.Add(New PivotMember(objSelectedAdomdMember.getKey, objSelectedAdomdMember.ID, intAxisIndex, AdomdHelper.GetParentLevel(objCube, objSelectedAdomdMember)), True)
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' As in the plain handler, a Nothing or empty strMdx skips ExecuteQuery entirely.
        If Not String.IsNullOrEmpty(strMdx) Then

            ExecuteQuery(strMdx, False)

        End If
    End Sub


End Class
