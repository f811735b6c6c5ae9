' Handles a menu click that changes which members of a hierarchy are shown on the pivot grid. The
' ADOMD member stored in the clicked item's Tag locates its cube hierarchy and the member set to
' apply, which is written into the row or column parser, depending on where the member sits,
' before the query is rebuilt and run.
Imports System.Xml.Serialization
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable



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

        mmi = CType(MySender, ToolStripMenuItem)
        If (mmi Is Nothing) Then Exit Sub
        If mmi.Tag Is Nothing Then Exit Sub
        ' The type check is exact, so a Tag holding any type derived from Member also ends the
        ' handler.
        If mmi.Tag.GetType IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Exit Sub
        mcompare = CType(mmi.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

        cube = CType(Me.Cube, Cydalio.Connectors.Olap.Cube)
        hinsert = AdomdHelper.GetParentHeirarchy(cube, mcompare)
        If hinsert Is Nothing Then Exit Sub
        sobjmToAdd = New OlapParser.ParserObjects
        ' The returned set replaces the empty one built above; a Nothing or empty result means
        ' there is nothing to apply.
        sobjmToAdd = Me.GetAddRemoveMembers(hinsert)
        If sobjmToAdd Is Nothing Then Exit Sub
        If sobjmToAdd.Count <= 0 Then Exit Sub

        mql = String.Empty
        axis = Me.GetTableAxisIndex(mcompare)
        If axis = PivotAxisIndex.None Then Exit Sub
        h = Nothing
        ' Axis 1 goes to the row parser and 0 to the column parser; any other axis leaves mql
        ' empty, so no query runs.
        Select Case CInt(axis)
            Case 1
                h = CType(Me.ParserBuilder.RowParser.ParserHierarchies(hinsert.Caption), OlapParser.ParserHierarchy)
                Me.ParserBuilder.RowParser.SetMembers(hinsert, sobjmToAdd)
                ' Updating the parser before Build makes the built query include the new member
                ' set.
                Me.ParserBuilder.RowParser.Update(axis, False)
                mql = mvarParserBuilder.Build
            Case 0
                h = CType(Me.ParserBuilder.ColumnParser.ParserHierarchies(hinsert.Caption), OlapParser.ParserHierarchy)
                Me.ParserBuilder.ColumnParser.SetMembers(hinsert, sobjmToAdd)
                Me.ParserBuilder.ColumnParser.Update(axis, False)
                mql = mvarParserBuilder.Build
        End Select
        If Not String.IsNullOrEmpty(mql) Then
            Me.ExecuteQuery(mql, False)
        End If
    End Sub


End Class
