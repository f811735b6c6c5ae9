' Builds a note reference for one cell of the pivot grid, so that a note can be tied to the data
' point under it. The cell's user data decides the path. In standard query mode it must be a live
' ADOMD cell, and the note also gathers the unique names of the dimension members in the fixed
' header rows above the cell and the fixed header columns beside it. In snapshot mode it must be a
' static cell, and only the measure is recorded. Any other mode, missing data, missing measure or
' exception yields Nothing.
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

#Region "Cell Notes"

    Private Function CreatePivotCellNote(ByVal MyRow As Integer, ByVal MyColumn As Integer) As PivotCellNote
        '--------------------------------------------------------------------
        'routine to create a cell reference of the selected cell of the 
        'pivot table.
        '--------------------------------------------------------------------
        Dim myMember As Member
        Dim myRowMemberCount As Integer
        Dim myColumnMemberCount As Integer
        Dim x As Integer
        Dim y As Integer
        Dim myPivotCellNote As PivotCellNote

        If Me.QueryUsageMode = QueryUsageMode.Standard Then
            Try
                Dim myAdomdCell As Microsoft.AnalysisServices.AdomdClient.Cell = Nothing
                Dim mySv As Object = Me.GetUserData(MyRow, MyColumn)
                Dim myMeasure As PivotMeasure

                If Not mySv Is Nothing Then
                    ' The type test is exact, so a value whose type derives from Cell would not
                    ' match and the method would return Nothing.
                    If mySv.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
                        myAdomdCell = CType(mySv, Microsoft.AnalysisServices.AdomdClient.Cell)
                    End If
                End If
                If myAdomdCell Is Nothing Then Return Nothing

                '--------------------------------------------------------------------
                'get the measure on this cell to start
                '--------------------------------------------------------------------
                myMeasure = GetPivotMeasure(MyRow, MyColumn)
                ' A cell that has data but no measure resolved by GetPivotMeasure gets no note,
                ' because the note is keyed by the measure name.
                If myMeasure Is Nothing Then Return Nothing

                myPivotCellNote = New PivotCellNote(MyRow, MyColumn, myMeasure.Name, _
                                    myAdomdCell)

                ' Fixed rows are the header rows that carry column members, and fixed columns
                ' carry row members, hence the crossed assignment. For example, two fixed rows and
                ' one fixed column give two column headers to scan above the cell and one row
                ' header beside it.
                myColumnMemberCount = Me.Rows.Fixed
                myRowMemberCount = Me.Cols.Fixed

                If myColumnMemberCount > 0 Then
                    'first walk the column members above the cell
                    For y = 0 To myColumnMemberCount - 1
                        ' Header cells can be empty or hold plain values, so only Member objects
                        ' are read.
                        If Not Me.Item(y, MyColumn) Is Nothing Then
                            If Me.Item(y, MyColumn).GetType() Is GetType(Member) Then
                                myMember = Me.Item(y, MyColumn)
                                ' The measures level is skipped because the measure is already
                                ' stored by name, and only dimension members are added to locate
                                ' the cell.
                                If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                    myPivotCellNote.Members.Add(myMember.UniqueName)
                                End If
                            End If
                        End If
                    Next

                    'then walk the row members beside the cell
                    If myRowMemberCount > 0 Then
                        For x = 0 To myRowMemberCount - 1
                            If Not Me.Item(MyRow, x) Is Nothing Then
                                If Me.Item(MyRow, x).GetType() Is GetType(Member) Then
                                    myMember = Me.Item(MyRow, x)
                                    If myMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                                        myPivotCellNote.Members.Add(myMember.UniqueName)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

                Return myPivotCellNote

            Catch ex As Exception
                ' Any failure while reading the grid or building the note is swallowed and
                ' reported as no note.
                Return Nothing
            End Try

        ElseIf Me.QueryUsageMode = QueryUsageMode.SnapShot Then
            Try
                Dim myStaticCell As StaticCell = Nothing
                Dim mySv As Object = Me.GetUserData(MyRow, MyColumn)
                Dim myMeasure As PivotMeasure

                If Not mySv Is Nothing Then
                    If mySv.GetType() Is GetType(StaticCell) Then
                        myStaticCell = CType(mySv, StaticCell)
                    End If
                End If
                If myStaticCell Is Nothing Then Return Nothing

                myMeasure = GetPivotMeasure(MyRow, MyColumn)
                If myMeasure Is Nothing Then Return Nothing

                ' Snapshot notes carry no member list, and the static cell is the only cell data
                ' they hold.
                Return New PivotCellNote(MyRow, MyColumn, myMeasure.Name, myStaticCell)

            Catch ex As Exception
                Return Nothing
            End Try

        Else
            ' Query usage modes other than standard and snapshot produce no note.
            Return Nothing
        End If
    End Function
#End Region

#Region "Query Event Handlers"

#Region "Isolate Heirarchy"

#End Region

#Region "Isolate Members"


#End Region
#End Region

End Class
