' Collects the StaticMember entries that sit along one row or one column of the snapshot grid,
' read through intGetSnapshotElement. The row version keeps the row fixed and walks chain
' positions up to ParseQueryAsSnapShot_GetMaxRowChainCount. The column version keeps the column
' fixed and walks up to ParseQueryAsSnapShot_GetMaxChainCount. Both return a new StaticMembers
' collection in walk order. Unless the caller asks to include measures, they drop members whose LN
' is the measures level name.
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports System.Xml


Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

#Region "Subs"


    ''' <summary>
    ''' Reads cells (MyRow, 0) through (MyRow, max row chain count - 1). For example, with row 2 and
    ''' a count of 3, it checks (2,0), (2,1) and (2,2). If (2,1) is the measures level member and
    ''' MyIncludeMeasure is False, two members come back.
    ''' </summary>
    Private Function GetSnapshotElements_Row(ByVal MyRow As Integer, Optional ByVal MyIncludeMeasure As Boolean = False) As Cydalio.Olap.Data.StaticMembers
        Dim myStaticMembers As New Cydalio.Olap.Data.StaticMembers
        Dim myMaxChainCount As Integer
        Dim myStaticMember As Cydalio.Olap.Data.StaticMember
        Dim J As Integer, C As Integer
        Dim newMyIncludeMeasure As Boolean
        Dim isMember As Boolean, isIncluded As Boolean

        ' If the count is zero or negative, neither loop runs and an empty collection is returned.
        myMaxChainCount = Me.ParseQueryAsSnapShot_GetMaxRowChainCount
        newMyIncludeMeasure = MyIncludeMeasure

        'Making a logic that this method can be used by adv and snapshotpivot table 
        'For Adv PivotTable, Myincludeemasure must be true 
        '================================================================================
        If newMyIncludeMeasure = True Then
            isMember = (myMaxChainCount > 0)
            If isMember = True Then
                For C = 0 To myMaxChainCount - 1      'Get all the Members
                    ' The exact type test with GetType Is means that empty cells, and objects of
                    ' any other type, are skipped. This includes types derived from StaticMember.
                    isIncluded = (Me.intGetSnapshotElement(MyRow, C) Is Nothing = False AndAlso _
                            Me.intGetSnapshotElement(MyRow, C).GetType Is GetType(Cydalio.Olap.Data.StaticMember))

                    If isIncluded = True Then
                        ' The cell is fetched again here, so intGetSnapshotElement must return the
                        ' same object for the same coordinates on every call.
                        myStaticMember = CType(Me.intGetSnapshotElement(MyRow, C), Cydalio.Olap.Data.StaticMember)
                        myStaticMembers.Add(myStaticMember)
                    End If
                Next
            End If
        Else
            isIncluded = (myMaxChainCount > 0)
            If isIncluded = True Then
                For J = 0 To myMaxChainCount - 1      'Get all the Members except measures
                    isMember = (Me.intGetSnapshotElement(MyRow, J) Is Nothing = False AndAlso _
                            Me.intGetSnapshotElement(MyRow, J).GetType Is GetType(Cydalio.Olap.Data.StaticMember))

                    If isMember = True Then
                        myStaticMember = CType(Me.intGetSnapshotElement(MyRow, J), Cydalio.Olap.Data.StaticMember)
                        ' The match on LN is an exact string comparison that is case-sensitive.
                        isIncluded = Not myStaticMember.LN.Equals("[Measures].[MeasuresLevel]")

                        If isIncluded = True Then
                            myStaticMembers.Add(myStaticMember)
                        End If
                    End If
                Next
            End If
        End If
        '================================================================================

        Return myStaticMembers

    End Function

    ''' <summary>
    ''' Mirrors the row version with the axes swapped. It reads cells (0, MyColumn) through (max
    ''' chain count - 1, MyColumn), so the loop index is the first argument to
    ''' intGetSnapshotElement.
    ''' </summary>
    Private Function GetSnapshotElements_Column(ByVal MyColumn As Integer, Optional ByVal MyIncludeMeasure As Boolean = False) As Cydalio.Olap.Data.StaticMembers
        Dim myStaticMembers As New Cydalio.Olap.Data.StaticMembers
        Dim myMaxChainCount As Integer
        Dim myStaticMember As Cydalio.Olap.Data.StaticMember
        Dim J As Integer, C As Integer
        Dim newMyIncludeMeasure As Boolean
        Dim isMember As Boolean, isIncluded As Boolean

        ' This uses the general chain count, not the row chain count, because here the loop runs
        ' down the first coordinate.
        myMaxChainCount = Me.ParseQueryAsSnapShot_GetMaxChainCount
        newMyIncludeMeasure = MyIncludeMeasure

        'Making a logic this method can be used by adv and snapshotpivot table 
        'For Adv PivotTable, Myincludeemasure must be true 
        '================================================================================
        If newMyIncludeMeasure = True Then
            isMember = (myMaxChainCount > 0)
            If isMember = True Then
                For C = 0 To myMaxChainCount - 1      'Get all the Members
                    ' Only objects whose type is exactly StaticMember are added; empty cells and
                    ' other types are passed over.
                    isIncluded = (Me.intGetSnapshotElement(C, MyColumn) Is Nothing = False AndAlso _
                            Me.intGetSnapshotElement(C, MyColumn).GetType Is GetType(Cydalio.Olap.Data.StaticMember))

                    If isIncluded = True Then
                        myStaticMember = CType(Me.intGetSnapshotElement(C, MyColumn), Cydalio.Olap.Data.StaticMember)
                        myStaticMembers.Add(myStaticMember)
                    End If
                Next
            End If
        Else
            isIncluded = (myMaxChainCount > 0)
            If isIncluded = True Then
                For J = 0 To myMaxChainCount - 1      'Get all the Members except measures
                    isMember = (Me.intGetSnapshotElement(J, MyColumn) Is Nothing = False AndAlso _
                            Me.intGetSnapshotElement(J, MyColumn).GetType Is GetType(Cydalio.Olap.Data.StaticMember))

                    If isMember = True Then
                        myStaticMember = CType(Me.intGetSnapshotElement(J, MyColumn), Cydalio.Olap.Data.StaticMember)
                        ' When measures are excluded, only the member named
                        ' [Measures].[MeasuresLevel] is dropped. Other members from the Measures
                        ' dimension are still added.
                        isIncluded = Not myStaticMember.LN.Equals("[Measures].[MeasuresLevel]")

                        If isIncluded = True Then
                            myStaticMembers.Add(myStaticMember)
                        End If
                    End If
                Next
            End If
        End If
        '================================================================================

        Return myStaticMembers

    End Function

#End Region
End Class
