' Two context-menu handlers that add a calculated member next to an ADOMD member taken from the
' clicked menu item's Tag. Both resolve the member's hierarchy and the table axis that shows it,
' and add the calculated member's unique name to the row or column parser. They then refresh that
' axis, rebuild the MDX with mvarParserBuilder.GetQuery and execute it. OnMenuCreateCustomMeasure
' gets the calculated member from a dialog and appends it. OnPercentToParent builds a "PERCENT"
' member itself and inserts it relative to the clicked member. Any failed check, cancel or
' unhandled axis ends the handler without a query.
Imports Cydalio.Common
Imports Cydalio.Solutions

Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnMenuCreateCustomMeasure(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim localCalculatedMember As Cydalio.Connectors.Olap.CalculatedMember
        Dim localParentHierarchy As Cydalio.Connectors.Olap.Hierarchy

        Dim localAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim localMenu As ToolStripMenuItem

        Dim localDialog As DialogPivotCalculatedMember

        Dim localCustomExpression As String

        Dim localAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
        Dim localCube As Cydalio.Connectors.Olap.Cube

        'Check Parent Member
        If MySender Is Nothing Then
            Exit Sub
        ElseIf MySender.GetType Is GetType(ToolStripMenuItem) Then
            localMenu = CType(MySender, ToolStripMenuItem)
        Else
            Exit Sub
        End If

        If localMenu Is Nothing Then
            Exit Sub
        ElseIf localMenu.Tag Is Nothing Then
            Exit Sub
        ElseIf localMenu.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            localAdomdMember = CType(localMenu.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        Else
            Exit Sub
        End If

        localCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
        ' The dialog is scoped to the clicked member's hierarchy. If no hierarchy is found, no
        ' dialog is shown.
        localParentHierarchy = AdomdHelper.GetParentHeirarchy(localCube, localAdomdMember)
        If localParentHierarchy Is Nothing Then Exit Sub

        localCalculatedMember = Nothing
        ' Dispose runs in Finally even if ShowDialog throws. The result is kept only when
        ' IsAccepted, so cancelling leaves it Nothing and exits below.
        localDialog = New DialogPivotCalculatedMember(Me, localParentHierarchy, CType(Me.Images, System.Windows.Forms.ImageList), Me.C1SuperTooltip, DirectCast(Me, ISuperToolTip))
        Try
            localDialog.CalculatedMember = Nothing
            localDialog.ShowDialog(Me)
            If localDialog.IsAccepted Then
                localCalculatedMember = localDialog.CalculatedMember
            End If
        Finally
            If localDialog IsNot Nothing Then
                localDialog.Dispose()
            End If
        End Try
        If localCalculatedMember Is Nothing Then Exit Sub

        ' A hierarchy on the pages axis gets no calculated member. Axis values not matched below
        ' leave the expression empty.
        localAxisIndex = Me.GetTableAxisIndex(localParentHierarchy)
        If localAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexPages Then Exit Sub

        localCustomExpression = String.Empty
        Select Case localAxisIndex
            Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
                ' Refresh must run after AddMember and before GetQuery so the generated query
                ' contains the new member.
                Me.Parser.Rows.AddMember(localCalculatedMember.UniqueName, True)
                Me.Parser.Rows.Refresh(localAxisIndex, False)
                localCustomExpression = mvarParserBuilder.GetQuery()
            Case Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis
                Me.Parser.Columns.AddMember(localCalculatedMember.UniqueName, True)
                Me.Parser.Columns.Refresh(localAxisIndex, False)
                localCustomExpression = mvarParserBuilder.GetQuery()
        End Select

        ' An empty expression means no axis was updated, so nothing runs.
        If localCustomExpression = String.Empty Then
            Exit Sub
        End If

        Me.ExecuteQuery(localCustomExpression, False)
        Exit Sub

    End Sub
    Private Sub OnPercentToParent(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim localCalculatedMember As Cydalio.Connectors.Olap.CalculatedMember
        Dim localCaption As String
        Dim localParentHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim localAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member

        Dim localMenu As ToolStripMenuItem

        Dim localAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
        Dim localCustomExpression, localCalculatedMemberName As String
        Dim localUnderlyingLevel As Cydalio.Connectors.Olap.Level

        Dim localParentAdomdHierarchy As Cydalio.Connectors.Olap.Hierarchy

        Dim localCube As Cydalio.Connectors.Olap.Cube

        ''Check Parent Member
        If MySender Is Nothing Then
            Exit Sub
        ElseIf MySender.GetType Is GetType(ToolStripMenuItem) Then
            localMenu = CType(MySender, ToolStripMenuItem)
        Else
            Exit Sub
        End If

        If localMenu Is Nothing Then
            Exit Sub
        ElseIf localMenu.Tag Is Nothing Then
            Exit Sub
        ElseIf localMenu.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            localAdomdMember = CType(localMenu.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        Else
            Exit Sub
        End If

        localCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
        localParentHierarchy = AdomdHelper.GetParentHeirarchy(localCube, localAdomdMember)
        If localParentHierarchy Is Nothing Then Exit Sub

        localCalculatedMember = Nothing
        '
        localCube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
        localParentAdomdHierarchy = AdomdHelper.GetParentHeirarchy(localCube, localAdomdMember)
        localAxisIndex = Me.GetTableAxisIndex(localParentAdomdHierarchy)

        ' Default caption, refined by axis. For example, a member "Sales" on rows gives "Sales %
        ' of Row Parent".
        localCaption = localAdomdMember.Caption & " % of Parent"
        Select Case localAxisIndex
            Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
                localCaption = localAdomdMember.Caption & " % of Row Parent"
            Case Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis
                localCaption = localAdomdMember.Caption & " % of Column Parent"
        End Select

        ' The proposed caption passes through GetPercentToParentCaption. An empty or Nothing
        ' result cancels the command.
        localCaption = GetPercentToParentCaption(localCaption)
        If String.IsNullOrEmpty(localCaption) Then Exit Sub

        ' The caption becomes the measure's unique name. "Sales % of Row Parent" gives
        ' "[Measures].[Sales % of Row Parent]".
        localCalculatedMemberName = "[Measures].[" & localCaption & "]"
        ' The calculated member is attached to the hierarchy's default level. ParentUniqueName
        ' records the clicked member, and Expression holds the "PERCENT" marker instead of MDX.
        localUnderlyingLevel = CType(localParentHierarchy.Levels.DefaultLevel, Cydalio.Connectors.Olap.Level)
        localCalculatedMember = New Cydalio.Connectors.Olap.CalculatedMember(localUnderlyingLevel)
        localCalculatedMember.ParentUniqueName = localAdomdMember.UniqueName
        localCalculatedMember.Caption = localCaption
        localCalculatedMember.UniqueName = localCalculatedMemberName
        localCalculatedMember.Expression = "PERCENT"
        localCalculatedMember.MemberType = Cydalio.Connectors.Olap.CalculatedMemberType.SingleMember

        If localCalculatedMember Is Nothing Then Exit Sub
        ' The pages-axis check comes after the member is built. In that case nothing is added to
        ' any parser.
        If localAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexPages Then Exit Sub

        Dim localParent As Cydalio.OlapParser.ParserHierarchy = Nothing

        localCustomExpression = String.Empty
        Select Case localAxisIndex
            Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
                ' InsertMember positions the new name relative to the clicked member's unique
                ' name, whereas the custom-measure handler appends with AddMember.
                Me.Parser.Rows.InsertMember(localAdomdMember.UniqueName, localCalculatedMember.UniqueName, True)
                Me.Parser.Rows.Refresh(localAxisIndex, False)
                localCustomExpression = mvarParserBuilder.GetQuery()
            Case Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis
                Me.Parser.Columns.InsertMember(localAdomdMember.UniqueName, localCalculatedMember.UniqueName, True)
                Me.Parser.Columns.Refresh(localAxisIndex, False)
                localCustomExpression = mvarParserBuilder.GetQuery()
        End Select
        '
        If localCustomExpression = String.Empty Then
            Exit Sub
        End If
        '
        Me.ExecuteQuery(localCustomExpression, False)

    End Sub

End Class
