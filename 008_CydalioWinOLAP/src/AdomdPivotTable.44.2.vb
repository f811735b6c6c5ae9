' Gathers the ADOMD members stored as user data in one pivot-grid column, scanning rows top to
' bottom and optionally leaving out members of the measures level.
Imports Microsoft.AnalysisServices.AdomdClient
 
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable




    ''' <summary>
    ''' Returns a new collection on every call, empty rather than Nothing when there are no rows or
    ''' no matching cells.
    ''' </summary>
    Private Function GetDrillDownElements_Column(ByVal MyColumn As Integer, Optional ByVal MyIncludeMeasure As Boolean = False) As AdomdMembers
        Dim myAdomdMembers As AdomdMembers
        Dim rowCount As Integer
        Dim myAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim r As Integer

        myAdomdMembers = New AdomdMembers

        rowCount = Me.RowCount

        ' Both branches apply the same null and type checks; only the measures filter differs.
        If MyIncludeMeasure = True Then
            If rowCount > 0 Then
                For r = 0 To rowCount - 1
                    If Not Me.GetUserData(r, MyColumn) Is Nothing Then
                        ' The exact type comparison skips cells holding other objects, so labels
                        ' or values in the same column never reach the cast.
                        If Me.GetUserData(r, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            myAdomdMember = CType(Me.GetUserData(r, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                            myAdomdMembers.Add (myAdomdMember)
                        End If
                    End If
                Next
            End If
        Else
            If rowCount > 0 Then
                For r = 0 To rowCount - 1
                    If Not Me.GetUserData(r, MyColumn) Is Nothing AndAlso
                            Me.GetUserData(r, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                        myAdomdMember = CType(Me.GetUserData(r, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
                        ' The match is a whole-string comparison, so only members whose level name
                        ' is exactly this text are dropped.
                        If myAdomdMember.LevelName <> "[Measures].[MeasuresLevel]" Then
                            myAdomdMembers.Add (myAdomdMember)
                        End If
                    End If
                Next
            End If
        End If

        Return myAdomdMembers
    End Function


End Class
