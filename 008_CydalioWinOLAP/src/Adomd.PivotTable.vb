' Builds a text caption and a numeric value for one cell of the pivot grid, reading only what the
' grid's Cells collection holds. GetSegmentationCaption joins the captions of the cell's row
' header members and then its column header members, leaving out measure entries.
' GetSegmentationCellValue turns the cell's content into a Double and uses 0 whenever no number
' can be read. The two functions share no state except the grid itself.
Imports Cydalio.Common
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Row captions are always appended before column captions. If RowFirstLevel returns 1 and
    ''' RowLCL returns 3, columns 1 and 2 of MyRow are read. A count of zero or less skips that
    ''' whole side.
    ''' </summary>
    Private Function GetSegmentationCaption(ByVal MyRow As Integer, ByVal MyColumn As Integer) As String
        Dim returnValue As String
        Dim CaptionSection As Cydalio.Common.Strings.CVStrings
        Dim MemberCount As Integer
        Dim ColumnMemberCount As Integer
        Dim RowMemberObject As Object
        Dim RowHierarchyMeasures As Microsoft.AnalysisServices.AdomdClient.Member
        Dim RowHierarchyMeasuresStatic As StaticMember
        Dim i As Integer
        Dim ColumnHierarchyMeasuresObject As Object
        Dim ColumnHierarchyMeasures As Microsoft.AnalysisServices.AdomdClient.Member
        Dim ColumnHierarchyMeasuresStatic As StaticMember
        Dim j As Integer

        CaptionSection = New Cydalio.Common.Strings.CVStrings()

        ColumnMemberCount = ColumnLCL()
        MemberCount = RowLCL()

        'Row header members of the cell
        If MemberCount > 0 Then

            ' Row headers sit in the columns to the left of the data. If RowLCL is not greater
            ' than RowFirstLevel, the loop runs zero times.
            For i = RowFirstLevel() To MemberCount - 1
                RowMemberObject = Cells(MyRow, i)

                If RowMemberObject IsNot Nothing Then

                    ' GetType Is matches the exact type only, so subclasses fall through. Any
                    ' other content, such as a data cell, adds nothing.
                    If RowMemberObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                        RowHierarchyMeasures = DirectCast(RowMemberObject, Microsoft.AnalysisServices.AdomdClient.Member)

                        ' ADOMD members whose unique name contains the measures level are skipped,
                        ' so the measure name stays out of the caption.
                        If Not RowHierarchyMeasures.UniqueName.Contains("[Measures].[MeasuresLevel]") Then
                            CaptionSection.Append(RowHierarchyMeasures.Caption)
                        End If

                    ElseIf RowMemberObject.GetType Is GetType(PivotMember) Then
                        CaptionSection.Append(DirectCast(RowMemberObject, PivotMember).CaptionPath)

                    ElseIf RowMemberObject.GetType Is GetType(StaticMember) Then

                        RowHierarchyMeasuresStatic = DirectCast(RowMemberObject, StaticMember)

                        ' A StaticMember with an empty or missing UN adds nothing. One whose UN
                        ' starts with "[Measures]" is skipped, in the same way as the ADOMD check
                        ' above.
                        If Not String.IsNullOrEmpty(RowHierarchyMeasuresStatic.UN) Then
                            If Not RowHierarchyMeasuresStatic.UN.StartsWith("[Measures]") Then
                                CaptionSection.Append(RowHierarchyMeasuresStatic.CP)
                            End If
                        End If

                    End If
                End If
            Next

        End If

        'Column header members of the cell
        If ColumnMemberCount > 0 Then

            ' Column headers are stacked as rows above the data, so this loop walks down MyColumn
            ' from ColumnFirstLevel to ColumnLCL minus one.
            For j = ColumnFirstLevel() To ColumnMemberCount - 1
                ColumnHierarchyMeasuresObject = Cells(j, MyColumn)

                If ColumnHierarchyMeasuresObject IsNot Nothing Then

                    If ColumnHierarchyMeasuresObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

                        ColumnHierarchyMeasures = DirectCast(ColumnHierarchyMeasuresObject, Microsoft.AnalysisServices.AdomdClient.Member)

                        If Not ColumnHierarchyMeasures.UniqueName.Contains("[Measures].[MeasuresLevel]") Then
                            CaptionSection.Append(ColumnHierarchyMeasures.Caption)
                        End If

                    ElseIf ColumnHierarchyMeasuresObject.GetType Is GetType(PivotMember) Then
                        CaptionSection.Append(DirectCast(ColumnHierarchyMeasuresObject, PivotMember).CaptionPath)

                    ElseIf ColumnHierarchyMeasuresObject.GetType Is GetType(StaticMember) Then

                        ColumnHierarchyMeasuresStatic = DirectCast(ColumnHierarchyMeasuresObject, StaticMember)

                        If Not String.IsNullOrEmpty(ColumnHierarchyMeasuresStatic.UN) Then
                            If Not ColumnHierarchyMeasuresStatic.UN.StartsWith("[Measures]") Then
                                CaptionSection.Append(ColumnHierarchyMeasuresStatic.CP)
                            End If
                        End If

                    End If
                End If
            Next

        End If

        returnValue = CaptionSection.ToString()
        Return returnValue
    End Function

    ''' <summary>
    ''' Every path that cannot produce a number returns 0.0. These are an empty grid slot, an ADOMD
    ''' cell with no value, a non-numeric StaticCell, and any other object type.
    ''' </summary>
    Private Function GetSegmentationCellValue(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Double
        Dim ReturnValue As Double

        Dim Member As Object
        Dim CurrentCell As Microsoft.AnalysisServices.AdomdClient.Cell
        Dim IsCell As Boolean
        Dim HasValue As Boolean

        Member = Cells(MyRow, MyColumn)

        If Member Is Nothing Then
            ReturnValue = 0.0

        ElseIf Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then

            CurrentCell = DirectCast(Member, Microsoft.AnalysisServices.AdomdClient.Cell)
            ' A cell whose Value is Nothing, such as an empty cube cell, gives 0 instead of
            ' reaching CDbl.
            IsCell = CurrentCell IsNot Nothing AndAlso CurrentCell.Value IsNot Nothing

            If IsCell Then
                ReturnValue = CDbl(CurrentCell.Value)
            Else
                ReturnValue = 0.0
            End If

        Else
            'Check for a StaticCell holding a number
            IsCell = (Member.GetType Is GetType(StaticCell))

            If IsCell Then
                ' StaticCell content is tested with IsNumeric before conversion. A VA of "12.5"
                ' gives 12.5, while "-" or empty text gives 0.
                HasValue = IsNumeric(DirectCast(Member, StaticCell).VA)

                If HasValue Then
                    ReturnValue = CDbl(DirectCast(Member, StaticCell).VA)
                Else
                    ReturnValue = 0.0
                End If
            Else
                ' Header members or any other object placed at this position count as 0.
                ReturnValue = 0.0
            End If

        End If

        Return ReturnValue
    End Function

End Class
