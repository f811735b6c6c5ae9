' Builds a Members collection for one hierarchy from the current ADOMD cell set. GetTableAxisIndex
' decides whether the row or the column side is read. The hierarchy's position among the layout
' axis's pivot hierarchies is then used as the member slot within every position tuple of the
' matching cell set axis. Each member found is copied into a new connector Member bound to the
' level that MyData returns for its level name. This means mvarCellSet and Layout must describe
' the same query before the call.
Imports Cydalio.Olap.Data
Imports ADOMD = Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.OlapParser
Imports Cydalio.Olap
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Every early exit returns the empty collection rather than Nothing, so callers can always
    ''' iterate the result. An axis index other than row or column also falls through to an empty
    ''' result.
    ''' </summary>
    Private Function ExtractDimensionMembers(ByVal MyHeirarchy As Connectors.Olap.Hierarchy) As Members

        Dim MyMembers As Members
        Dim i As Integer
        Dim ThisRowMember As ADOMD.Member
        Dim ThisRowPosition As ADOMD.Position
        Dim NewRowMember As Connectors.Olap.Member
        Dim j As Integer
        Dim ThisColumnMember As ADOMD.Member
        Dim ThisColumnPosition As ADOMD.Position
        Dim NewColumnMember As Connectors.Olap.Member
        Dim ThisLevel As Connectors.Olap.Level

        '*********************************************
        ' Instantiate the Target Collection
        '*********************************************
        MyMembers = New Connectors.Olap.Members()

        '*********************************************
        ' Nothing to extract without a Hierarchy
        ' or a CellSet
        '*********************************************
        If MyHeirarchy Is Nothing Then Return MyMembers
        ' Both guards run before any axis lookup, because every later step dereferences the
        ' hierarchy's unique name and the cell set's axes.
        If mvarCellSet Is Nothing Then Return MyMembers

        '*********************************************
        ' Get the Table Axis for the Selected Field
        '*********************************************
        Select Case Me.GetTableAxisIndex(MyHeirarchy)

            ' Row hierarchies pair layout axis 0 with cell set axis 0. The column branch below
            ' mirrors this with index 1 throughout.
            Case PivotAxisIndex.RowAxis
                '*********************************************
                ' This is a ROW-Dimension
                '*********************************************
                If mvarCellSet.Axes.Count <= 0 Then Return MyMembers
                ' A row request against a cell set with no axes, or with an empty first axis slot,
                ' yields an empty collection instead of an index error.
                If mvarCellSet.Axes(0) Is Nothing Then Return MyMembers

                ' Without hierarchies on layout axis 0 there is no slot to match, so the result
                ' stays empty.
                If Me.Layout.PivotAxes.Count > 0 AndAlso Me.Layout.PivotAxes(0).PivotHierarchies.Count > 0 Then

                    '*********************************************
                    ' Note: ADOMD arrays are 0-based
                    '*********************************************
                    For i = 0 To Me.Layout.PivotAxes(0).PivotHierarchies.Count - 1

                        '*********************************************
                        ' Find the Hierarchy on the Axis
                        '*********************************************
                        If String.Equals(Me.Layout.PivotAxes(0).PivotHierarchies(i).UniqueName, MyHeirarchy.UniqueName) Then

                            ' Each position is one tuple on the axis, and the member at slot i is
                            ' taken as this hierarchy's member. For example, with Product and
                            ' Color on rows and Color requested, i = 1, so the tuple (Bikes, Red)
                            ' contributes Red.
                            For Each ThisRowPosition In mvarCellSet.Axes(0).Positions

                                '*********************************************
                                ' Extract the Member Object from the Axis
                                '*********************************************
                                ThisRowMember = ThisRowPosition.Members(i)

                                ' Duplicates are not removed. With row tuples (Bikes, Red) and
                                ' (Bikes, Blue), a request for Product adds Bikes twice, once per
                                ' position, in axis order.
                                If ThisRowMember IsNot Nothing Then

                                    '*********************************************
                                    ' Create this source Member from the level
                                    '*********************************************
                                    ThisLevel = CType(MyData.Level(ThisRowMember.LevelName), Connectors.Olap.Level)

                                    '*********************************************
                                    ' Create a new Member Object
                                    '*********************************************
                                    NewRowMember = New Connectors.Olap.Member(ThisLevel)

                                    '*********************************************
                                    ' Copy the Members Properties in
                                    '*********************************************
                                    NewRowMember.Name = ThisRowMember.Name
                                    NewRowMember.Caption = ThisRowMember.Caption
                                    ' Only name, caption and unique name are copied across. The
                                    ' new member keeps no reference back to the ADOMD member.
                                    NewRowMember.UniqueName = ThisRowMember.UniqueName

                                    '*********************************************
                                    ' Number of Children
                                    '*********************************************
                                    NewRowMember.MemberProperties.Add("ChildCount", GetType(Long), ThisRowMember.ChildCount)

                                    ' Result order follows the order of positions on the cell set
                                    ' axis.
                                    MyMembers.Add(NewRowMember)

                                End If

                                '*********************************************
                                ' Next Position
                                '*********************************************
                            Next

                            ' Leaves the hierarchy loop after the first match, so only the first
                            ' slot with this unique name is ever read.
                            Exit For

                        End If

                        '*********************************************
                        ' Next Hierarchy
                        '*********************************************
                    Next

                End If

            ' Column hierarchies are read from cell set axis 1 and layout axis 1, using slot j in
            ' the same way the row branch uses i.
            Case PivotAxisIndex.ColumnAxis
                '*********************************************
                ' This is a COLUMN-Dimension
                '*********************************************
                If mvarCellSet.Axes.Count <= 1 Then Return MyMembers
                ' At least two cell set axes are needed before axis 1 exists. A query with only
                ' rows returns an empty result here.
                If mvarCellSet.Axes(1) Is Nothing Then Return MyMembers

                ' Requires a second layout axis that actually holds hierarchies, matching the
                ' guard on axis 1 above.
                If Me.Layout.PivotAxes.Count > 1 AndAlso Me.Layout.PivotAxes(1).PivotHierarchies.Count > 0 Then

                    '*********************************************
                    ' Note: ADOMD arrays are 0-based
                    '*********************************************
                    For j = 0 To Me.Layout.PivotAxes(1).PivotHierarchies.Count - 1

                        '*********************************************
                        ' Find the Hierarchy on the Axis
                        '*********************************************
                        If String.Equals(Me.Layout.PivotAxes(1).PivotHierarchies(j).UniqueName, MyHeirarchy.UniqueName) Then

                            ' Slot j selects this hierarchy's member from every column tuple. For
                            ' example, with Quarter alone on columns, j = 0 and each position
                            ' contributes its single quarter member.
                            For Each ThisColumnPosition In mvarCellSet.Axes(1).Positions

                                '*********************************************
                                ' Extract the Member Object from the Axis
                                '*********************************************
                                ThisColumnMember = ThisColumnPosition.Members(j)

                                ' Null members are skipped, so the result can hold fewer entries
                                ' than there are positions.
                                If ThisColumnMember IsNot Nothing Then

                                    '*********************************************
                                    ' Create this source Member from the level
                                    '*********************************************
                                    ThisLevel = CType(MyData.Level(ThisColumnMember.LevelName), Connectors.Olap.Level)

                                    '*********************************************
                                    ' Create a new Member Object
                                    '*********************************************
                                    NewColumnMember = New Connectors.Olap.Member(ThisLevel)

                                    '*********************************************
                                    ' Copy the Members Properties in
                                    '*********************************************
                                    NewColumnMember.Name = ThisColumnMember.Name
                                    NewColumnMember.Caption = ThisColumnMember.Caption
                                    NewColumnMember.UniqueName = ThisColumnMember.UniqueName

                                    '*********************************************
                                    ' Number of Children
                                    '*********************************************
                                    NewColumnMember.MemberProperties.Add("ChildCount", GetType(Long), ThisColumnMember.ChildCount)

                                    ' Repeated members are added once per column position, as on
                                    ' rows.
                                    MyMembers.Add(NewColumnMember)

                                End If

                                '*********************************************
                                ' Next Position
                                '*********************************************
                            Next

                            ' Only the first matching column slot is used. Control then reaches
                            ' the shared return below.
                            Exit For

                        End If

                        '*********************************************
                        ' Next Hierarchy
                        '*********************************************
                    Next

                End If

        End Select

        '*********************************************
        ' Now return the Selected Dimension Members
        '*********************************************
        Return MyMembers

    End Function

End Class
