' Counts member unique names in one grid column over an inclusive row range, reading plain Members
' and the fixed target Member of PivotMembers; the result is never below 1.
Imports C1.Win.C1FlexGrid

Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data

Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    'Calculate distinct member count for the rows of a column
    Private Function SpanRowDistinctCount(ByVal MyRowFrom As Integer, ByVal MyRowTo As Integer, ByVal MyCol As Integer) As Integer

        Dim MyNames As CPStrings
        Dim MemberCount As Integer
        Dim Result As Integer
        Dim r As Integer
        Dim MyCell As Object
        Dim Test As Boolean
        Dim NoTarget As Boolean

        MemberCount = 1
        ' A range of at most two rows returns 1 without reading any cells: From 4 and To 5 gives 4
        ' + 1 >= 5.
        Test = MyRowFrom + 1 >= MyRowTo
        If Test Then
            Result = MemberCount
            Return Result
        End If

        MyNames = New CPStrings
        MemberCount = 0

        'LOOP THROUGH EACH ROW AND COLLECT MEMBER NAMES
        For r = MyRowFrom To MyRowTo
            MyCell = Me.GetData(r, MyCol)
            Test = MyCell Is Nothing
            If Not Test Then
                Test = MyCell.GetType() Is GetType(Member)
                If Test Then
                    ' Every non-null Member, or PivotMember target, adds a name; whether repeats
                    ' are dropped depends on CPStrings.Add.
                    MyNames.Add(CType(MyCell, Member).UniqueName)
                Else
                    Test = MyCell.GetType() Is GetType(PivotMember)
                    If Test Then
                        NoTarget = CType(MyCell, PivotMember).MyFixedTargetMember Is Nothing
                        If Not NoTarget Then
                            ' A PivotMember counts only when its fixed target is exactly a Member.
                            NoTarget = Not (CType(MyCell, PivotMember).MyFixedTargetMember.GetType() Is GetType(Member))
                            If Not NoTarget Then
                                MyNames.Add(CType(CType(MyCell, PivotMember).MyFixedTargetMember, Member).UniqueName)
                            End If
                        End If
                    End If
                End If
            End If
        Next

        ' NoTarget is reused here as a names-found flag, and an empty collection still returns 1.
        NoTarget = MyNames.Count > 0
        If NoTarget Then
            Result = MyNames.Count
        Else
            Result = 1
        End If

        Return Result
    End Function

End Class
