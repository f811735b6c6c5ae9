' Two context-menu handlers that take the cube member stored in the clicked menu item's Tag, apply
' a ranking MDX function to it on the axis where it sits, rebuild the MDX query and run it. Both
' handlers follow the same path. They check the sender and Tag, look up the ParserFunction by
' name, and ask GetTableAxisIndex which axis holds the member. They then fetch that hierarchy's
' ParserHierarchy from the column or row parser and add a PivotMember with the function applied.
' Next they re-add the axis's existing expansions and read the query text from mvarParserBuilder.
' If that text is empty, QueryGenerator.GetMemberQuery builds the query instead, and only a
' non-empty query reaches ExecuteQuery.
Option Explicit On
Option Infer On

Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports PredefinedMdxFunctions = Cydalio.Common.Constants.PredefinedMdxFunctions
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Menu Handlers"

    ' Member Expand Handlers
    ' Expand 'THIS' Member
    Private Sub ExpandMemberTopClicked(ByVal MySender As Object, ByVal e As EventArgs)

        Dim strMdxQuery As String = Nothing
        Dim myMenuItem As ToolStripMenuItem = Nothing
        Dim mvarFunction As ParserFunction = Nothing
        Dim mvarHierarchy As Hierarchy = Nothing
        Dim mvarAdomdMember As AdomdClient.Member = Nothing
        Dim mvarParserHierarchy As ParserHierarchy = Nothing
        Dim mvarAxisIndex As PivotAxisIndex
        Dim mvarMember As PivotMember = Nothing
        Dim mvarSecondMember As PivotMember = Nothing
        Dim mvarAxisHierarchy As Hierarchy = Nothing
        Dim mvarAxisAdomdMember As AdomdClient.Member = Nothing
        Dim mvarAxisParserHierarchy As ParserHierarchy = Nothing
        Dim mvarAxisIndex2 As PivotAxisIndex
        Dim mvarMember2 As PivotMember = Nothing
        Dim mvarSecondMember2 As PivotMember = Nothing
        Dim mvarFunctionType As PredefinedMdxFunctions
        Dim mvarCurrentCube As Cube = Nothing
        Dim mblnCondition As Boolean
        Dim mblnResult As Boolean
        Dim mintAxisIndex As Integer

        ' Top 

        mblnCondition = (MySender Is Nothing)
        If mblnCondition Then
            Exit Sub
        End If

        ' The test compares exact runtime types, so a class derived from ToolStripMenuItem is
        ' rejected here, unlike a TypeOf check.
        mblnCondition = Not (MySender.GetType() Is GetType(ToolStripMenuItem))
        If mblnCondition Then
            Exit Sub
        End If

        myMenuItem = CType(MySender, ToolStripMenuItem)

        mblnCondition = (myMenuItem Is Nothing)
        If mblnCondition Then
            Exit Sub
        End If

        ' Tag is the only source of the member to expand, so without it there is nothing to build
        ' a query from.
        mblnCondition = (myMenuItem.Tag Is Nothing)
        If mblnCondition Then
            Exit Sub
        End If

        ' A Nothing result means the function is unavailable, and the handler leaves before the
        ' parser builder is changed.
        mvarFunction = GetParserFunction("TopCount")

        mblnCondition = (mvarFunction Is Nothing)
        If mblnCondition Then
            Exit Sub
        End If

        strMdxQuery = ""
        mvarFunctionType = mvarFunction.FunctionType

        ' The branch follows FunctionType, not the name used for the lookup. TopCount leads to
        ' AddTopCountSet and TopPercent leads to AddTopPercentSet. Any other type leaves
        ' strMdxQuery as "", so the handler stops at the final emptiness check without running
        ' anything.
        mblnCondition = (mvarFunctionType = PredefinedMdxFunctions.TopCount)
        If mblnCondition Then

            ' Check the type 
            mblnResult = (myMenuItem.Tag.GetType() Is GetType(AdomdClient.Member))
            ' Tag must be exactly AdomdClient.Member. Any other object skips the whole block, and
            ' the empty query then ends the handler.
            If mblnResult Then

                mvarAdomdMember = CType(myMenuItem.Tag, AdomdClient.Member)
                mvarAxisIndex = GetTableAxisIndex(mvarAdomdMember)

                ' A result of -2 from GetTableAxisIndex ends the handler before any
                ' ParserHierarchy is touched.
                mblnResult = (CInt(mvarAxisIndex) = -2)
                If mblnResult Then
                    Exit Sub
                End If

                ' Get All the related objects 
                mvarCurrentCube = Me.Cube
                ' The hierarchy's UniqueName is the key used below to find the matching
                ' ParserHierarchy in the column or row parser.
                mvarHierarchy = AdomdHelper.GetParentHeirarchy(mvarCurrentCube, mvarAdomdMember)
                mvarParserHierarchy = Nothing

                mintAxisIndex = CInt(mvarAxisIndex)

                ' Axis 0 is handled through ColumnParser and axis 1 through RowParser. Any other
                ' value matches no case, so strMdxQuery stays "" and the GetMemberQuery fallback
                ' below builds the query.
                Select Case mintAxisIndex

                    Case 0

                        mvarParserHierarchy = CType(Me.ParserBuilder.ColumnParser.ParserHierarchies(mvarHierarchy.UniqueName), ParserHierarchy)
                        mvarCurrentCube = Me.Cube
                        ' The member carries its unique name, caption, axis and parent level. The
                        ' function is applied before the member is added, so the set is created
                        ' with TopCount already attached.
                        mvarMember = New PivotMember(mvarAdomdMember.UniqueName, mvarAdomdMember.Caption, mvarAxisIndex, AdomdHelper.GetParentLevel(mvarCurrentCube, mvarAdomdMember))
                        Call mvarMember.ApplyFunction(mvarFunction)
                        ' The Top handlers pass True as the second argument, while the Bottom
                        ' handler passes False. Every call passes 0 and "" for the last two
                        ' arguments.
                        Call mvarParserHierarchy.AddTopCountSet(mvarMember, True, 0, "")

                        ' Add Existing Expansions to the pivot table
                        Call Me.ParserBuilder.ColumnParser.AddExpansions(PivotAxisIndex.Columns, False)

                        ' The text is read only after the set and the expansions have been added.
                        ' Reading it earlier would leave both out of the executed query.
                        strMdxQuery = mvarParserBuilder.ToString()

                    Case 1

                        ' This is the row-axis twin of case 0. It uses RowParser and re-adds
                        ' expansions for PivotAxisIndex.Rows.
                        mvarParserHierarchy = CType(Me.ParserBuilder.RowParser.ParserHierarchies(mvarHierarchy.UniqueName), ParserHierarchy)
                        mvarCurrentCube = Me.Cube
                        mvarSecondMember = New PivotMember(mvarAdomdMember.UniqueName, mvarAdomdMember.Caption, mvarAxisIndex, AdomdHelper.GetParentLevel(mvarCurrentCube, mvarAdomdMember))
                        Call mvarSecondMember.ApplyFunction(mvarFunction)
                        Call mvarParserHierarchy.AddTopCountSet(mvarSecondMember, True, 0, "")

                        ' Add Existing Expansions to the pivot table
                        Call Me.ParserBuilder.RowParser.AddExpansions(PivotAxisIndex.Rows, False)

                        strMdxQuery = mvarParserBuilder.ToString()

                End Select

                ' The fallback creates a new PivotMember without ApplyFunction and hands it to
                ' GetMemberQuery with True. Its result is converted with CStr, so a Nothing result
                ' still ends the handler below.
                mblnResult = String.IsNullOrEmpty(strMdxQuery)
                If mblnResult Then
                    strMdxQuery = String.Empty
                    mvarCurrentCube = Me.Cube
                    strMdxQuery = CStr(Me.QueryGenerator.GetMemberQuery(New PivotMember(mvarAdomdMember.UniqueName, mvarAdomdMember.Caption, mvarAxisIndex, AdomdHelper.GetParentLevel(mvarCurrentCube, mvarAdomdMember)), True))
                End If

            End If

        Else

            ' This branch mirrors the TopCount one step for step, using separate locals and
            ' AddTopPercentSet instead of AddTopCountSet.
            mblnResult = (mvarFunctionType = PredefinedMdxFunctions.TopPercent)
            If mblnResult Then

                ' Check the type 
                mblnCondition = (myMenuItem.Tag.GetType() Is GetType(AdomdClient.Member))
                If mblnCondition Then

                    mvarAxisAdomdMember = CType(myMenuItem.Tag, AdomdClient.Member)
                    mvarAxisIndex2 = GetTableAxisIndex(mvarAxisAdomdMember)

                    ' As above, -2 stops the handler before the builder changes.
                    mblnResult = (CInt(mvarAxisIndex2) = -2)
                    If mblnResult Then
                        Exit Sub
                    End If

                    ' Get All the related objects 
                    mvarCurrentCube = Me.Cube
                    mvarAxisHierarchy = AdomdHelper.GetParentHeirarchy(mvarCurrentCube, mvarAxisAdomdMember)
                    mvarAxisParserHierarchy = Nothing

                    mintAxisIndex = CInt(mvarAxisIndex2)

                    Select Case mintAxisIndex

                        Case 0

                            ' The lookup key is the hierarchy of the member taken from Tag, the
                            ' same as in the TopCount branch.
                            mvarAxisParserHierarchy = CType(Me.ParserBuilder.ColumnParser.ParserHierarchies(mvarAxisHierarchy.UniqueName), ParserHierarchy)
                            mvarCurrentCube = Me.Cube
                            mvarMember2 = New PivotMember(mvarAxisAdomdMember.UniqueName, mvarAxisAdomdMember.Caption, mvarAxisIndex2, AdomdHelper.GetParentLevel(mvarCurrentCube, mvarAxisAdomdMember))
                            Call mvarMember2.ApplyFunction(mvarFunction)
                            Call mvarAxisParserHierarchy.AddTopPercentSet(mvarMember2, True, 0, "")

                            ' Add Existing Expansions to the pivot table
                            Call Me.ParserBuilder.ColumnParser.AddExpansions(PivotAxisIndex.Columns, False)

                            ' The set and the column expansions are already in place when the text
                            ' is read.
                            strMdxQuery = mvarParserBuilder.ToString()

                        Case 1

                            mvarAxisParserHierarchy = CType(Me.ParserBuilder.RowParser.ParserHierarchies(mvarAxisHierarchy.UniqueName), ParserHierarchy)
                            mvarCurrentCube = Me.Cube
                            mvarSecondMember2 = New PivotMember(mvarAxisAdomdMember.UniqueName, mvarAxisAdomdMember.Caption, mvarAxisIndex2, AdomdHelper.GetParentLevel(mvarCurrentCube, mvarAxisAdomdMember))
                            Call mvarSecondMember2.ApplyFunction(mvarFunction)
                            ' Row-axis counterpart of the AddTopPercentSet call for columns.
                            Call mvarAxisParserHierarchy.AddTopPercentSet(mvarSecondMember2, True, 0, "")

                            ' Add Existing Expansions to the pivot table
                            Call Me.ParserBuilder.RowParser.AddExpansions(PivotAxisIndex.Rows, False)

                            strMdxQuery = mvarParserBuilder.ToString()

                    End Select

                    ' Same fallback as the TopCount branch: the member is rebuilt without the
                    ' function and passed to GetMemberQuery.
                    mblnResult = String.IsNullOrEmpty(strMdxQuery)
                    If mblnResult Then
                        strMdxQuery = String.Empty
                        mvarCurrentCube = Me.Cube
                        strMdxQuery = CStr(Me.QueryGenerator.GetMemberQuery(New PivotMember(mvarAxisAdomdMember.UniqueName, mvarAxisAdomdMember.Caption, mvarAxisIndex2, AdomdHelper.GetParentLevel(mvarCurrentCube, mvarAxisAdomdMember)), True))
                    End If

                End If

            End If

        End If

        ' Nothing and "" both skip execution. This happens when a check failed, the function type
        ' matched neither branch, or every source produced no text.
        mblnResult = Not String.IsNullOrEmpty(strMdxQuery)
        If Not mblnResult Then
            Exit Sub
        End If

        ' Execute Query
        ExecuteQuery(strMdxQuery, False)

    End Sub

    ' Expand Member With Childrens
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Private Sub ExpandMemberBottomWithChildrenClicked(ByVal MySender As Object, ByVal e As EventArgs)

        Dim strMdxQuery As String = Nothing
        Dim myMenuItem As ToolStripMenuItem = Nothing
        Dim mvarFunction As ParserFunction = Nothing
        Dim mvarHierarchy As Hierarchy = Nothing
        Dim mvarAdomdMember As AdomdClient.Member = Nothing
        Dim mvarParserHierarchy As ParserHierarchy = Nothing
        Dim mvarAxisIndex As PivotAxisIndex
        Dim mvarMember As PivotMember = Nothing
        Dim mvarSecondMember As PivotMember = Nothing
        Dim mvarCurrentCube As Cube = Nothing
        Dim mblnCondition As Boolean
        Dim mintAxisIndex As Integer

        ' Bottom 

        mblnCondition = (MySender Is Nothing)
        If mblnCondition Then
            Exit Sub
        End If

        mblnCondition = Not (MySender.GetType() Is GetType(ToolStripMenuItem))
        If mblnCondition Then
            Exit Sub
        End If

        myMenuItem = CType(MySender, ToolStripMenuItem)

        mblnCondition = (myMenuItem Is Nothing)
        If mblnCondition Then
            Exit Sub
        End If

        mblnCondition = (myMenuItem.Tag Is Nothing)
        If mblnCondition Then
            Exit Sub
        End If

        ' The Bottom handler uses the same validation chain as the Top handler but looks up
        ' BottomCount.
        mvarFunction = GetParserFunction("BottomCount")

        mblnCondition = (mvarFunction Is Nothing)
        If mblnCondition Then
            Exit Sub
        End If

        ' Unlike the Top handler, which also accepts TopPercent, any function type other than
        ' BottomCount exits immediately.
        mblnCondition = Not (mvarFunction.FunctionType = PredefinedMdxFunctions.BottomCount)
        If mblnCondition Then
            Exit Sub
        End If

        strMdxQuery = ""

        ' Check the type 
        mblnCondition = (myMenuItem.Tag.GetType() Is GetType(AdomdClient.Member))
        ' Only an exact AdomdClient.Member in Tag continues. Anything else leaves the query empty
        ' and ends the handler.
        If mblnCondition Then

            mvarAdomdMember = CType(myMenuItem.Tag, AdomdClient.Member)
            mvarAxisIndex = GetTableAxisIndex(mvarAdomdMember)

            ' A result of -2 from GetTableAxisIndex ends the handler before any builder change.
            mblnCondition = (CInt(mvarAxisIndex) = -2)
            If mblnCondition Then
                Exit Sub
            End If

            ' Get All the related objects 
            mvarCurrentCube = Me.Cube
            mvarHierarchy = AdomdHelper.GetParentHeirarchy(mvarCurrentCube, mvarAdomdMember)
            mvarParserHierarchy = Nothing

            mintAxisIndex = CInt(mvarAxisIndex)

            ' Axis 0 goes to ColumnParser and axis 1 to RowParser. Other values fall through to
            ' the GetMemberQuery fallback.
            Select Case mintAxisIndex

                Case 0

                    mvarParserHierarchy = CType(Me.ParserBuilder.ColumnParser.ParserHierarchies(mvarHierarchy.UniqueName), ParserHierarchy)
                    mvarCurrentCube = Me.Cube
                    mvarMember = New PivotMember(mvarAdomdMember.UniqueName, mvarAdomdMember.Caption, mvarAxisIndex, AdomdHelper.GetParentLevel(mvarCurrentCube, mvarAdomdMember))
                    Call mvarMember.ApplyFunction(mvarFunction)
                    ' The set is added with False as the second argument, where the Top handler
                    ' passes True. The member already carries BottomCount from ApplyFunction.
                    Call mvarParserHierarchy.AddBottomCountSet(mvarMember, False, 0, "")

                    ' Add Existing Expansions to the pivot table
                    Call Me.ParserBuilder.ColumnParser.AddExpansions(PivotAxisIndex.Columns, False)

                    ' The text is read after the set and the column expansions are in place.
                    strMdxQuery = mvarParserBuilder.ToString()

                Case 1

                    mvarParserHierarchy = CType(Me.ParserBuilder.RowParser.ParserHierarchies(mvarHierarchy.UniqueName), ParserHierarchy)
                    mvarCurrentCube = Me.Cube
                    mvarSecondMember = New PivotMember(mvarAdomdMember.UniqueName, mvarAdomdMember.Caption, mvarAxisIndex, AdomdHelper.GetParentLevel(mvarCurrentCube, mvarAdomdMember))
                    Call mvarSecondMember.ApplyFunction(mvarFunction)
                    ' Row-axis counterpart of the AddBottomCountSet call for columns, followed by
                    ' the row expansions.
                    Call mvarParserHierarchy.AddBottomCountSet(mvarSecondMember, False, 0, "")

                    ' Add Existing Expansions to the pivot table
                    Call Me.ParserBuilder.RowParser.AddExpansions(PivotAxisIndex.Rows, False)

                    strMdxQuery = mvarParserBuilder.ToString()

            End Select

            ' The fallback builds a plain PivotMember with no function and asks QueryGenerator for
            ' its query.
            mblnCondition = String.IsNullOrEmpty(strMdxQuery)
            If mblnCondition Then
                strMdxQuery = String.Empty
                mvarCurrentCube = Me.Cube
                strMdxQuery = CStr(Me.QueryGenerator.GetMemberQuery(New PivotMember(mvarAdomdMember.UniqueName, mvarAdomdMember.Caption, mvarAxisIndex, AdomdHelper.GetParentLevel(mvarCurrentCube, mvarAdomdMember)), True))
            End If

        End If

        ' Only a non-empty query reaches ExecuteQuery. Nothing or "" ends the handler silently.
        mblnCondition = Not String.IsNullOrEmpty(strMdxQuery)
        If Not mblnCondition Then
            Exit Sub
        End If

        ' Execute Query
        ExecuteQuery(strMdxQuery, False)

    End Sub

#End Region

End Class
