Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source

Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns the width of the first column whose header member is on MyLevel. It returns 0
    ''' when nothing matches or the grid has no columns or header row.
    ''' </summary>
    Private Function GetColumnWidth(ByRef MyLevel As Level) As Integer
        Dim ColumnCount, HeaderRow, ColumnNumber As Integer
        Dim AdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyPivotMember As PivotMember

        ColumnCount = Me.ColsCount
        HeaderRow = Me.ColumnHeaderRow

        If ColumnCount > 0 AndAlso HeaderRow > 0 Then
            If Not Rows Is Nothing AndAlso HeaderRow >= 1 AndAlso Not Cols Is Nothing Then
                For ColumnNumber = 0 To ColumnCount - 1
                    ' The type tests use GetType Is, so they match only these exact types.
                    ' Subclasses of Member or PivotMember are skipped.
                    If Not Me.Item(HeaderRow, ColumnNumber) Is Nothing AndAlso Me.Item(HeaderRow, ColumnNumber).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        AdomdMember = CType(Me.Item(HeaderRow, ColumnNumber), Microsoft.AnalysisServices.AdomdClient.Member)
                        ' String.Equals is ordinal and case-sensitive, so the level names must
                        ' match exactly.
                        If String.Equals(AdomdMember.LevelName, MyLevel.UniqueName) Then
                            GetColumnWidth = Cols(ColumnNumber).Width
                            Exit For
                        End If
                    ElseIf Not Me.Item(HeaderRow, ColumnNumber) Is Nothing AndAlso Me.Item(HeaderRow, ColumnNumber).GetType Is GetType(PivotMember) Then
                        MyPivotMember = CType(Me.Item(HeaderRow, ColumnNumber), PivotMember)
                        If String.Equals(MyPivotMember.LevelName, MyLevel.UniqueName) Then
                            GetColumnWidth = Cols(ColumnNumber).Width
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
    End Function

    Private Function IsWithMember(ByVal MyUniqueName As String) As Boolean
        Dim PivotCalculatedMember As PivotWithMember

        If PivotData Is Nothing Then
            Return False
        End If

        If PivotData.WithMembers.Count > 0 Then
            For Each PivotCalculatedMember In PivotData.WithMembers
                ' This is an exact, case-sensitive match on the unique name, and the first hit
                ' ends the search.
                If String.Equals(PivotCalculatedMember.UniqueName, MyUniqueName) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing when Builder is missing, the user cancels, Dialog.CopyMembers reports
    ''' failure, or any exception is thrown, since the catch swallows everything. Callers cannot
    ''' tell these cases apart.
    ''' </summary>
    Public Overrides Function CopyPanelMambers() As ParserBuilder
        If Builder Is Nothing Then
            Return Nothing
        End If

        Try
            Dim Ok As Boolean = False
            Dim SqlMembersToExclude As ParserBuilder = Nothing
            Dim Dialog As DialogIsolateMembersMore = New DialogIsolateMembersMore(ConceptPivotTable, ImageList1)

            Try
                For Each RowHierarchy As ParserHierarchy In Builder.Rows.List
                    Dim Members As Members = CType(Me.CopyMembers(RowHierarchy.UniqueName), Members)
                    ' Hierarchies with no copied members are left out of the dialog.
                    If Members Is Nothing OrElse Members.Count <= 0 Then Continue For
                    Dim CalculatedMembers As CalculatedMembers = CType(Builder.Rows.CalculatedMembers(RowHierarchy), CalculatedMembers)
                    Dialog.AddRowMember(RowHierarchy.UniqueName, Members, CalculatedMembers)
                Next RowHierarchy

                For Each ColumnHierarchy As ParserHierarchy In Builder.Cols.List
                    Dim Members As Members = CType(Me.CopyMembers(ColumnHierarchy.UniqueName), Members)
                    If Members Is Nothing OrElse Members.Count <= 0 Then Continue For
                    Dim CalculatedMembers As CalculatedMembers = CType(Builder.Cols.CalculatedMembers(ColumnHierarchy), CalculatedMembers)
                    Dialog.AddColumnMember(ColumnHierarchy.UniqueName, Members, CalculatedMembers)
                Next ColumnHierarchy

                If Not PivotData Is Nothing AndAlso PivotData.Filters.Count > 0 Then
                    ' The loop walks a clone of the filter collection, not PivotData.Filters
                    ' itself.
                    Dim MyFilters As PivotFilters = CType(PivotData.Filters.Clone, PivotFilters)
                    If Not MyFilters Is Nothing AndAlso MyFilters.Count > 0 Then
                        For Each Filter As PivotFilter In MyFilters
                            Dim Members As Members = CType(Me.CopyFilterMembers(Filter), Members)
                            If Members Is Nothing OrElse Members.Count <= 0 Then Continue For
                            Dim Hierarchy As ParserHierarchy = CType(Builder.Hierarchies.List(Filter.Hierarchy.UniqueName), ParserHierarchy)
                            ' A filter whose hierarchy is not in Builder.Hierarchies is
                            ' skipped.
                            If Hierarchy Is Nothing Then Continue For
                            Dim CalculatedMembers As CalculatedMembers = CType(Builder.Hierarchies.CalculatedMembers(Hierarchy), CalculatedMembers)
                            Dialog.AddFilterMember(Filter.Hierarchy, Members, CalculatedMembers)
                        Next
                    End If
                End If

                Dialog.SetTexts(Me)
                If Dialog.ShowDialog Then
                    ' Builder is cloned only after the dialog is confirmed, and the dialog
                    ' writes into the clone rather than into Builder.
                    SqlMembersToExclude = CType(Builder.Clone(True), ParserBuilder)
                    Ok = Dialog.CopyMembers(SqlMembersToExclude)
                End If
            Finally
                If Not Dialog Is Nothing Then Dialog.Dispose()
            End Try

            If Ok Then
                Return SqlMembersToExclude
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when the user cancels the dialog. MyFunctionName is passed to the
    ''' dialog, and by default it is empty.
    ''' </summary>
    Private Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As ParserFunction
        Dim MyParserFunction As ParserFunction = Nothing
        Dim FunctionsDialog As FormFunctions

        FunctionsDialog = New FormFunctions(CType(Me.Cube, Cube), ConceptPivotTable, Nothing, MyFunctionName, "", "")
        Try
            FunctionsDialog.LoadParsers(ImageList1)
            FunctionsDialog.SetTexts(Me)
            If FunctionsDialog.ShowDialog Then
                MyParserFunction = CType(FunctionsDialog.GetResult, ParserFunction)
            End If
        Finally
            If Not FunctionsDialog Is Nothing Then FunctionsDialog.Dispose()
        End Try
        Return MyParserFunction
    End Function
End Class
