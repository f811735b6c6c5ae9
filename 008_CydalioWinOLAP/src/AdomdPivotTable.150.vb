Imports System.Xml.Serialization
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors

''' <summary>
''' Pivot table over an ADOMD.NET connection. Its context-menu handlers change the parser builder
''' for rows or columns, rebuild the query and run it again.
''' </summary>
Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    ''' <summary>
    ''' Show and edit the member properties of the selected member
    ''' </summary>
    Private Sub OnShowMemberProperties(ByVal MySender As Object, ByVal e As EventArgs)
        Dim mmi As ToolStripMenuItem
        Dim selectedmember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mql As String
        Dim bdogetProps As Boolean
        Dim hcurrent As OlapParser.ParserHierarchy
        Dim props As OlapParser.ParserMemberProperties
        Dim axis As Cydalio.Olap.Data.PivotAxisIndex
        Dim pm As PivotMember
        Dim frm As FormMemberProperties

        If MySender Is Nothing Then Exit Sub
        ' Only an exact ToolStripMenuItem passes. A menu item of a derived type is ignored.
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub

        mmi = CType(MySender, ToolStripMenuItem)
        If (mmi Is Nothing) Then Exit Sub
        If mmi.Tag Is Nothing Then Exit Sub

        Select Case True
            Case mmi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.LevelProperty)
            Case mmi.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                selectedmember = CType(mmi.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                axis = Me.GetTableAxisIndex(selectedmember)
                pm = New PivotMember(selectedmember.UniqueName, selectedmember.Caption, axis, AdomdHelper.GetParentLevel(CType(Me.CurrentCube, Cydalio.Connectors.Olap.Cube), selectedmember))
                If axis = PivotAxisIndex.NullIndex Then Exit Sub

                hcurrent = Nothing
                ' Axis 0 is rows and 1 is columns. Any other axis leaves hcurrent as Nothing, and
                ' the handler exits below.
                Select Case CInt(axis)
                    Case 0
                        ' The parser hierarchy is looked up by the caption of the hierarchy that
                        ' owns the member's level.
                        hcurrent = CType(Me.ParserBuilder.Rows.Hierarchies(pm.Level.Hierarchy.Caption), OlapParser.ParserHierarchy)
                    Case 1
                        hcurrent = CType(Me.ParserBuilder.Columns.Hierarchies(pm.Level.Hierarchy.Caption), OlapParser.ParserHierarchy)
                End Select
                If hcurrent Is Nothing Then Exit Sub

                ' Properties are loaded into pm before the dialog is built, so the form can list
                ' them.
                CType(Me.CurrentCube, Cydalio.Connectors.Olap.Cube).ExtractMemberProperties(pm)
                props = Nothing
                bdogetProps = False
                frm = New FormMemberProperties(pm, Me.ParentForm)
                ' IsChanged and MemberProperties are read before Dispose. The Finally block
                ' disposes the form even if ShowDialog throws.
                Try
                    frm.MemberProperties = hcurrent.MemberProperties
                    frm.ShowDialog(Me)
                    If frm.IsChanged Then
                        bdogetProps = True
                        props = frm.MemberProperties
                    End If
                Finally
                    If Not (frm Is Nothing) Then
                        frm.Dispose()
                    End If
                End Try
                If Not bdogetProps Then Exit Sub

                ' Both Nothing and an empty list mean "no properties". If the hierarchy already
                ' has none, no query is run.
                Select Case True
                    Case props Is Nothing
                        If hcurrent.MemberProperties.Count = 0 Then Exit Sub
                        hcurrent.MemberProperties.Clear()
                    Case props.Count <= 0
                        If hcurrent.MemberProperties.Count = 0 Then Exit Sub
                        hcurrent.MemberProperties.Clear()
                    Case props.Count > 0
                        hcurrent.MemberProperties = props
                End Select

                mql = String.Empty
                ' Only the axis that holds the member is updated before Build. An empty query
                ' string means there is nothing to run.
                Select Case CInt(axis)
                    Case 0
                        Me.ParserBuilder.Rows.Update(axis, False)
                        mql = mvarParserBuilder.Build
                    Case 1
                        Me.ParserBuilder.Columns.Update(axis, False)
                        mql = mvarParserBuilder.Build
                End Select
                If Not String.IsNullOrEmpty(mql) Then
                    Me.ExecuteQuery(mql, False)
                End If
        End Select
    End Sub

    Private Sub OnChangeAxis(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' Swapping rows and columns is handled by the base class operation.
        Me.PerformOperation(PivotTableOperations.ChangeAxis, Nothing)

    End Sub

    ''' <summary>
    ''' Add/remove measures from the pivotgrid
    ''' </summary>
    Private Sub OnAddRemoveMeasures(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mql As String
        Dim sobjmToAdd As OlapParser.ParserObjects
        Dim hinsert As Cydalio.Connectors.Olap.Hierarchy
        Dim mcompare As Microsoft.AnalysisServices.AdomdClient.Member
        Dim h As OlapParser.ParserHierarchy
        Dim mmi As ToolStripMenuItem
        Dim axis As Cydalio.Olap.Data.PivotAxisIndex
        Dim cube As Cydalio.Connectors.Olap.Cube

        ' The sender must be a ToolStripMenuItem or Nothing, because CType throws on any other
        ' type.
        mmi = CType(MySender, ToolStripMenuItem)
        If (mmi Is Nothing) Then Exit Sub
        If mmi.Tag Is Nothing Then Exit Sub
        If mmi.Tag.GetType IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Exit Sub
        mcompare = CType(mmi.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

        cube = CType(Me.CurrentCube, Cydalio.Connectors.Olap.Cube)
        hinsert = AdomdHelper.GetParentHeirarchy(cube, mcompare)
        If hinsert Is Nothing Then Exit Sub
        sobjmToAdd = New OlapParser.ParserObjects
        ' A Nothing or empty selection leaves the grid and the query unchanged.
        sobjmToAdd = Me.GetAddRemoveMembers(hinsert, PivotAxisIndex.NullIndex)
        If sobjmToAdd Is Nothing Then Exit Sub
        If sobjmToAdd.Count <= 0 Then Exit Sub

        mql = String.Empty
        axis = Me.GetTableAxisIndex(mcompare)
        ' A member that is on neither rows nor columns gives no query.
        If axis = PivotAxisIndex.NullIndex Then Exit Sub
        h = Nothing
        Select Case CInt(axis)
            Case 0
                h = CType(Me.ParserBuilder.Rows.Hierarchies(hinsert.Caption), OlapParser.ParserHierarchy)
                ' The order matters. SetMembers must come before Update, and Update before Build,
                ' or the built query keeps the old members.
                Me.ParserBuilder.Rows.SetMembers(hinsert, sobjmToAdd)
                Me.ParserBuilder.Rows.Update(axis, False)
                mql = mvarParserBuilder.Build
            Case 1
                h = CType(Me.ParserBuilder.Columns.Hierarchies(hinsert.Caption), OlapParser.ParserHierarchy)
                Me.ParserBuilder.Columns.SetMembers(hinsert, sobjmToAdd)
                Me.ParserBuilder.Columns.Update(axis, False)
                mql = mvarParserBuilder.Build
        End Select
        If Not String.IsNullOrEmpty(mql) Then
            Me.ExecuteQuery(mql, False)
        End If
    End Sub

    ''' <summary>
    ''' Add/remove members from the pivotgrid
    ''' </summary>
    Private Sub OnAddRemoveMembers(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mql As String
        Dim sobjmToAdd As OlapParser.ParserObjects
        Dim hinsert As Cydalio.Connectors.Olap.Hierarchy
        Dim mcompare As Microsoft.AnalysisServices.AdomdClient.Member
        Dim h As OlapParser.ParserHierarchy
        Dim mmi As ToolStripMenuItem
        Dim axis As Cydalio.Olap.Data.PivotAxisIndex
        Dim cube As Cydalio.Connectors.Olap.Cube

        ' This follows the same flow as OnAddRemoveMeasures. It checks the sender, finds the
        ' member's hierarchy, picks the members, then updates the axis and runs the query.
        mmi = CType(MySender, ToolStripMenuItem)
        If (mmi Is Nothing) Then Exit Sub
        If mmi.Tag Is Nothing Then Exit Sub
        If mmi.Tag.GetType IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Exit Sub

        mcompare = CType(mmi.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

        cube = CType(Me.CurrentCube, Cydalio.Connectors.Olap.Cube)
        hinsert = AdomdHelper.GetParentHeirarchy(cube, mcompare)
        If hinsert Is Nothing Then Exit Sub
        sobjmToAdd = New OlapParser.ParserObjects
        sobjmToAdd = Me.GetAddRemoveMembers(hinsert, PivotAxisIndex.NullIndex)
        If sobjmToAdd Is Nothing Then Exit Sub
        If sobjmToAdd.Count <= 0 Then Exit Sub

        mql = String.Empty
        axis = Me.GetTableAxisIndex(mcompare)
        If axis = PivotAxisIndex.NullIndex Then Exit Sub
        h = Nothing
        Select Case CInt(axis)
            Case 0
                h = CType(Me.ParserBuilder.Rows.Hierarchies(hinsert.Caption), OlapParser.ParserHierarchy)
                Me.ParserBuilder.Rows.SetMembers(hinsert, sobjmToAdd)
                Me.ParserBuilder.Rows.Update(axis, False)
                mql = mvarParserBuilder.Build
            Case 1
                h = CType(Me.ParserBuilder.Columns.Hierarchies(hinsert.Caption), OlapParser.ParserHierarchy)
                Me.ParserBuilder.Columns.SetMembers(hinsert, sobjmToAdd)
                Me.ParserBuilder.Columns.Update(axis, False)
                mql = mvarParserBuilder.Build
        End Select
        If Not String.IsNullOrEmpty(mql) Then
            Me.ExecuteQuery(mql, False)
        End If

    End Sub

End Class
