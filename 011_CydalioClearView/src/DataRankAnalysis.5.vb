#Region "Imports"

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

#End Region

Partial Class DataRankAnalysis
    Inherits ListView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

#Region " Private Variables "

#End Region

#Region " Public Methods "

    Friend Sub GetDimensions(ByRef MyDimensions As String(), ByRef MyHierarchies As String())

        Dim ArrayPosition As Integer
        Dim Subtract As Integer = 0

        For MyIndex As Integer = 0 To Me.Items.Count - 1

            Dim IsNamedSet As Boolean = Me.Items.Item(MyIndex).Tag IsNot Nothing AndAlso _
                                        Me.Items.Item(MyIndex).Tag.GetType() Is GetType(NamedSet)

            If IsNamedSet Then

                Dim NamedSet As NamedSet = _
                    Me.Items.Item(MyIndex).Tag
                Dim Amount As Integer
                Amount = NamedSet.Hierarchies.Count

                If Amount > 0 Then
                    Subtract += Amount - 1
                End If
            End If
        Next

        If Me.Items.Count > 0 Then
            ' Each named set with N hierarchies takes N slots, every other item one. Three
            ' items, one a named set with 4 hierarchies: Subtract is 3, so both arrays have 6
            ' entries (0 to 5).
            ReDim MyDimensions(Me.Items.Count - 1 + Subtract)
            ReDim MyHierarchies(Me.Items.Count - 1 + Subtract)

            ArrayPosition = -1

            For Each Item As System.Windows.Forms.ListViewItem In Me.Items

                ArrayPosition += 1

                MyDimensions(ArrayPosition) = String.Empty
                MyHierarchies(ArrayPosition) = String.Empty

                Select Case True
                    ' Every item's Tag must be set here, because this loop, unlike the
                    ' counting loop above, calls GetType on it without a Nothing check.
                    Case Item.Tag.GetType() Is GetType(Level)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, Level).Dimension.Name, String)
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, Level).Hierarchy.Name, String)

                    Case Item.Tag.GetType() Is GetType(Member)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, Member).Dimension.Name, String)
                        MyHierarchies(ArrayPosition) = CType(CType(Item.Tag, Member).Hierarchy.Name, String)

                    ' For CVMember, CVTimeMember and Measure the hierarchy slot holds
                    ' DimensionName, not a hierarchy name.
                    Case Item.Tag.GetType() Is GetType(CVMember)
                        MyDimensions(ArrayPosition) = CType(CType(Item.Tag, CVMember).Dimension.Name, String)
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

                            ' Step back one so the first hierarchy fills the slot already
                            ' taken for this item and each further one takes the next slot. A
                            ' named set with no hierarchies keeps its single slot as an empty
                            ' string.
                            ArrayPosition -= 1

                            For Each HierarchyC In NamedSet.Hierarchies
                                ArrayPosition = ArrayPosition + 1

                                MyDimensions(ArrayPosition) = CType(HierarchyC.Dimension.Name, String)

                                MyHierarchies(ArrayPosition) = CType(HierarchyC.Name, String)

                            Next
                        End If

                    ' An unknown tag type stops the fill at once. Later slots stay Nothing,
                    ' and the empty-string pass below is skipped.
                    Case Else
                        Exit Sub

                End Select

            Next
        Else
            ' An empty list returns Nothing for both arrays, not empty arrays.
            MyDimensions = Nothing
            MyHierarchies = Nothing
        End If

        Dim StartIndex As Integer
        Dim EndIndex As Integer

        ' Names read as Nothing become empty strings, so callers get no Nothing entries from a
        ' completed fill.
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

#End Region

#Region " MenuItem Click Events "

    Private Sub OnMenuDelete(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.BeginUpdate()

        Try
            If Me.Items Is Nothing Then Exit Sub
            If Me.Items.Count <= 0 Then Exit Sub

            If Me.SelectedItems.Count > 0 Then
                For Each Item As ListViewItem In Me.SelectedItems
                    Me.Items.Remove(Item)
                Next
            End If

        Catch ex As Exception

        Finally
            ' EndUpdate is in Finally so drawing resumes even after an early exit or an error.
            Me.EndUpdate()
        End Try

        ' The owner refreshes only after drawing resumes. An empty list exits inside the Try,
        ' so no refresh happens then.
        mvarOwner.UpdateData(False)

    End Sub

    Private Sub MenuSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If Me.Items Is Nothing Then Exit Sub
            If Me.Items.Count <= 0 Then Exit Sub

            For Each Item As ListViewItem In Me.Items
                Item.Checked = True
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub MenuMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MoveUpDown(False)
    End Sub

    Private Sub MenuMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MoveUpDown(True)
    End Sub

    Private Sub MoveUpDown(ByVal MoveUp As Boolean)
        Dim Index As Integer
        Dim IsSingle As Boolean

        IsSingle = (Me.SelectedItems.Count = 1)

        If IsSingle Then

            ' Clone before removing, and take the index while the item is still in the list.
            ' The clone is what gets inserted back.
            Dim MyItem As Object = Me.SelectedItems(0).Clone()
            Index = Me.SelectedItems(0).Index

            Me.Items.Remove(Me.SelectedItems(0))

            If MoveUp Then
                Me.Items.Insert(Index - 1, CType(MyItem, ListViewItem))
            Else
                ' The index is taken before removal, so inserting at Index + 1 puts the item
                ' after its former next neighbour. From position 2 it lands at 3.
                Me.Items.Insert(Index + 1, CType(MyItem, ListViewItem))
            End If

        End If

        ' The owner is told to refresh even when the selection was not a single item and
        ' nothing moved.
        mvarOwner.UpdateData(False)

    End Sub

#End Region

#Region " Interfaces (IColorSchema) "

    <Browsable(False)> _
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' The value always comes from ClearViewConfiguration, and assigning it has no
            ' effect.
            Return ClearViewConfiguration.MenuItems.ColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)

        End Set
    End Property

#End Region

End Class
