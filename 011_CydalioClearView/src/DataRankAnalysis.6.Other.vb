' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DataRankAnalysis.6.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Exceptions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Data.Classification
Imports Cydalio.Data.Classification.Descriptive
Imports Cydalio.DBServer
Imports Cydalio.OlapParser

Partial Public Class DataRankAnalysis

  ''' <summary>
  ''' Sets the list's background and grid-line colours from its ColorSchema, and turns a parsed
  ''' object into a checked list item. AddParserObject picks the item's text, icon index and Tag
  ''' from the exact runtime type of the parser object's ServerObject, then appends the item to the
  ''' end of Items. A parser object that is Nothing, has no ServerObject, or whose ServerObject type
  ''' is not handled adds nothing. Both members work only on the control's own properties and item
  ''' list.
  ''' </summary>
  Public Sub AdjustColorSchema()
    ' A scheme not listed here leaves both colours as they are; Black and Silver set the same pair
    ' of colours.
    Select Case Me.ColorSchema
      Case ColorSchemaEnum.Green
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.GridLineColor = System.Drawing.Color.DarkSeaGreen
      Case ColorSchemaEnum.Blue
        Me.GridLineColor = System.Drawing.Color.SteelBlue
        Me.BackColor = System.Drawing.Color.LightSteelBlue
      Case ColorSchemaEnum.Black
        Me.BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
        Me.GridLineColor = System.Drawing.Color.DarkGray
      Case ColorSchemaEnum.Lime
        Me.GridLineColor = System.Drawing.Color.DarkSeaGreen
        Me.BackColor = System.Drawing.Color.PaleGreen
      Case ColorSchemaEnum.Aqua
        Me.GridLineColor = System.Drawing.Color.SteelBlue
        Me.BackColor = System.Drawing.Color.LightCyan
      Case ColorSchemaEnum.Silver
        Me.BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
        Me.GridLineColor = System.Drawing.Color.DarkGray
    End Select
  End Sub

  Private Sub AddParserObject(ByVal MyParserObject As ParserObject)
    Dim MyHierarchy As Hierarchy
    ' Both checks return without adding anything, so a parse result with no server object never
    ' appears in the list.
    If MyParserObject Is Nothing Then
      Exit Sub
    End If
    If MyParserObject.ServerObject Is Nothing Then
      Exit Sub
    End If
    Dim ItemCount As Integer = Me.Items.Count
    ' Each case compares exact types with GetType Is, so a subclass of a handled type matches no
    ' case and nothing is added.
    Select Case True
      Case MyParserObject.ServerObject.GetType Is GetType(Hierarchy)
        Dim HierarchyItem As New ListViewItem
        MyHierarchy = CType(MyParserObject.ServerObject, Hierarchy)
        ' A hierarchy is the only case that does not store the server object itself: the item's
        ' Tag is a new CVMember built from the hierarchy.
        Dim MemberSet As New CVMember(MyHierarchy)
        ' The icon follows the hierarchy's origin, and any origin not listed gets the fallback
        ' index.
        Select Case MyHierarchy.HierarchyOrigin
          Case HierarchyOriginEnum.UserHierarchy
            HierarchyItem.ImageIndex = 57
          Case HierarchyOriginEnum.AttributeHierarchy
            HierarchyItem.ImageIndex = 55
          Case HierarchyOriginEnum.ParentChildHierarchy
            HierarchyItem.ImageIndex = 56
          Case Else
            HierarchyItem.ImageIndex = 58
        End Select
        HierarchyItem.Text = CType(MyParserObject.ServerObject, Hierarchy).Caption
        HierarchyItem.Tag = MemberSet
        ' Every item this method adds starts checked.
        HierarchyItem.Checked = True
        Me.Items.Add(HierarchyItem)
      Case MyParserObject.ServerObject.GetType Is GetType(Level)
        Dim LevelItem As New ListViewItem
        ' A level's icon index is its LevelNumber, so levels at different depths get different
        ' icons.
        LevelItem.ImageIndex = CInt(CType(MyParserObject.ServerObject, Level).LevelNumber)
        LevelItem.Text = CType(MyParserObject.ServerObject, Level).Caption
        LevelItem.Tag = CType(MyParserObject.ServerObject, Level)
        LevelItem.Checked = True
        Me.Items.Add(LevelItem)
      Case MyParserObject.ServerObject.GetType Is GetType(Member)
        Dim MemberItem As New ListViewItem
        MemberItem.ImageIndex = 82
        MemberItem.Text = CType(MyParserObject.ServerObject, Member).Caption
        MemberItem.Tag = MyParserObject.ServerObject
        MemberItem.Checked = True
        Me.Items.Add(MemberItem)
      Case MyParserObject.ServerObject.GetType Is GetType(Measure)
        Dim MeasureItem As New ListViewItem
        MeasureItem.ImageIndex = 77
        MeasureItem.Text = CType(MyParserObject.ServerObject, Measure).Caption
        MeasureItem.Tag = MyParserObject.ServerObject
        MeasureItem.Checked = True
        Me.Items.Add(MeasureItem)
      Case MyParserObject.ServerObject.GetType Is GetType(CVMember)
        Dim CVMemberItem As New ListViewItem
        CVMemberItem.ImageIndex = 84
        CVMemberItem.Text = CType(MyParserObject.ServerObject, CVMember).Caption
        CVMemberItem.Tag = MyParserObject.ServerObject
        CVMemberItem.Checked = True
        Me.Items.Add(CVMemberItem)
      Case MyParserObject.ServerObject.GetType Is GetType(CVRangeMember)
        Dim CVRangeMemberItem As New ListViewItem
        CVRangeMemberItem.ImageIndex = 89
        CVRangeMemberItem.Text = CType(MyParserObject.ServerObject, CVRangeMember).Caption
        CVRangeMemberItem.Tag = MyParserObject.ServerObject
        CVRangeMemberItem.Checked = True
        Me.Items.Add(CVRangeMemberItem)
      Case MyParserObject.ServerObject.GetType Is GetType(CVTimeMember)
        Dim CVTimeMemberItem As New ListViewItem
        ' CVTimeMember uses the same icon index as CVMember and CalculatedMember.
        CVTimeMemberItem.ImageIndex = 84
        CVTimeMemberItem.Text = CType(MyParserObject.ServerObject, CVTimeMember).Caption
        CVTimeMemberItem.Tag = MyParserObject.ServerObject
        CVTimeMemberItem.Checked = True
        Me.Items.Add(CVTimeMemberItem)
      Case MyParserObject.ServerObject.GetType Is GetType(CalculatedMember)
        Dim CalculatedMemberItem As New ListViewItem
        CalculatedMemberItem.ImageIndex = 84
        ' Calculated members and calculated sets show their Name, while every other type shows its
        ' Caption.
        CalculatedMemberItem.Text = CType(MyParserObject.ServerObject, CalculatedMember).Name
        CalculatedMemberItem.Tag = MyParserObject.ServerObject
        CalculatedMemberItem.Checked = True
        Me.Items.Add(CalculatedMemberItem)
      Case MyParserObject.ServerObject.GetType Is GetType(CalculatedSet)
        Dim CalculatedSetItem As New ListViewItem
        CalculatedSetItem.ImageIndex = 90
        CalculatedSetItem.Text = CType(MyParserObject.ServerObject, CalculatedSet).Name
        CalculatedSetItem.Tag = MyParserObject.ServerObject
        CalculatedSetItem.Checked = True
        Me.Items.Add(CalculatedSetItem)
    End Select
  End Sub

End Class
