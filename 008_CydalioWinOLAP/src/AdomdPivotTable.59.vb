' Records the grid row and column indexes that take the data parent style, and gathers the ADOMD
' members stored as user data in one row's fixed columns for drill down. The two style methods
' keep their shared index lists free of duplicates, so repeated calls for the same index have no
' effect. The drill down function reads the fixed cells of one row from left to right and builds a
' new collection on each call, optionally leaving out members of the measures level.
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


#End Region

#Region "Search Inside Row ColumnSubtotal"



#End Region

#Region "Set Data Parent Style"

    ''' <summary>
    ''' To set Data Parent Style To Row Index
    ''' </summary>
    ''' <param name="MyIndex">row Index</param>
    ''' <remarks></remarks>
    Private Sub SetDataParentStyleForRow(ByVal MyIndex As Integer)
        Dim hasData As Boolean
        ' Adding only when absent keeps each row index in the list at most once.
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
        ' The same check keeps each column index in the list at most once.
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

        Elements = New AdomdMembers
        ' Only the fixed columns are scanned. With no fixed columns the loop is skipped and an
        ' empty collection is returned.
        MemberCount = Me.Cols.Fixed
        IncludeMeasure = MyIncludeMeasure

        If IncludeMeasure Then
            HasMembers = MemberCount > 0

            If HasMembers Then
                For LoopCount1 = 0 To MemberCount - 1
                    ' The exact type test matches only user data that is an AdomdClient Member
                    ' itself, so empty cells and any other object are skipped. For example, with
                    ' three fixed columns where column 1 holds a string, only columns 0 and 2 can
                    ' be added.
                    IsMember = Me.GetUserData(MyRow, LoopCount1) IsNot Nothing AndAlso Me.GetUserData(MyRow, LoopCount1).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                    If IsMember Then
                        PivotMember = CType(Me.GetUserData(MyRow, LoopCount1), Microsoft.AnalysisServices.AdomdClient.Member)
                        Elements.Add(PivotMember)
                    End If
                Next
            End If
        Else
            HasMembers = MemberCount > 0

            If HasMembers Then
                For LoopCount2 = 0 To MemberCount - 1
                    IsMember = Me.GetUserData(MyRow, LoopCount2) IsNot Nothing AndAlso Me.GetUserData(MyRow, LoopCount2).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)

                    If IsMember Then
                        PivotMember = CType(Me.GetUserData(MyRow, LoopCount2), Microsoft.AnalysisServices.AdomdClient.Member)
                        ' A member whose level name equals this string is dropped. A row holding
                        ' one ordinary member and one measure yields only the ordinary member.
                        IsMember = Not PivotMember.LevelName.Equals("[Measures].[MeasuresLevel]")

                        If IsMember Then
                            Elements.Add(PivotMember)
                        End If
                    End If
                Next
            End If
        End If

        ' Members appear in the order of their columns.
        Return Elements
    End Function

#End Region

End Class
