Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Imports C1.Win.C1FlexGrid
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim CurrentObject As Object
        Dim CurrentHierarchy As Connectors.Olap.Hierarchy
        Dim bFound As Boolean
        Dim MeasureCube As Connectors.Olap.Cube

        MyBase.OnKeyDown(e)
        ' Stored before the Ctrl check, so it is also updated on plain key presses.
        mvarKeyControl = e.Control

        If Not e.Control Then Exit Sub

        Select Case e.KeyCode
            Case Keys.C

            Case Keys.F
                ' The filter dialog opens only in normal query mode.
                If Me.ActionMode <> QueryUsageMode.Normal Then Exit Sub

                CurrentObject = Me.GetUserData(Me.Row, Me.Col)
                If CurrentObject Is Nothing Then Exit Sub

                CurrentHierarchy = Nothing
                bFound = True

                ' Select Case on True runs only the first Case whose exact type test holds. A
                ' subclass of any listed type matches none of them, and CurrentHierarchy stays
                ' Nothing.
                Select Case bFound
                    Case CurrentObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                        MeasureCube = Me.Cube
                        CurrentHierarchy = AdomdHelper.GetParentHeirarchy(MeasureCube, CType(CurrentObject, Microsoft.AnalysisServices.AdomdClient.Member))

                    Case CurrentObject.GetType Is GetType(PivotMember)
                        CurrentHierarchy = CType(CurrentObject, PivotMember).Hierarchy

                    Case CurrentObject.GetType Is GetType(Connectors.Olap.Hierarchy)
                        CurrentHierarchy = CType(CurrentObject, Connectors.Olap.Hierarchy)

                    Case CurrentObject.GetType Is GetType(Connectors.Olap.Level)
                        CurrentHierarchy = CType(CurrentObject, Connectors.Olap.Level).ParentHierarchy

                    Case CurrentObject.GetType Is GetType(Connectors.Olap.Member)
                        CurrentHierarchy = CType(CurrentObject, Connectors.Olap.Member).ParentHierarchy

                    Case CurrentObject.GetType Is GetType(Connectors.Olap.Measure)
                        CurrentHierarchy = CType(CurrentObject, Connectors.Olap.Measure).ParentHierarchy

                End Select

                Me.FilterDialog(CurrentHierarchy)

            Case Keys.P

            Case Keys.Y
                ' Empty-row display is toggled only while null suppression is active.
                If Me.NullSuppression Then
                    Me.ToggleNullAlways()
                End If

            Case Keys.Z
                If Me.CanDrill Then
                    ' Drill up
                    Me.DrillUp()
                End If

        End Select

    End Sub


    ''' <summary>
    ''' Returns True only when the member is found drilled down on the row axis of the current
    ''' cell set. Every other path returns False.
    ''' </summary>
    Private Function FindAncestorMember(ByVal MyMember As Connectors.Olap.Member) As Boolean

        Dim myAxis As PivotAxisIndex

        Dim myHierarchy As PivotHierarchy

        Dim aAxis As Microsoft.AnalysisServices.AdomdClient.Axis
        Dim i As Integer

        Dim mxMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim myTuple As Microsoft.AnalysisServices.AdomdClient.Position
        Dim mvarAxis As Microsoft.AnalysisServices.AdomdClient.Axis

        myAxis = Me.GetTableAxisIndex(MyMember.ParentHierarchy)
        If myAxis = PivotAxisIndex.None Then Return False

        myHierarchy = Nothing
        Select Case myAxis
            Case PivotAxisIndex.Columns
                ' Axis 0 holds columns and axis 1 holds rows. The count checks keep the index
                ' lookups from running past an axis the query lacks.
                If Me.Query.Axes.Count > 0 Then
                    If Me.Query.Axes(0).Hierarchies.Count > 0 Then
                        myHierarchy = Me.Query.Axes(0).Hierarchies(MyMember.ParentHierarchy.UniqueName)
                    End If
                End If

            Case PivotAxisIndex.Rows
                If Me.Query.Axes.Count > 1 Then
                    If Me.Query.Axes(1).Hierarchies.Count > 0 Then
                        myHierarchy = Me.Query.Axes(1).Hierarchies(MyMember.ParentHierarchy.UniqueName)
                    End If
                End If

        End Select

        ' Exit Function returns the default False.
        If myHierarchy Is Nothing Then Exit Function

        Select Case myAxis
            Case PivotAxisIndex.Columns
                mvarAxis = Nothing
                If Me.mvarCellSet.Axes.Count > 0 Then
                    mvarAxis = Me.mvarCellSet.Axes(0)
                End If

                If mvarAxis Is Nothing Then Return False

            Case PivotAxisIndex.Rows
                aAxis = Nothing
                If Me.mvarCellSet.Axes.Count > 1 Then
                    aAxis = Me.mvarCellSet.Axes(1)
                End If

                If aAxis Is Nothing Then Return False

                For i = 0 To Me.Query.Axes(1).Hierarchies.Count - 1

                    If String.Equals(Me.Query.Axes(1).Hierarchies(i).UniqueName, myHierarchy.UniqueName) Then

                        For Each myTuple In aAxis.Positions
                            ' Index i is the hierarchy's position on the query's row axis. It
                            ' is used directly as the member index in each cell set tuple, so
                            ' both axes must list their hierarchies in the same order.
                            mxMember = myTuple.Members(i)

                            If String.Equals(mxMember.UniqueName, MyMember.UniqueName) Then
                                If mxMember.DrilledDown Then
                                    Return True
                                End If
                            End If
                        Next

                    End If

                Next

        End Select

    End Function

End Class
