' Decides whether a dragged OLAP object may be dropped on this grid-based pivot table, and gives
' the overridable entry point for the drop itself. IsDragOverHierarchyPresent reduces the dragged
' object to a hierarchy and checks that it belongs to the same server, database and cube as
' ParserBuilder.Cube. It then asks ParserBuilder.IsItemPresent which axis already holds it. A True
' result covers both "already placed" and "cannot be judged", so only False marks the object as
' free to add.
Imports C1.Win.C1FlexGrid

Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region " Drag And Drop "

        ''' <summary>
        ''' Checks if the hierarchy of the dragged object is already placed on the pivot table
        ''' </summary>
        ''' <remarks></remarks>
        Protected Function IsDragOverHierarchyPresent(ByVal MyDataObject As Object) As Boolean

            ' Receives the axis that ParserBuilder reports for a hierarchy, and stays None until
            ' that lookup runs.
            Dim mIndex As PivotAxisIndex

            Dim MyHierarchy As Hierarchy
            Dim MySet As NamedSet
            Dim CurrentHierarchy, MyItem As Hierarchy

            ' A missing object, parser builder or cube gives the same True answer as a hierarchy
            ' that is already placed.
            If MyDataObject Is Nothing Then
                Return True
            End If

            If Me.ParserBuilder Is Nothing Then
                Return True
            End If

            If Me.ParserBuilder.Cube Is Nothing Then
                Return True
            End If

            MyHierarchy = Nothing
            mIndex = PivotAxisIndex.None

            ' Each case compares exact runtime types, so a subclass of, say, Level matches no
            ' case. MyHierarchy then stays Nothing and the check below returns True.
            Select Case True
                Case MyDataObject.GetType() Is GetType(Hierarchy)
                    MyHierarchy = DirectCast(MyDataObject, Hierarchy)

                Case MyDataObject.GetType() Is GetType(Level)
                    MyHierarchy = DirectCast(MyDataObject, Level).Hierarchy

                Case MyDataObject.GetType() Is GetType(ParserLevel)
                    ' A ParserLevel without a resolved Level has no hierarchy to test and is
                    ' treated as present.
                    If DirectCast(MyDataObject, ParserLevel).Level Is Nothing Then
                        Return True
                    End If
                    MyHierarchy = DirectCast(MyDataObject, ParserLevel).Level.Hierarchy

                Case MyDataObject.GetType() Is GetType(Member)
                    MyHierarchy = DirectCast(MyDataObject, Member).Hierarchy

                Case MyDataObject.GetType() Is GetType(Measure)
                    MyHierarchy = DirectCast(MyDataObject, Measure).Hierarchy

                Case MyDataObject.GetType() Is GetType(PivotFilter)
                    MyHierarchy = DirectCast(MyDataObject, PivotFilter).Heirarchy

                Case MyDataObject.GetType() Is GetType(CalculatedMember)
                    MyHierarchy = DirectCast(MyDataObject, CalculatedMember).Hierarchy

                Case MyDataObject.GetType() Is GetType(CalculatedSet)
                    MyHierarchy = DirectCast(MyDataObject, CalculatedSet).Heirarchy

                ' A set with one hierarchy goes through the shared checks below. A set with none
                ' leaves MyHierarchy as Nothing and so returns True.
                Case MyDataObject.GetType() Is GetType(NamedSet)
                    MySet = DirectCast(MyDataObject, NamedSet)
                    If MySet.Heirarchies.Count = 1 Then
                        MyHierarchy = MySet.Heirarchies(0)
                    ElseIf MySet.Heirarchies.Count > 1 Then
                        ' For a set spanning several hierarchies, every hierarchy must pass the
                        ' server, database and cube checks before any of them is looked up.
                        For Each CurrentHierarchy In MySet.Heirarchies
                            If Not String.Equals(CurrentHierarchy.Database.Name.ToUpper(), Me.ParserBuilder.Cube.Database.Name.ToUpper()) Then
                                Return True
                            End If
                            If Not String.Equals(CurrentHierarchy.Server.Name.ToUpper(), Me.ParserBuilder.Cube.Server.Name.ToUpper()) Then
                                Return True
                            End If
                            If Not String.Equals(CurrentHierarchy.Cube.Name.ToUpper(), Me.ParserBuilder.Cube.Name.ToUpper()) Then
                                Return True
                            End If
                        Next
                        For Each MyItem In MySet.Heirarchies
                            ' Here any axis other than None, the filter axis included, makes the
                            ' whole set count as present. The single-hierarchy path below does not
                            ' count the filter axis.
                            mIndex = Me.ParserBuilder.IsItemPresent(MyItem)
                            If mIndex <> PivotAxisIndex.None Then
                                Return True
                            End If
                        Next
                        Return False
                    End If
            End Select

            If MyHierarchy Is Nothing Then
                Return True
            End If

            ' The names are compared in upper case, so a database called "Sales" matches "SALES".
            ' Server and cube names are compared the same way.
            If Not String.Equals(MyHierarchy.Database.Name.ToUpper(), Me.ParserBuilder.Cube.Database.Name.ToUpper()) Then
                Return True
            End If

            If Not String.Equals(MyHierarchy.Server.Name.ToUpper(), Me.ParserBuilder.Cube.Server.Name.ToUpper()) Then
                Return True
            End If

            If Not String.Equals(MyHierarchy.Cube.Name.ToUpper(), Me.ParserBuilder.Cube.Name.ToUpper()) Then
                Return True
            End If

            ' Only a hierarchy from the current cube reaches this lookup.
            mIndex = Me.ParserBuilder.IsItemPresent(MyHierarchy)

            If mIndex = PivotAxisIndex.None Then
                Return False
            End If

            ' A hierarchy used only as a filter is still reported as droppable. For example, a
            ' Level whose hierarchy sits on the filter axis returns False.
            If mIndex = PivotAxisIndex.AxisIndexFilter Then
                Return False
            End If

            Return True

        End Function

        ''' <summary>
        ''' Add the current object to the pivot table on the particualr axis
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub DropItemOnPivotTable(ByVal MyDataObject As Object)

            ' A null drop is ignored before any placement work, and overriding classes inherit
            ' this guard only if they call the base method.
            If (MyDataObject Is Nothing) Then
                Return
            End If


        End Sub

#End Region

#Region " Resize Columns and Rows "


#End Region

    End Class
End Namespace
