' Checks whether a given OLAP member is currently shown drilled down on the pivot table's row
' axis. It maps the member's hierarchy to a table axis, looks that hierarchy up in PivotData, then
' scans the positions of the matching axis in the shared cell set mvarCellSet.
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


    ''' <summary>
    ''' Returns True only when a row position holds a member with the same unique name that is
    ''' drilled down; every other path returns False.
    ''' </summary>
    Private Function FindAncestorMember(ByVal MyMember As Connectors.Olap.Member) As Boolean
        Dim myPivotAxisIndex As PivotAxisIndex
        Dim myPivotHierarchy As PivotHierarchy
        Dim myAxis As Axis
        Dim counter As Integer
        Dim mySubMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim myPosition As Position
        Dim myFirstAxis As Axis
        Dim myEnumerator As PositionCollection.Enumerator

        ' None means the hierarchy is not placed on either table axis, so there is nothing to
        ' search.
        myPivotAxisIndex = Me.GetTableAxisIndex(MyMember.Hierarchy)

        If myPivotAxisIndex = PivotAxisIndex.None Then
            Return False
        End If

        myPivotHierarchy = Nothing

        ' Axis 0 holds columns and axis 1 holds rows; the count checks keep the lookups in range
        ' when an axis or its hierarchy list is empty.
        Select Case myPivotAxisIndex
            Case PivotAxisIndex.Columns
                If Me.PivotData.PivotAxes.Count > 0 AndAlso Me.PivotData.PivotAxes(0).PivotHierarchies.Count > 0 Then
                    myPivotHierarchy = Me.PivotData.PivotAxes(0).PivotHierarchies(MyMember.Hierarchy.UniqueName)
                End If
            Case PivotAxisIndex.Rows
                If Me.PivotData.PivotAxes.Count > 1 AndAlso Me.PivotData.PivotAxes(1).PivotHierarchies.Count > 0 Then
                    myPivotHierarchy = Me.PivotData.PivotAxes(1).PivotHierarchies(MyMember.Hierarchy.UniqueName)
                End If
        End Select

        If myPivotHierarchy Is Nothing Then
            Return False
        End If

        Select Case myPivotAxisIndex
            Case PivotAxisIndex.Columns
                myFirstAxis = Nothing
                If mvarCellSet.Axes.Count > 0 Then
                    myFirstAxis = mvarCellSet.Axes(0)
                End If

                If myFirstAxis Is Nothing Then
                    Return False
                End If

            Case PivotAxisIndex.Rows
                myAxis = Nothing
                If mvarCellSet.Axes.Count > 1 Then
                    myAxis = mvarCellSet.Axes(1)
                End If

                If myAxis Is Nothing Then
                    Return False
                End If

                ' Counter is the hierarchy's index in the row list and is reused as the index into
                ' each position's Members, which assumes both follow the same order.
                For counter = 0 To Me.PivotData.PivotAxes(1).PivotHierarchies.Count - 1
                    If String.Equals(Me.PivotData.PivotAxes(1).PivotHierarchies(counter).UniqueName, myPivotHierarchy.UniqueName) Then

                        myEnumerator = myAxis.Positions.GetEnumerator

                        While myEnumerator.MoveNext
                            myPosition = myEnumerator.Current
                            mySubMember = myPosition.Members(counter)

                            ' A member with a matching name that is not drilled down does not end
                            ' the scan.
                            If String.Equals(mySubMember.UniqueName, MyMember.UniqueName) Then
                                If mySubMember.DrilledDown Then
                                    Return True
                                End If
                            End If
                        End While
                    End If
                Next
        End Select

        ' Reached when no drilled-down match is found.
        Return False
    End Function

End Class
