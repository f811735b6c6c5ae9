' Turns OLAP metadata objects into checked entries of a ListView used as a DataRank axis list.
' AddItem picks an icon and a label for each object by its exact runtime type, and stores the
' object itself in the item's Tag. It then asks mvarOwner to refresh through UpdateData. Callers
' pass levels, members, measures, calculated members and sets one at a time, and each call adds at
' most one item.
Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Input

Imports Cydalio.Common
Imports Cydalio.Connectors

'****************************************************************************
' Class     : DataRankAnalysis
' Purpose   : DataRank Axis Listview
'****************************************************************************
Partial Public Class DataRankAnalysis
    Inherits System.Windows.Forms.ListView
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense

#Region "  ===== Class Specific ====="
    '****************************************************************************
    '****************************************************************************
    Friend Sub AddItem(ByRef MyDataObject As Object)
        ' Rev 1.1: 10/14/2007 Added Named Sets
        Dim mItemPages As ListViewItem, mItemColumns As ListViewItem, mItemMeasures As ListViewItem, mItemRows As ListViewItem, mRangeMembers As ListViewItem
        Dim mItemTime As ListViewItem, mItemCalculatedMember As ListViewItem, mItemCalculatedSet As ListViewItem, mNamedSets As ListViewItem
        ' A Nothing argument returns before the owner refresh at the end, so UpdateData runs only
        ' for real objects.
        If MyDataObject Is Nothing Then
            Exit Sub
        End If

        ' Select Case True runs the first case whose test is True. GetType Is compares exact
        ' runtime types, so a subclass of a listed type matches no case, no item is added, and
        ' UpdateData still runs.
        Select Case True
            ' Levels are not tied to a fixed icon: the index comes from the level's Hierarchy, so
            ' levels of different hierarchies can show different images.
            Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                mItemPages = New ListViewItem
                mItemPages.ImageIndex = CType(MyDataObject, Connectors.Olap.Level).Hierarchy.ImageIndex
                mItemPages.Text = CType(MyDataObject, Connectors.Olap.Level).Caption
                mItemPages.Tag = CType(MyDataObject, Connectors.Olap.Level)
                ' Every branch adds its item already checked. No branch looks for an existing
                ' entry, so passing the same object twice gives two items.
                mItemPages.Checked = True
                Me.Items.Add(mItemPages)

            Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                mItemColumns = New ListViewItem
                ' The fixed ImageIndex values index the control's image list. Member uses 82,
                ' Measure 77, CVMember, CVTimeMember and CalculatedMember share 84, CVRangeMember
                ' uses 89, and CalculatedSet and NamedSet share 90.
                mItemColumns.ImageIndex = 82
                mItemColumns.Text = CType(MyDataObject, Connectors.Olap.Member).Caption
                mItemColumns.Tag = CType(MyDataObject, Connectors.Olap.Member)
                mItemColumns.Checked = True
                Me.Items.Add(mItemColumns)

            Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                mItemMeasures = New ListViewItem
                mItemMeasures.ImageIndex = 77
                mItemMeasures.Text = CType(MyDataObject, Connectors.Olap.Measure).Caption
                mItemMeasures.Tag = CType(MyDataObject, Connectors.Olap.Measure)
                mItemMeasures.Checked = True
                Me.Items.Add(mItemMeasures)

            Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CVMember)
                mItemRows = New ListViewItem
                mItemRows.ImageIndex = 84
                mItemRows.Text = CType(MyDataObject, Connectors.Olap.CVMember).Caption
                mItemRows.Tag = CType(MyDataObject, Connectors.Olap.CVMember)
                mItemRows.Checked = True
                Me.Items.Add(mItemRows)

            Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CVRangeMember)
                mRangeMembers = New ListViewItem
                mRangeMembers.ImageIndex = 89
                mRangeMembers.Text = CType(MyDataObject, Connectors.Olap.CVRangeMember).Caption
                mRangeMembers.Tag = CType(MyDataObject, Connectors.Olap.CVRangeMember)
                mRangeMembers.Checked = True
                Me.Items.Add(mRangeMembers)

            Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CVTimeMember)
                mItemTime = New ListViewItem
                mItemTime.ImageIndex = 84
                mItemTime.Text = CType(MyDataObject, Connectors.Olap.CVTimeMember).Caption
                mItemTime.Tag = CType(MyDataObject, Connectors.Olap.CVTimeMember)
                mItemTime.Checked = True
                Me.Items.Add(mItemTime)

            Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                mItemCalculatedMember = New ListViewItem
                mItemCalculatedMember.ImageIndex = 84
                ' Calculated members, calculated sets and named sets take their text from Name,
                ' while the other branches use Caption.
                mItemCalculatedMember.Text = CType(MyDataObject, Connectors.Olap.CalculatedMember).Name
                ' The Tag holds the same object that was passed in, so code that reads items back
                ' can cast Tag to the branch's type.
                mItemCalculatedMember.Tag = MyDataObject
                mItemCalculatedMember.Checked = True
                Me.Items.Add(mItemCalculatedMember)

            Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                mItemCalculatedSet = New ListViewItem
                mItemCalculatedSet.ImageIndex = 90
                mItemCalculatedSet.Text = CType(MyDataObject, Connectors.Olap.CalculatedSet).Name
                mItemCalculatedSet.Tag = MyDataObject
                mItemCalculatedSet.Checked = True
                Me.Items.Add(mItemCalculatedSet)

            Case MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)
                mNamedSets = New ListViewItem
                mNamedSets.ImageIndex = 90
                mNamedSets.Text = CType(MyDataObject, Connectors.Olap.NamedSet).Name
                mNamedSets.Tag = MyDataObject
                mNamedSets.Checked = True
                Me.Items.Add(mNamedSets)

        End Select

        ' UpdateData is called with Myrecord set to False after every non-Nothing argument,
        ' including one that matched no case and added nothing.
        mvarOwner.UpdateData(Myrecord:=False)
    End Sub

#End Region

#Region "  ===== Generic Code ====="

    '****************************************************************************
    '****************************************************************************
    Private Sub UpdateButtonStatus()
    End Sub
#End Region
End Class
