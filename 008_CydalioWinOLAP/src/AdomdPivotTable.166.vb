' Handles two per-hierarchy actions on an ADOMD pivot table: toggling visual totals and setting a
' hierarchy's display mode. Each method finds the hierarchy by unique name in the column parser
' first, then in the row parser. It copies the change onto the matching pivot hierarchies of axis
' 0 (columns) or axis 1 (rows), so parser state and pivot data stay in step. A query is then
' rebuilt from the shared parser builder and run again, but only when the hierarchy was found and,
' for display mode, only when the mode really changed.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable



    Private Sub OnDisplayHierarchyVisualTotals(ByVal MyHierarchy As Hierarchy)
        Dim MyQuery As String
        Dim MyParserHierarchy As ParserHierarchy
        Dim MyAxis As PivotAxisIndex
        Dim MyPivotHierarchy As PivotHierarchy
        Dim MyPivotHierarchy2 As PivotHierarchy

        MyParserHierarchy = Nothing
        MyAxis = PivotAxisIndex.None

        ' The column axis wins, so a hierarchy found on columns is never looked up on rows.
        MyParserHierarchy = mvarParserBuilder.ColumnParser.ParserHierarchies(MyHierarchy.UniqueName)
        If Not MyParserHierarchy Is Nothing Then
            ' This is a toggle, so two calls restore the first state; every column pivot hierarchy
            ' with the same unique name is flipped along with it.
            MyParserHierarchy.VisualTotals = Not MyParserHierarchy.VisualTotals
            For Each MyPivotHierarchy In Me.PivotData.PivotAxes(0).PivotHierarchies
                If MyPivotHierarchy.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                    MyPivotHierarchy.VisualTotals = Not MyPivotHierarchy.VisualTotals
                End If
            Next
            MyAxis = PivotAxisIndex.Columns
        Else
            MyParserHierarchy = mvarParserBuilder.RowParser.ParserHierarchies(MyHierarchy.UniqueName)
            If Not MyParserHierarchy Is Nothing Then
                MyParserHierarchy.VisualTotals = Not MyParserHierarchy.VisualTotals
                For Each MyPivotHierarchy2 In Me.PivotData.PivotAxes(1).PivotHierarchies
                    If MyPivotHierarchy2.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                        MyPivotHierarchy2.VisualTotals = Not MyPivotHierarchy2.VisualTotals
                    End If
                Next
                MyAxis = PivotAxisIndex.Rows
            End If
        End If

        ' The hierarchy is on neither axis, so nothing changed and no query is sent.
        If MyParserHierarchy Is Nothing Then
            Exit Sub
        End If

        MyQuery = ""
        Select Case MyAxis
            Case PivotAxisIndex.Columns
                ' Only the parser for the changed axis prepares its MDX; the query text is then
                ' taken from the builder as a whole through CStr.
                Me.ParserBuilder.ColumnParser.PrepareMdx(MyAxis, False)
                MyQuery = CStr(mvarParserBuilder)
            Case PivotAxisIndex.Rows
                Me.ParserBuilder.RowParser.PrepareMdx(MyAxis, False)
                MyQuery = CStr(mvarParserBuilder)
        End Select

        ' An empty string from the builder leaves nothing to run.
        If String.IsNullOrEmpty(MyQuery) Then
            Exit Sub
        End If
        ExecuteQuery(MyQuery, False)
    End Sub

    Private Sub OnDisplayHierarchyView(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, ByVal MyMode As PivotDisplayMode)

        Dim mModeChanged As Boolean
        Dim mParserHierarchy As ParserHierarchy

        mParserHierarchy = Nothing

        ' After this step the pivot-wide display mode is always Hidden, whatever MyMode is.
        If mvarDisplayMode <> PivotDisplayMode.Hidden Then
            mvarDisplayMode = PivotDisplayMode.Hidden
        End If

        mModeChanged = False

        mParserHierarchy = mvarParserBuilder.ColumnParser.ParserHierarchies(MyHierarchy.UniqueName)

        If mParserHierarchy IsNot Nothing Then
            If mParserHierarchy.DisplayMode <> MyMode Then
                mModeChanged = True
                mParserHierarchy.DisplayMode = MyMode

                For Each mTopAxisHierarchy As PivotHierarchy In Me.PivotData.PivotAxes(0).PivotHierarchies
                    If String.Equals(mTopAxisHierarchy.Hierarchy.UniqueName, MyHierarchy.UniqueName) Then
                        mTopAxisHierarchy.DisplayMode = MyMode
                    End If
                Next
            End If
        Else
            mParserHierarchy = mvarParserBuilder.RowParser.ParserHierarchies(MyHierarchy.UniqueName)
        End If

        ' This block runs for a hit on either axis; after a column change DisplayMode already
        ' equals MyMode, so in effect only row hierarchies update axis 1 here.
        If mParserHierarchy IsNot Nothing Then
            If mParserHierarchy.DisplayMode <> MyMode Then
                mModeChanged = True
                mParserHierarchy.DisplayMode = MyMode

                For Each mBottomAxisHierarchy As PivotHierarchy In Me.PivotData.PivotAxes(1).PivotHierarchies
                    If String.Equals(mBottomAxisHierarchy.Hierarchy.UniqueName, MyHierarchy.UniqueName) Then
                        mBottomAxisHierarchy.DisplayMode = MyMode
                    End If
                Next
            End If
        End If

        ' Asking for the mode a hierarchy already has issues no query.
        If mModeChanged Then
            Me.ExecuteQuery(mvarParserBuilder)
        End If

    End Sub

End Class
