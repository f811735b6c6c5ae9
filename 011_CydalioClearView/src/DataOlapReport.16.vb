Imports Cydalio.Common

Partial Public Class DataOlapReport
    Inherits ListView
    Implements ISuperToolTip, IColorSchema, IImageList

#Region "Members Declaration"

#End Region

#Region "Private Functions"

#Region "Database"

    ''' <summary>
    ''' Rebuilds SelectedMembers from the item tags in list order. Item order decides the order
    ''' of the selection.
    ''' </summary>
    Friend Sub PrepareSelectedMembers()
        Dim lvi As ListViewItem
        ' The old selection is cleared first, so an empty list leaves an empty selection.
        Me.SelectedMembers.Clear()
        If Me.Items.Count > 0 Then
            For Each lvi In Me.Items
                If Not lvi.Tag Is Nothing Then
                    ' Each case casts to its own type so that the matching ParserObject
                    ' overload is called.
                    Select Case True
                        ' Types are matched exactly, so a subclass of one of these types, or a
                        ' tag of any other type, adds nothing to the selection.
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.Hierarchy)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.Level)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.Member)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.Measure)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.MeasureGroup)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.MeasureGroup)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CVMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CVMember)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Olap.Data.PivotMember)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Olap.Data.PivotMeasure)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CalculatedMember)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CalculatedSet)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.NamedSet)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CVRangeMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CVRangeMember)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.CVTimeMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.CVTimeMember)))
                        Case lvi.Tag.GetType Is GetType(Cydalio.Connectors.Olap.KPIMember)
                            Me.SelectedMembers.Add(New Cydalio.OlapParser.ParserObject(CType(lvi.Tag, Cydalio.Connectors.Olap.KPIMember)))
                    End Select
                End If
            Next
        End If
    End Sub

    'Menus

    Private Sub OnMenuDelete(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.BeginUpdate()
        Try
            If Me.Items Is Nothing Then Exit Sub
            If Me.Items.Count <= 0 Then Exit Sub
            If Me.SelectedItems.Count > 0 Then
                Dim lvi As ListViewItem
                For Each lvi In Me.SelectedItems
                    Me.Items.Remove(lvi)
                Next
            End If
        Catch ex As Exception
        End Try
        Me.EndUpdate()
        mvarOwner.UpdateData(True)
    End Sub

    Private Sub MenuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Me.Items Is Nothing Then Exit Sub
            If Me.Items.Count <= 0 Then Exit Sub
            Dim lvi As ListViewItem
            For Each lvi In Me.Items
                lvi.Selected = True
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

#End Region

    Private Sub MenuMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.MoveUpDown(False)
    End Sub

    Private Sub MenuMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.MoveUpDown(True)
    End Sub


    Private Sub MoveUpDown(ByVal MoveUp As Boolean)
        Dim o As Object
        Dim i As Integer
        Dim [next] As ListViewItem
        ' Only acts when exactly one item is selected. The owner is still refreshed otherwise.
        If Me.SelectedItems.Count = 1 Then
            ' The item is cloned before removal and the clone is inserted, so the moved entry
            ' is a new ListViewItem; code holding the old item no longer finds it in the list.
            o = Me.SelectedItems(0).Clone
            ' The index is read before removal because Remove renumbers the items that follow.
            i = Me.SelectedItems(0).Index
            Me.Items.Remove(Me.SelectedItems(0))
            If MoveUp Then
                [next] = Me.Items.Insert(i - 1, CType(o, ListViewItem))
            Else
                ' The index refers to the list after removal. With A B C D E F, moving D
                ' (index 3) down inserts at 4 and gives A B C E D F.
                [next] = Me.Items.Insert(i + 1, CType(o, ListViewItem))
            End If
        End If
        mvarOwner.UpdateData(True)
    End Sub

End Class
