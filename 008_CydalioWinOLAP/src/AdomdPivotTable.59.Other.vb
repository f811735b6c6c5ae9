' Collects the ADOMD members along one grid column or one grid row, in header order, to serve as
' elements for sorting by level value. For a column, each header row is scanned; for a row, each
' header column is scanned. A cell contributes its member directly, or the member held inside a
' PivotWithMember wrapper. Any other content is skipped, so the result can be shorter than the
' header count.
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

        Elements = New AdomdMembers
        ' ColumnMemberCount sets how many header rows are read down the given column. With zero,
        ' an empty collection comes back.
        MemberCount = ColumnMemberCount
        HasMembers = MemberCount > 0

        If HasMembers Then
            For LoopCount1 = 0 To MemberCount - 1
                ' Exact type comparison: only cells whose runtime type is exactly
                ' AdomdClient.Member are taken directly.
                BeginCheck = Me.Item(LoopCount1, MyColumn) IsNot Nothing AndAlso Me.Item(LoopCount1, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                If BeginCheck Then
                    PivotMember = CType(Me.Item(LoopCount1, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                    Elements.Add(PivotMember)
                Else
                    ' Query-defined members are stored in cells as PivotWithMember wrappers. Their
                    ' ADOMD member is read from the wrapper.
                    BeginCheck = Me.Item(LoopCount1, MyColumn) IsNot Nothing AndAlso Me.Item(LoopCount1, MyColumn).GetType Is GetType(PivotWithMember)

                    If BeginCheck Then
                        pwm = CType(Me.Item(LoopCount1, MyColumn), PivotWithMember)
                        ' The wrapper's Member is set only when the axis is displayed. A wrapper
                        ' without a member is skipped.
                        BeginCheck = pwm.Member IsNot Nothing AndAlso pwm.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                        If BeginCheck Then
                            PivotMember = CType(pwm.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                            Elements.Add(PivotMember)
                        End If
                    End If
                End If
            Next
        End If

        ' Never Nothing; the caller always gets a collection, possibly empty.
        Return Elements
    End Function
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

        ' RowMemberCount sets how many header columns are read across the given row.
        MemberCount = Me.RowMemberCount
        HasMembers = MemberCount > 0

        If HasMembers Then
            For LoopCount2 = 0 To MemberCount - 1
                ' Here the row index is fixed and the column index varies, the transpose of
                ' GetSortElements_Column.
                BeginCheck = Me.Item(MyRow, LoopCount2) IsNot Nothing AndAlso Me.Item(MyRow, LoopCount2).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                If BeginCheck Then
                    PivotMember = CType(Me.Item(MyRow, LoopCount2), Microsoft.AnalysisServices.AdomdClient.Member)
                    Elements.Add(PivotMember)
                Else
                    BeginCheck = Me.Item(MyRow, LoopCount2) IsNot Nothing AndAlso Me.Item(MyRow, LoopCount2).GetType Is GetType(PivotWithMember)

                    If BeginCheck Then
                        pwm = CType(Me.Item(MyRow, LoopCount2), PivotWithMember)
                        ' A wrapper whose member has not been set yet contributes nothing.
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

End Class
