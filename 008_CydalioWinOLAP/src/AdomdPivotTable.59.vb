Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.Util
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Search Inside Column ColumnSubtotal"

    ''' <summary>
    ''' To Get the Elements for Sort by Level value when columns are grouped 
    ''' </summary>
    ''' <param name="MyColumn">The Associated Column to column</param>
    ''' <returns>Adomd Member Collection</returns>
    ''' <remarks></remarks>
    Private Function GetSortElements_Column(ByVal MyColumn As Integer) As AdomdMembers
        Dim Elements As AdomdMembers
        Dim MemberCount, LoopCount1 As Integer
        Dim pwm As PivotWithMember
        Dim PivotMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim BeginCheck As Boolean
        Dim HasMembers As Boolean

        ' The collection is always returned, never Nothing. It stays empty when there are no
        ' header rows or no cell holds a member.
        Elements = New AdomdMembers
        ' Only the first ColumnMemberCount rows of the column are read, since those rows hold
        ' the column headers. The members come back in that row order.
        MemberCount = ColumnMemberCount
        HasMembers = MemberCount > 0

        If HasMembers Then
            For LoopCount1 = 0 To MemberCount - 1
                ' The match is on the exact type, so a cell holding a subclass of Member is
                ' skipped, not added.
                BeginCheck = Me.Item(LoopCount1, MyColumn) IsNot Nothing AndAlso Me.Item(LoopCount1, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                If BeginCheck Then
                    PivotMember = CType(Me.Item(LoopCount1, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                    Elements.Add(PivotMember)
                Else
                    ' A header cell can also hold a PivotWithMember. Its wrapped Member is
                    ' taken only when that is exactly a Member. Any other cell content is
                    ' skipped, so the count can be lower than the number of header rows.
                    BeginCheck = Me.Item(LoopCount1, MyColumn) IsNot Nothing AndAlso Me.Item(LoopCount1, MyColumn).GetType Is GetType(PivotWithMember)

                    If BeginCheck Then
                        pwm = CType(Me.Item(LoopCount1, MyColumn), PivotWithMember)
                        BeginCheck = pwm.Member IsNot Nothing AndAlso pwm.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                        If BeginCheck Then
                            PivotMember = CType(pwm.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                            Elements.Add(PivotMember)
                        End If
                    End If
                End If
            Next
        End If

        Return Elements
    End Function

#End Region

#Region "Search Inside Row ColumnSubtotal"


    ''' <summary>
    ''' To Get the Elements for Sort by Level value when rows are grouped 
    ''' </summary>
    ''' <param name="MyRow">The Associated Row</param>
    ''' <returns>Adomd Member Collection</returns>
    ''' <remarks></remarks>
    Private Function GetSortElements_Row(ByVal MyRow As Integer) As AdomdMembers
        Dim Elements As AdomdMembers
        Dim MemberCount, LoopCount2 As Integer
        Dim pwm As PivotWithMember
        Dim PivotMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim BeginCheck As Boolean
        Dim HasMembers As Boolean

        Elements = New AdomdMembers

        ' Only the first RowMemberCount columns of the row are read, since those columns hold
        ' the row headers. The members come back in that column order.
        MemberCount = Me.RowMemberCount
        HasMembers = MemberCount > 0

        If HasMembers Then
            For LoopCount2 = 0 To MemberCount - 1
                BeginCheck = Me.Item(MyRow, LoopCount2) IsNot Nothing AndAlso Me.Item(MyRow, LoopCount2).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                If BeginCheck Then
                    PivotMember = CType(Me.Item(MyRow, LoopCount2), Microsoft.AnalysisServices.AdomdClient.Member)
                    Elements.Add(PivotMember)
                Else
                    ' A wrapped PivotWithMember counts here as it does for columns. Empty or
                    ' other cells are skipped, so list positions do not match column indices.
                    BeginCheck = Me.Item(MyRow, LoopCount2) IsNot Nothing AndAlso Me.Item(MyRow, LoopCount2).GetType Is GetType(PivotWithMember)

                    If BeginCheck Then
                        pwm = CType(Me.Item(MyRow, LoopCount2), PivotWithMember)
                        BeginCheck = pwm.Member IsNot Nothing AndAlso pwm.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                        If BeginCheck Then
                            PivotMember = CType(pwm.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                            Elements.Add(PivotMember)
                        End If
                    End If
                End If
            Next
        End If

        Return Elements

    End Function

#End Region

#Region "Set Data Parent Style"

    ''' <summary>
    ''' To set Data Parent Style To Row Index
    ''' </summary>
    ''' <param name="MyIndex">row Index</param>
    ''' <remarks></remarks>
    Private Sub SetDataParentStyleForRow(ByVal MyIndex As Integer)
        Dim hasData As Boolean
        ' The index is only added when it is not already listed. Calling this twice for one
        ' row leaves a single entry.
        hasData = Not mvarDataParentStyleRows.Contains(MyIndex)
        If hasData Then
            mvarDataParentStyleRows.Add(MyIndex)
        End If
    End Sub


    ''' <summary>
    ''' To set Data Parent Style To Column Index
    ''' </summary>
    ''' <param name="MyIndex">column Index</param>
    ''' <remarks></remarks>
    Private Sub SetDataParentStyleForColumn(ByVal MyIndex As Integer)
        Dim hasData As Boolean
        ' The index is only added when it is not already listed. Calling this twice for one
        ' column leaves a single entry.
        hasData = Not mvarDataParentStyleCols.Contains(MyIndex)
        If hasData Then
            mvarDataParentStyleCols.Add(MyIndex)
        End If
    End Sub

#End Region

#Region "Drill Down Elements"

    ''' <summary>
    ''' To Get the Elements of a row for Drill Down
    ''' </summary>
    ''' <param name="MyRow">The Associated Row</param>
    ''' <param name="MyIncludeMeasure">Include members of the measures level</param>
    ''' <returns>Adomd Member Collection</returns>
    ''' <remarks></remarks>
    Friend Function GetDrillDownElements_Row(ByVal MyRow As Integer, Optional ByVal MyIncludeMeasure As Boolean = False) As AdomdMembers
        Dim Elements As AdomdMembers
        Dim MemberCount As Integer
        Dim PivotMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim LoopCount1, LoopCount2 As Integer
        Dim IncludeMeasure As Boolean
        Dim HasMembers As Boolean
        Dim IsMember As Boolean

        ' The collection is always returned, never Nothing. It stays empty when the row has no
        ' header columns.
        Elements = New AdomdMembers
        MemberCount = Me.RowMemberCount
        IncludeMeasure = MyIncludeMeasure

        If IncludeMeasure Then
            HasMembers = MemberCount > 0

            If HasMembers Then
                For LoopCount1 = 0 To MemberCount - 1
                    ' Unlike the sort lookup, only cells holding exactly a Member count here.
                    ' Cells holding a PivotWithMember are never returned for drill-down.
                    IsMember = Me.Item(MyRow, LoopCount1) IsNot Nothing AndAlso Me.Item(MyRow, LoopCount1).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                    If IsMember Then
                        PivotMember = CType(Me.Item(MyRow, LoopCount1), Microsoft.AnalysisServices.AdomdClient.Member)
                        Elements.Add(PivotMember)
                    End If
                Next
            End If
        Else
            HasMembers = MemberCount > 0

            If HasMembers Then
                For LoopCount2 = 0 To MemberCount - 1
                    IsMember = Me.Item(MyRow, LoopCount2) IsNot Nothing AndAlso Me.Item(MyRow, LoopCount2).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                    If IsMember Then
                        PivotMember = CType(Me.Item(MyRow, LoopCount2), Microsoft.AnalysisServices.AdomdClient.Member)
                        ' The measures level is found by an exact, case-sensitive match on its
                        ' level name. A member whose level name is written in any other form
                        ' is kept.
                        IsMember = Not PivotMember.LevelName.Equals("[Measures].[MeasuresLevel]")

                        If IsMember Then
                            Elements.Add(PivotMember)
                        End If
                    End If
                Next
            End If
        End If

        Return Elements
    End Function

#End Region

End Class
