Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable



    ''' <summary>
    ''' Flips visual totals for one hierarchy, columns taking precedence over rows, then reruns
    ''' the query.
    ''' </summary>
    Private Sub OnDisplayHierarchyVisualTotals(ByVal MyHierarchy As Hierarchy)
        Dim MyQuery As String
        Dim MyParserHierarchy As ParserHierarchy
        Dim MyAxis As PivotAxisIndex
        Dim MyPivotHierarchy As PivotHierarchy
        Dim MyPivotHierarchy2 As PivotHierarchy

        MyParserHierarchy = Nothing
        MyAxis = PivotAxisIndex.None

        MyParserHierarchy = CType(mvarParserBuilder.ColumnParser.ParserHierarchies(MyHierarchy.UniqueName), ParserHierarchy)
        If Not MyParserHierarchy Is Nothing Then
            ' The parser flag and the layout flag are each negated on their own, so they stay
            ' in step only if they already matched.
            MyParserHierarchy.VisualTotals = Not MyParserHierarchy.VisualTotals
            For Each MyPivotHierarchy In Me.PivotLayout.Axes(0).Hierarchies
                If MyPivotHierarchy.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                    MyPivotHierarchy.VisualTotals = Not MyPivotHierarchy.VisualTotals
                End If
            Next
            MyAxis = PivotAxisIndex.Columns
        Else
            MyParserHierarchy = CType(mvarParserBuilder.RowParser.ParserHierarchies(MyHierarchy.UniqueName), ParserHierarchy)
            If Not MyParserHierarchy Is Nothing Then
                MyParserHierarchy.VisualTotals = Not MyParserHierarchy.VisualTotals
                For Each MyPivotHierarchy2 In Me.PivotLayout.Axes(1).Hierarchies
                    If MyPivotHierarchy2.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                        MyPivotHierarchy2.VisualTotals = Not MyPivotHierarchy2.VisualTotals
                    End If
                Next
                MyAxis = PivotAxisIndex.Rows
            End If
        End If

        ' A hierarchy on neither axis changes nothing and runs no query.
        If MyParserHierarchy Is Nothing Then
            Exit Sub
        End If

        MyQuery = ""
        Select Case MyAxis
            Case PivotAxisIndex.Columns
                Me.ParserBuilder.ColumnParser.SetVisualTotals(MyAxis, False)
                MyQuery = mvarParserBuilder.GetQuery()
            Case PivotAxisIndex.Rows
                Me.ParserBuilder.RowParser.SetVisualTotals(MyAxis, False)
                MyQuery = mvarParserBuilder.GetQuery()
        End Select

        ' On an empty query the toggles stay applied but nothing is executed.
        If String.IsNullOrEmpty(MyQuery) Then
            Exit Sub
        End If
        ExecuteQuery(MyQuery, False)
    End Sub

End Class
