' Handles a collapse menu command for an ADOMD member stored in the clicked menu item's Tag. It
' finds which table axis shows the member and builds a PivotMember whose unique name refers to the
' member's MDX Parent. That object is added to the row or column parser and the axis visibility
' flag is cleared. The parser builder then regenerates the expand query, which is executed. Every
' failed check exits without running a query.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnMenuInternalCollapseSet(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim Query As String
        Dim mCurrentMenu As ToolStripMenuItem
        Dim mHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim mLevel As Cydalio.Connectors.Olap.Level
        Dim mMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mPivotAxisIndex As PivotAxisIndex
        Dim mPivotMember As PivotMember
        Dim mCube As Cydalio.Connectors.Olap.Cube
        Dim mParserHierarchy As Cydalio.OlapParser.ParserHierarchy

        If MySender IsNot Nothing Then
            ' Only a sender whose exact type is ToolStripMenuItem is handled.
            If MySender.GetType Is GetType(ToolStripMenuItem) Then
                mCurrentMenu = MySender
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        If mCurrentMenu Is Nothing Then
            Exit Sub
        End If

        If mCurrentMenu.Tag Is Nothing Then
            Exit Sub
        End If

        Query = ""
        ' Any other Tag type leaves Query empty, and the check at the end then skips execution.
        If mCurrentMenu.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

            mMember = mCurrentMenu.Tag

            ''Try Find Index on Columns
            mPivotAxisIndex = GetTableAxisIndex(mMember)

            ' A member that is not on the row or column axis cannot be collapsed.
            If mPivotAxisIndex = PivotAxisIndex.None Then
                Exit Sub
            End If

            mCube = Me.Cube
            ' The hierarchy's unique name selects the parser hierarchy, and the hierarchy itself
            ' is passed to AddObject.
            mHierarchy = AdomdHelper.GetParentHeirarchy(mCube, mMember)

            mParserHierarchy = Nothing

            mCube = Me.Cube
            mLevel = AdomdHelper.GetParentLevel(mCube, mMember)

            ' Both the level and its Element are needed to construct the PivotMember below.
            If mLevel Is Nothing Then
                Exit Sub
            End If

            If mLevel.Element Is Nothing Then
                Exit Sub
            End If

            ' The ".Parent" suffix turns the member into an MDX Parent reference, so
            ' "[Geo].[France]" becomes "[Geo].[France].Parent". The caption stays that of the
            ' clicked member.
            mPivotMember = New PivotMember(mMember.UniqueName & ".Parent", mMember.Caption, mPivotAxisIndex, mLevel.Element)

            Select Case mPivotAxisIndex
                Case PivotAxisIndex.Columns
                    mParserHierarchy = DirectCast(ParserBuilder.ColumnParser.ParserHierarchies(mHierarchy.UniqueName), Cydalio.OlapParser.ParserHierarchy)
                    ParserBuilder.ColumnParser.AddObject(mHierarchy, New Cydalio.OlapParser.ParserObject(mPivotMember))
                    ParserBuilder.ColumnParser.SetTableAxisVisibility(mPivotAxisIndex, False)
                    ' QueryExpand is read after AddObject and the visibility change, so the query
                    ' reflects the modified parser state.
                    Query = mvarParserBuilder.QueryExpand

                Case PivotAxisIndex.Rows
                    mParserHierarchy = DirectCast(ParserBuilder.RowParser.ParserHierarchies(mHierarchy.UniqueName), Cydalio.OlapParser.ParserHierarchy)
                    ParserBuilder.RowParser.AddObject(mHierarchy, New Cydalio.OlapParser.ParserObject(mPivotMember))
                    ParserBuilder.RowParser.SetTableAxisVisibility(mPivotAxisIndex, False)
                    Query = mvarParserBuilder.QueryExpand

            End Select

        End If

        ' Axis values other than Columns and Rows also leave Query empty and end here.
        If String.IsNullOrEmpty(Query) Then
            Exit Sub
        Else
            ExecuteQuery(Query, False)
        End If


    End Sub

End Class
