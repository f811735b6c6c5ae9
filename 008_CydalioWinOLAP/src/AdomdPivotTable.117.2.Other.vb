' Gathers the unique names of the non-measure header members that locate one pivot cell. It reads
' the column header rows above the cell first and then the row header columns to its left. The
' result lists the column members top to bottom, followed by the row members left to right.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Application
Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Language
Imports Cydalio.Olap.Language.Common
Imports Cydalio.Olap.Language.Html
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.Math

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Returns an empty list, never Nothing, when the cell has no measure or its measure name
    ''' differs from MyMeasureName ignoring case. If any step throws, the exception is swallowed and
    ''' the names added before it are kept.
    ''' </summary>
    Private Function GetCellNoteMembers(ByVal MyRow As Integer, ByVal MyColumn As Integer, ByVal MyMeasureName As String) As CVStrings
        '--------------------------------------------------------------------
        'routine to collect the members of the selected cell of the 
        'pivot table.
        '--------------------------------------------------------------------
        Dim myMember As Member
        Dim myMeasure As PivotMeasure
        Dim myRowMemberCount As Integer
        Dim myColumnMemberCount As Integer
        Dim x As Integer
        Dim y As Integer
        Dim myPivotMember As Cydalio.Olap.Data.PivotMember
        Dim myDimension As Cydalio.Olap.Data.PivotMember
        Dim cvs As CVStrings

        cvs = New CVStrings()

        Try
            '--------------------------------------------------------------------
            'get the measure on this cell to start
            '--------------------------------------------------------------------
            myMeasure = Cell(MyRow, MyColumn)
            If myMeasure Is Nothing Then Return cvs
            If UCase(myMeasure.Name) <> UCase(MyMeasureName) Then Return cvs

            myColumnMemberCount = Me.ColumnMemberCount
            myRowMemberCount = Me.RowMemberCount

            ' Row headers are walked only inside this block, so a table with no column header rows
            ' returns an empty list even when row headers exist.
            If myColumnMemberCount > 0 Then
                'first walk the column members above the cell
                For y = 0 To myColumnMemberCount - 1
                    ' A header cell holds either a bare Member or a PivotMember; for a PivotMember
                    ' the member comes from its AdomdMeasure. In both cases measure-level members
                    ' are skipped, so only dimension coordinates are collected.
                    If Not Me.Item(y, MyColumn) Is Nothing AndAlso _
                       Me.Item(y, MyColumn).GetType() Is GetType(Member) Then
                        myMember = Me.Item(y, MyColumn)
                        If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                            cvs.Add(myMember.UniqueName)
                        End If
                    ElseIf Not Me.Item(y, MyColumn) Is Nothing AndAlso _
                       Me.Item(y, MyColumn).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                        myPivotMember = Me.Item(y, MyColumn)
                        If Not myPivotMember.AdomdMeasure Is Nothing AndAlso _
                           myPivotMember.AdomdMeasure.GetType() Is GetType(Member) Then
                            myMember = myPivotMember.AdomdMeasure
                            If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                cvs.Add(myMember.UniqueName)
                            End If
                        End If
                    End If
                Next

                'then walk the row members beside the cell
                If myRowMemberCount > 0 Then
                    For x = 0 To myRowMemberCount - 1
                        If Not Me.Item(MyRow, x) Is Nothing AndAlso _
                           Me.Item(MyRow, x).GetType() Is GetType(Member) Then
                            myMember = Me.Item(MyRow, x)
                            If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                cvs.Add(myMember.UniqueName)
                            End If
                        ElseIf Not Me.Item(MyRow, x) Is Nothing AndAlso _
                           Me.Item(MyRow, x).GetType() Is GetType(Cydalio.Olap.Data.PivotMember) Then
                            myDimension = Me.Item(MyRow, x)
                            If Not myDimension.AdomdMeasure Is Nothing AndAlso _
                               myDimension.AdomdMeasure.GetType() Is GetType(Member) Then
                                myMember = myDimension.AdomdMeasure
                                If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                    cvs.Add(myMember.UniqueName)
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try

        Return cvs
    End Function

End Class
