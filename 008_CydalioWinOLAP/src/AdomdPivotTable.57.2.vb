' Handles a menu click that adds a TopCount or TopSum member to the pivot query. The clicked menu
' item carries an ADOMD Member in its Tag. The handler finds which table axis shows that member
' and locates the member's hierarchy in the parser builder for that axis. It wraps the member in a
' PivotMember with the parser function applied, includes it, rebuilds that axis and reads back the
' include clause. If that clause is empty, the clause builder supplies one, and any non-empty
' clause is then executed as a query.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1SuperTooltip

Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Connectors
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.Win.UserInterface.Common

#Region " Adomd Pivot Table "

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


    Private Sub ExpandMemberTopClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim cMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim cMenuItem As ToolStripMenuItem
        Dim lsStandardClause As String
        Dim parserfunction As Cydalio.OlapParser.ParserFunction
        Dim lcoSourceHrc As Cydalio.Connectors.Olap.Hierarchy
        Dim pmnbrMember As Cydalio.OlapParser.ParserHierarchy
        Dim enuAxis As PivotAxisIndex
        Dim tuple As PivotMember
        Dim tuple2 As PivotMember
        Dim bis As PredefinedMdxFunctions

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' The check compares exact types, so a subclass of ToolStripMenuItem is rejected and the
        ' handler does nothing for it.
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
            Exit Sub
        End If

        cMenuItem = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)

        If cMenuItem Is Nothing Then
            Exit Sub

        ElseIf cMenuItem.Tag Is Nothing Then

            Exit Sub

        End If

        ' The function is looked up by the name "TopCount", but the branch below is chosen from
        ' its FunctionType, so the TopSum branch runs only when this lookup returns a function of
        ' that type.
        parserfunction = Me.GetParserFunction("TopCount")

        If parserfunction Is Nothing Then
            Exit Sub
        End If

        lsStandardClause = ""
        bis = parserfunction.FunctionType

        If bis = PredefinedMdxFunctions.TopCount Then

            ' Only a Tag that is exactly an AdomdClient Member is handled; any other Tag leaves
            ' the clause empty, so no query runs.
            If cMenuItem.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                cMember = DirectCast(cMenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                enuAxis = Me.GetTableAxisIndex(cMember)

                ' A member that is on neither rows nor columns ends the handler without changing
                ' the query.
                If enuAxis = PivotAxisIndex.NoAxis Then
                    Exit Sub
                End If

                ' The hierarchy's UniqueName is the key used to find the matching ParserHierarchy
                ' in the axis builder's Hierarchies collection.
                lcoSourceHrc = AdomdHelper.GetParentHeirarchy(Me.Cube, cMember)
                pmnbrMember = Nothing

                Select Case enuAxis

                    Case PivotAxisIndex.RowAxis
                        ' The cast assumes the member's hierarchy is already present on the row
                        ' axis of the parser builder.
                        pmnbrMember = DirectCast(Me.ParserBuilder.Rows.Hierarchies.Item(lcoSourceHrc.UniqueName), ParserHierarchy)
                        tuple2 = New PivotMember(cMember.UniqueName, cMember.Caption, enuAxis, AdomdHelper.GetParentLevel(Me.Cube, cMember))
                        tuple2.ApplyFunction(parserfunction)
                        pmnbrMember.IncludeMember(tuple2, True, 0, "")
                        ' Rebuild comes after IncludeMember so that IncludeMemberClause, read
                        ' next, reflects the newly included member.
                        Me.ParserBuilder.Rows.Rebuild(PivotAxisIndex.RowAxis, False)
                        lsStandardClause = DirectCast(Me.mvarParserBuilder.IncludeMemberClause(), String)

                    Case PivotAxisIndex.ColumnAxis
                        pmnbrMember = DirectCast(Me.ParserBuilder.Columns.Hierarchies.Item(lcoSourceHrc.UniqueName), ParserHierarchy)
                        tuple = New PivotMember(cMember.UniqueName, cMember.Caption, enuAxis, AdomdHelper.GetParentLevel(Me.Cube, cMember))
                        tuple.ApplyFunction(parserfunction)
                        pmnbrMember.IncludeMember(tuple, True, 0, "")
                        Me.ParserBuilder.Columns.Rebuild(PivotAxisIndex.ColumnAxis, False)
                        lsStandardClause = DirectCast(Me.mvarParserBuilder.IncludeMemberClause(), String)

                End Select

                ' If the parser builder yields no clause, the clause builder builds one from a
                ' fresh PivotMember that has no function applied.
                If String.IsNullOrEmpty(lsStandardClause) Then
                    lsStandardClause = String.Empty
                    lsStandardClause = DirectCast(Me.ClauseBuilder.GetIncludeMemberClause(New PivotMember(cMember.UniqueName, cMember.Caption, enuAxis, AdomdHelper.GetParentLevel(Me.Cube, cMember)), True), String)
                End If

            End If

        ElseIf bis = PredefinedMdxFunctions.TopSum Then

            If cMenuItem.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                cMember = DirectCast(cMenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                enuAxis = Me.GetTableAxisIndex(cMember)

                If enuAxis = PivotAxisIndex.NoAxis Then
                    Exit Sub
                End If

                lcoSourceHrc = AdomdHelper.GetParentHeirarchy(Me.Cube, cMember)
                pmnbrMember = Nothing

                Select Case enuAxis

                    Case PivotAxisIndex.ColumnAxis
                        pmnbrMember = DirectCast(Me.ParserBuilder.Columns.Hierarchies.Item(lcoSourceHrc.UniqueName), ParserHierarchy)
                        tuple = New PivotMember(cMember.UniqueName, cMember.Caption, enuAxis, AdomdHelper.GetParentLevel(Me.Cube, cMember))
                        tuple.ApplyFunction(parserfunction)
                        ' Unlike the TopCount branch, TopSum adds the member through
                        ' IncludeFunctionMember; the rebuild and clause steps that follow are the
                        ' same.
                        pmnbrMember.IncludeFunctionMember(tuple, True, 0, "")
                        Me.ParserBuilder.Columns.Rebuild(PivotAxisIndex.ColumnAxis, False)
                        lsStandardClause = DirectCast(Me.mvarParserBuilder.IncludeMemberClause(), String)

                    Case PivotAxisIndex.RowAxis
                        pmnbrMember = DirectCast(Me.ParserBuilder.Rows.Hierarchies.Item(lcoSourceHrc.UniqueName), ParserHierarchy)
                        tuple2 = New PivotMember(cMember.UniqueName, cMember.Caption, enuAxis, AdomdHelper.GetParentLevel(Me.Cube, cMember))
                        tuple2.ApplyFunction(parserfunction)
                        pmnbrMember.IncludeFunctionMember(tuple2, True, 0, "")
                        Me.ParserBuilder.Rows.Rebuild(PivotAxisIndex.RowAxis, False)
                        lsStandardClause = DirectCast(Me.mvarParserBuilder.IncludeMemberClause(), String)

                End Select

                If String.IsNullOrEmpty(lsStandardClause) Then
                    lsStandardClause = String.Empty
                    lsStandardClause = DirectCast(Me.ClauseBuilder.GetIncludeMemberClause(New PivotMember(cMember.UniqueName, cMember.Caption, enuAxis, AdomdHelper.GetParentLevel(Me.Cube, cMember)), True), String)
                End If

            End If

        End If

        ' Only a non-empty clause is run, with False passed as the second argument of
        ' ExecuteQuery.
        If Not String.IsNullOrEmpty(lsStandardClause) Then
            Me.ExecuteQuery(lsStandardClause, False)
        End If

    End Sub

End Class

#End Region
