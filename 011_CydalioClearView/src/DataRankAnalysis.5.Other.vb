' Left out (README): GetDimensions rests on names of another design (NamedSet.Hierarchies, CVMember.Dimension/DimensionName, Measure.DimensionName) and fills dimension names where its caller, the rank analysis designer's add-to menus, compares unique names; the plain version is in DataRankAnalysis.Gaps.vb; moved line for line from DataRankAnalysis.5.vb.

Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports Lormetro.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Forms
Imports Cydalio.Common.Classes
Imports Cydalio.Connectors.Report
Imports Cydalio.Connectors.Olap

Partial Class DataRankAnalysis

    ''' <summary>
    ''' Fills two parallel ByRef arrays with the dimension name and hierarchy name of each list
    ''' item, so index i of both arrays describes the same entry. A first pass counts the extra
    ''' slots named sets need, because a named set takes one slot per hierarchy. A second pass fills
    ''' the slots in list order, and a last pass turns any Nothing entry into an empty string. An
    ''' empty list sets both arrays to Nothing, not to empty arrays.
    ''' </summary>
    Friend Sub GetDimensions(ByRef MyDimensions As String(), ByRef MyHierarchies As String())

        Dim ArrayPosition As Integer
        Dim Subtract As Integer = 0

        For MyIndex As Integer = 0 To Me.Items.Count - 1

            ' Items whose Tag is Nothing count as one slot in this pass.
            Dim IsNamedSet As Boolean = Me.Items.Item(MyIndex).Tag IsNot Nothing AndAlso _
                                        Me.Items.Item(MyIndex).Tag.GetType() Is GetType(NamedSet)

            If IsNamedSet Then

                Dim NamedSet As NamedSet = _
                    Me.Items.Item(MyIndex).Tag
                Dim Amount As Integer
                Amount = NamedSet.Hierarchies.Count

                ' A named set with N hierarchies needs N-1 slots beyond its own; three items, one
                ' of them a named set with two hierarchies, give Subtract 1 and arrays of four
                ' slots, indices 0 to 3.
                If Amount > 0 Then
                    Subtract += Amount - 1
                End If
            End If
        Next

        If Me.Items.Count > 0 Then
            ReDim MyDimensions(Me.Items.Count - 1 + Subtract)
            ReDim MyHierarchies(Me.Items.Count - 1 + Subtract)

            ' Starts at -1 because each item advances the position before writing to it.
            ArrayPosition = -1

            For Each Item As System.Windows.Forms.ListViewItem In Me.Items

                ArrayPosition += 1

                ' Each slot starts empty, and the pass at the end blanks any name that comes back
                ' Nothing.
                MyDimensions(ArrayPosition) = String.Empty
                MyHierarchies(ArrayPosition) = String.Empty

                Select Case True
                    Case Item.Tag.GetType() Is GetType(Level)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, Level).Dimension.Name, String)
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, Level).Hierarchy.Name, String)

                    Case Item.Tag.GetType() Is GetType(Member)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, Member).Dimension.Name, String)
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, Member).Hierarchy.Name, String)

                    Case Item.Tag.GetType() Is GetType(CVMember)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, CVMember).Dimension.Name, String)
                        ' For CVMember, CVTimeMember and Measure, the hierarchy array receives
                        ' DimensionName rather than a hierarchy's Name.
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, CVMember).DimensionName, String)

                    Case Item.Tag.GetType() Is GetType(CVRangeMember)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, CVRangeMember).Dimension.Name, String)
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, CVRangeMember).Hierarchy.Name, String)

                    Case Item.Tag.GetType() Is GetType(CVTimeMember)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, CVTimeMember).Dimension.Name, String)
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, CVTimeMember).DimensionName, String)

                    Case Item.Tag.GetType() Is GetType(CalculatedMember)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, CalculatedMember).Level.Dimension.Name, String)
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, CalculatedMember).Level.Hierarchy.Name, String)

                    Case Item.Tag.GetType() Is GetType(CalculatedSet)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, CalculatedSet).Heirarchy.Dimension.Name, String)
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, CalculatedSet).Heirarchy.Name, String)

                    Case Item.Tag.GetType() Is GetType(Measure)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, Measure).Dimension.Name, String)
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, Measure).DimensionName, String)

                    Case Item.Tag.GetType() Is GetType(NamedSet)
                        Dim NamedSet As NamedSet = Item.Tag
                        Dim Amount As Integer
                        Amount = NamedSet.Hierarchies.Count

                        If Amount > 0 Then

                            ' Stepping back one lets the named set's first hierarchy take the slot
                            ' already reserved for this item; a named set with no hierarchies
                            ' keeps that slot empty.
                            ArrayPosition -= 1

                            For Each HierarchyC In NamedSet.Hierarchies
                                ArrayPosition = ArrayPosition + 1

                                MyDimensions(ArrayPosition) = CType(HierarchyC.Dimension.Name, String)

                                MyHierarchies(ArrayPosition) = CType(HierarchyC.Name, String)

                            Next
                        End If

                    ' Any other Tag type leaves the method at once: later slots stay Nothing, and
                    ' the final passes that blank Nothing entries do not run.
                    Case Else
                        Exit Sub

                End Select

            Next
        Else
            MyDimensions = Nothing
            MyHierarchies = Nothing
        End If

        Dim StartIndex As Integer
        Dim EndIndex As Integer

        ' The Nothing check is needed because an empty list leaves both arrays Nothing.
        If Not MyDimensions Is Nothing AndAlso MyDimensions.Length > 0 Then

            StartIndex = MyDimensions.GetLowerBound(0)
            EndIndex = MyDimensions.GetUpperBound(0)

            For Index As Integer = StartIndex To EndIndex
                If MyDimensions(Index) Is Nothing Then
                    MyDimensions(Index) = ""
                End If
            Next
        End If

        If Not MyHierarchies Is Nothing AndAlso MyHierarchies.Length > 0 Then

            StartIndex = MyHierarchies.GetLowerBound(0)
            EndIndex = MyHierarchies.GetUpperBound(0)

            For Index As Integer = StartIndex To EndIndex
                If MyHierarchies(Index) Is Nothing Then
                    MyHierarchies(Index) = ""
                End If
            Next
        End If

    End Sub

End Class
