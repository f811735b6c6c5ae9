Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable
    '
    '   Adomd Puts the Pivot into PivotTable
    '   Generates the PivotTable from the mdxResult property
    ''' <summary>
    ''' Member's of a heirarchy
    ''' </summary>
    Private Overloads Function GetDimensionMembers(ByVal MyHeirarchy As Cydalio.Connectors.Olap.Hierarchy) As AdomdMembers

        '   Get the heirarchy from the Cube and Determine what members are on the
        '   axis in that cube for that heirarchy
        '
        Dim MyMembers As New AdomdMembers
        Dim MyY_Position As Microsoft.AnalysisServices.AdomdClient.Position
        Dim MyY_Member As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyX_Position As Microsoft.AnalysisServices.AdomdClient.Position
        Dim MyX_Member As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyYPositions As Microsoft.AnalysisServices.AdomdClient.PositionCollection.Enumerator
        Dim MyYMembers As Microsoft.AnalysisServices.AdomdClient.MemberCollection.Enumerator
        Dim MyOLAPCube As Cydalio.Connectors.Olap.Cube
        Dim MyXPositions As Microsoft.AnalysisServices.AdomdClient.PositionCollection.Enumerator
        Dim MyXMembers As Microsoft.AnalysisServices.AdomdClient.MemberCollection.Enumerator
        Dim MyBool As Boolean

        ' A null hierarchy or a missing cell set both yield an empty collection rather than
        ' Nothing, so callers can always enumerate the result.
        If MyHeirarchy Is Nothing Then
            '   Nothing to return
            Return MyMembers
        End If

        If Me.mvarCellSet Is Nothing Then
            '   Nothing to return
            Return MyMembers
        End If

        '   Get the dimension memebers of the table - one per column
        Dim MyTableAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
        ' The hierarchy's own placement decides which axis is scanned. Only one axis is ever read
        ' per call, so a hierarchy is never searched for on both rows and columns.
        MyTableAxisIndex = Me.GetTableAxisIndex(MyHeirarchy)

        '   Step Through the Axies to select the members for the pivot table column
        '   .y is the row axis
        '   .x is the column axis
        '
        Select Case MyTableAxisIndex
            ' Axis 0 of the cell set is the column axis. A Count of zero means the query returned
            ' no axes at all.
            Case Cydalio.Olap.Data.PivotAxisIndex.axisX
                '   Are there any positions/members on the x axis
                If Me.mvarCellSet.Axes.Count <= 0 Then
                    '   Not Positions/Members on the X Axis so nothing to return
                    GetDimensionMembers = MyMembers

                    Return GetDimensionMembers
                End If

                '*******************************************************************
                '   Check the Column Axis for members on the column axis
                '*******************************************************************
                '
                If Not Me.mvarCellSet.Axes(0) Is Nothing Then

                    MyXPositions = Me.mvarCellSet.Axes(0).Positions.GetEnumerator

                    While MyXPositions.MoveNext

                        '   Get the position object
                        '
                        MyX_Position = MyXPositions.Current

                        '   Get the members for the current x position
                        '
                        MyXMembers = MyX_Position.Members.GetEnumerator

                        ' A position holds one member per hierarchy on the axis. When hierarchies
                        ' are crossjoined, every member of the position must be tested, not just
                        ' the first.
                        While MyXMembers.MoveNext
                            '
                            MyX_Member = MyXMembers.Current

                            '   Is the current member of the heirarchy of the check
                            '   Get the parent of the selected X member
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++
                            MyOLAPCube = Me.Cube
                            ' A member belongs to the hierarchy when the unique name of its parent
                            ' hierarchy, looked up through the cube, matches the requested
                            ' hierarchy's unique name.
                            MyBool = _
                                MyTools.StringEqualsString( _
                                AdomdHelper.GetParentHeirarchyUniqueName(MyOLAPCube, MyX_Member), _
                                MyHeirarchy.UniqueName)
                            ' With 2 years crossjoined with 3 products on columns there are 6
                            ' positions, and each year member appears 3 times. AddMemberIfUnique
                            ' keeps the result at 2 year members, in the order they are first met
                            ' along the axis.
                            If MyBool Then
                                '+++++++++++++++++++++++++++++++++++++++++++++++++++
                                '   Add the member to the list of AdomdMembers used by the client - the user
                                '   can decide to sort the data by this member or any of its children.
                                AddMemberIfUnique(MyMembers, MyX_Member)

                            End If

                        End While

                    End While

                End If


            ' Axis 1 is the row axis. It exists only when Axes.Count is at least 2, so a query
            ' with columns only returns an empty collection here.
            Case Cydalio.Olap.Data.PivotAxisIndex.axisY
                '   Are there any positions/members on the y axis
                '
                If Me.mvarCellSet.Axes.Count <= 1 Then
                    '   Not Positions/Members on the Y Axis so nothing to return
                    Return MyMembers
                End If

                '*******************************************************************
                '   Check the Row Axis for members on the row axis
                '*******************************************************************
                '
                If Not Me.mvarCellSet.Axes(1) Is Nothing Then

                    MyYPositions = Me.mvarCellSet.Axes(1).Positions.GetEnumerator

                    While MyYPositions.MoveNext

                        '   Get the position object
                        '
                        MyY_Position = MyYPositions.Current

                        '   Get the members for the current y position
                        '
                        MyYMembers = MyY_Position.Members.GetEnumerator

                        While MyYMembers.MoveNext
                            '
                            MyY_Member = MyYMembers.Current

                            '   Is the current member of the heirarchy of the check
                            '   Get the parent of the selected Y member
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++
                            MyOLAPCube = Me.Cube
                            ' This is the same hierarchy test as on the column axis, applied to
                            ' the row members.
                            MyBool = _
                                MyTools.StringEqualsString( _
                                AdomdHelper.GetParentHeirarchyUniqueName(MyOLAPCube, MyY_Member), _
                                MyHeirarchy.UniqueName)
                            If MyBool Then
                                '+++++++++++++++++++++++++++++++++++++++++++++++++++
                                '   Add the member to the list of AdomdMembers used by the client - the user
                                '   can decide to sort the data by this member or any of its children.
                                AddMemberIfUnique(MyMembers, MyY_Member)

                            End If

                        End While

                    End While

                End If


            ' Any other axis index, such as a hierarchy not placed on rows or columns, falls
            ' through and returns the empty collection.
            Case Else


        End Select

        GetDimensionMembers = MyMembers

        Return GetDimensionMembers

    End Function
    ''' <summary>
    ''' This overload finds the members that share a hierarchy with MyAdomdMember, rather than those
    ''' of a named hierarchy. The caller supplies the axis to scan instead of having it derived from
    ''' the hierarchy, so the members are looked for only on that axis.
    ''' </summary>
    Private Overloads Function GetDimensionMembers( _
    ByRef MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member, _
    ByVal MyTableAxisIndex As Cydalio.Olap.Data.PivotAxisIndex) As AdomdMembers


        '   Get the heirarchy from the Cube and Determine what members are on the
        '   axis in that cube for that heirarchy
        '
        Dim MyMembers As New AdomdMembers
        Dim MyY_Position As Microsoft.AnalysisServices.AdomdClient.Position
        Dim MyY_Member As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyX_Position As Microsoft.AnalysisServices.AdomdClient.Position
        Dim MyX_Member As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyYPositions As Microsoft.AnalysisServices.AdomdClient.PositionCollection.Enumerator
        Dim MyYMembers As Microsoft.AnalysisServices.AdomdClient.MemberCollection.Enumerator
        Dim MyOLAPCube As Cydalio.Connectors.Olap.Cube
        Dim MyXPositions As Microsoft.AnalysisServices.AdomdClient.PositionCollection.Enumerator
        Dim MyXMembers As Microsoft.AnalysisServices.AdomdClient.MemberCollection.Enumerator
        Dim MyBool As Boolean

        ' Only the cell set is checked here. MyAdomdMember is passed straight to the hierarchy
        ' lookup on every comparison.
        If Me.mvarCellSet Is Nothing Then
            '   Nothing to return
            Return MyMembers
        End If

        '   Step Through the Axies to select the members for the pivot table column
        '   .y is the row axis
        '   .x is the column axis
        '
        Select Case MyTableAxisIndex
            Case Cydalio.Olap.Data.PivotAxisIndex.axisX
                '   Are there any positions/members on the x axis
                If Me.mvarCellSet.Axes.Count <= 0 Then
                    '   Not Positions/Members on the X Axis so nothing to return
                    GetDimensionMembers = MyMembers

                    Return GetDimensionMembers
                End If

                '*******************************************************************
                '   Check the Column Axis for members on the column axis
                '*******************************************************************
                '
                If Not Me.mvarCellSet.Axes(0) Is Nothing Then

                    MyXPositions = Me.mvarCellSet.Axes(0).Positions.GetEnumerator

                    While MyXPositions.MoveNext

                        '   Get the position object
                        '
                        MyX_Position = MyXPositions.Current

                        '   Get the members for the current x position
                        '
                        MyXMembers = MyX_Position.Members.GetEnumerator

                        While MyXMembers.MoveNext
                            '
                            MyX_Member = MyXMembers.Current

                            '   Is the current member of the heirarchy of the check
                            '   Get the parent of the selected X member
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++
                            MyOLAPCube = Me.Cube
                            ' Both sides are resolved through GetParentHeirarchyUniqueName against
                            ' the cube. The reference side depends only on MyAdomdMember, so every
                            ' axis member is compared against the same hierarchy name.
                            MyBool = MyTools.StringEqualsString(AdomdHelper.GetParentHeirarchyUniqueName(MyOLAPCube, MyX_Member), AdomdHelper.GetParentHeirarchyUniqueName(Me.Cube, MyAdomdMember))
                            ' MyAdomdMember itself is returned only if it appears on the scanned
                            ' axis. Other members of its hierarchy found there are included as
                            ' well, each added once.
                            If MyBool Then
                                '+++++++++++++++++++++++++++++++++++++++++++++++++++
                                '   Add the member to the list of AdomdMembers used by the client - the user
                                '   can decide to sort the data by this member or any of its children.
                                AddMemberIfUnique(MyMembers, MyX_Member)

                            End If

                        End While

                    End While

                End If


            Case Cydalio.Olap.Data.PivotAxisIndex.axisY
                '   Are there any positions/members on the y axis
                '
                If Me.mvarCellSet.Axes.Count <= 1 Then
                    '   Not Positions/Members on the Y Axis so nothing to return
                    Return MyMembers
                End If

                '*******************************************************************
                '   Check the Row Axis for members on the row axis
                '*******************************************************************
                '
                If Not Me.mvarCellSet.Axes(1) Is Nothing Then

                    MyYPositions = Me.mvarCellSet.Axes(1).Positions.GetEnumerator

                    While MyYPositions.MoveNext

                        '   Get the position object
                        '
                        MyY_Position = MyYPositions.Current

                        '   Get the members for the current y position
                        '
                        MyYMembers = MyY_Position.Members.GetEnumerator

                        While MyYMembers.MoveNext
                            '
                            MyY_Member = MyYMembers.Current

                            '   Is the current member of the heirarchy of the check
                            '   Get the parent of the selected Y member
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++
                            MyOLAPCube = Me.Cube
                            MyBool = MyTools.StringEqualsString(AdomdHelper.GetParentHeirarchyUniqueName(MyOLAPCube, MyY_Member), AdomdHelper.GetParentHeirarchyUniqueName(Me.Cube, MyAdomdMember))
                            If MyBool Then
                                '+++++++++++++++++++++++++++++++++++++++++++++++++++
                                '   Add the member to the list of AdomdMembers used by the client - the user
                                '   can decide to sort the data by this member or any of its children.
                                AddMemberIfUnique(MyMembers, MyY_Member)

                            End If

                        End While

                    End While

                End If


            ' Axis indexes other than the column and row axes return the empty collection.
            Case Else


        End Select

        GetDimensionMembers = MyMembers

        Return GetDimensionMembers


    End Function


End Class
