' Adds hierarchies to the report filters and swaps one filter member for others. Both methods
' first change AdomdPivotGrid.ReportFilters, then ask ParserBuilder.Replace for new query text and
' run it only when that text is not empty. Either method exits quietly when the grid or its report
' filters are missing.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Public Overrides Sub AddReportFilters(ByVal MyParserObjects As ParserObjects, Optional ByVal MyReplace As Boolean = False)

        If MyParserObjects IsNot Nothing AndAlso MyParserObjects.Count > 0 Then

            Dim myParserHierarchy As ParserHierarchy = CType(MyParserObjects(0), ParserHierarchy)

            If Me.AdomdPivotGrid Is Nothing Then
                Exit Sub
            End If
            If Me.AdomdPivotGrid.ReportFilters Is Nothing Then
                Exit Sub
            End If
            Dim myFilter As String
            Dim myAppend As Boolean = False
            With Me.AdomdPivotGrid

                For Each myParserObject As ParserObject In MyParserObjects

                    ' Each object is cast to ParserHierarchy, so an object of another type raises
                    ' InvalidCastException rather than being skipped.
                    Dim myParserMember As ParserHierarchy = CType(myParserObject, ParserHierarchy)

                    If myParserObject.ParserHierarchy IsNot Nothing Then
                        ' A hierarchy already in the report filters is skipped, which keeps it
                        ' from being added twice; an object with no ParserHierarchy is skipped
                        ' too.
                        If ReportHierarchyContains(Me, myParserObject.ParserHierarchy.GetUniqueName) Then
                            Continue For
                        End If
                    Else
                        Continue For
                    End If

                    If myParserMember Is Nothing Then
                        Continue For
                    End If

                    .ReportFilters.Add(ParserHelper.FormatUnique(myParserMember.Hierarchy))
                    myAppend = True

                Next
            End With

            ' When no hierarchy was added, the query is neither rebuilt nor run.
            If Not myAppend Then
                Exit Sub
            End If

            'Make the changes.
            myFilter = CType(Me.ParserBuilder.Replace, String)

            ' Empty builder output means there is no query to run.
            If String.IsNullOrEmpty(myFilter) Then
                Exit Sub
            End If
            ExecuteQuery(myFilter, False)

        End If

    End Sub
    ''' <summary>
    ''' Replaces each member of MySource's report filter that matches MySource with the given
    ''' objects, after checking that the source, its hierarchy, the objects, the grid, that filter
    ''' and its members are all present and not empty.
    ''' </summary>
    Public Overrides Sub ReplaceParserFilter(ByRef MySource As ParserFilterMember,
                                     ByVal MyParserObjects As ParserObjects)

        If MySource Is Nothing Then
            Exit Sub
        End If

        If MySource.Hierarchy Is Nothing Then
            Exit Sub
        End If

        If MyParserObjects Is Nothing OrElse MyParserObjects.Count <= 0 Then
            Exit Sub
        End If

        If Me.AdomdPivotGrid Is Nothing Then
            Exit Sub
        End If

        If Me.AdomdPivotGrid.ReportFilters Is Nothing Then
            Exit Sub
        End If

        If Me.AdomdPivotGrid.ReportFilters(ParserHelper.FormatUnique(MySource.Hierarchy)) Is Nothing Then
            Exit Sub
        End If

        If Me.AdomdPivotGrid.ReportFilters(ParserHelper.FormatUnique(MySource.Hierarchy)).Members.Count <= 0 Then
            Exit Sub
        End If

        ' The loop walks a copy of the member list, so removing and adding members inside it
        ' cannot break the enumeration.
        For Each myMember As ParserFilterMember In New List(Of ParserFilterMember)(CType(Me.AdomdPivotGrid.ReportFilters(ParserHelper.FormatUnique(MySource.Hierarchy)).Members, List(Of ParserFilterMember)))

            ' Members match on their formatted unique names; each match is replaced and the query
            ' is rebuilt and run once per match.
            If ParserHelper.FormatUnique(CType(myMember, ParserObject)) = ParserHelper.FormatUnique(CType(MySource, ParserObject)) Then

                Me.AdomdPivotGrid.ReportFilters(ParserHelper.FormatUnique(MySource.Hierarchy)).Members.Remove(myMember)

                For Each myParserObject As ParserObject In MyParserObjects
                    ' The new objects go to the end of the member list rather than to the removed
                    ' member's place, and as they are not in the copy they are not checked again.
                    Me.AdomdPivotGrid.ReportFilters(ParserHelper.FormatUnique(MySource.Hierarchy)).Members.Add(myParserObject)
                Next

                Dim myFilter As String = CType(Me.ParserBuilder.Replace, String)

                ' An empty query skips execution, but the scan goes on over the other members.
                If String.IsNullOrEmpty(myFilter) Then
                    Continue For
                End If
                ExecuteQuery(myFilter, False)

            End If
        Next

    End Sub

End Class
