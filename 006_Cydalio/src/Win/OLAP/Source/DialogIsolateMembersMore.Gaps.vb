Imports Cydalio.Common
Imports Cydalio.Common.Constants

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembersMore
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    Private mvarColorSchema As ColorSchemaEnum

    ''' <summary>
    ''' The dialog in the host's colour schema: its three member trees (rows, columns, filters)
    ''' with check boxes and the host's 16-pixel images (a click selects the member under the
    ''' mouse), and its OK and Cancel buttons.
    ''' </summary>
    Public Sub New(ByVal myColorSchema As ColorSchemaEnum, ByVal MyImageList As System.Windows.Forms.ImageList)
        InitializeComponent()
        ImageList16 = MyImageList
        For Each MyTree As TreeView In {tvRowMembers, tvColumnMembers, tvFilterMembers}
            MyTree.CheckBoxes = True
            MyTree.ImageList = MyImageList
            AddHandler MyTree.AfterCheck, AddressOf OnTreeAfterCheck
        Next
        AddHandler tvRowMembers.MouseDown, AddressOf OnTreeViewRowMouseDown
        AddHandler tvColumnMembers.MouseDown, AddressOf OnTreeViewColMouseDown
        AddHandler tvFilterMembers.MouseDown, AddressOf OnTreeViewFilterMouseDown
        AddHandler ButtonOK.Click, AddressOf OnButtonOkClick
        AddHandler ButtonCancel.Click, AddressOf OnButtonCancelClick
        Me.ColorSchema = myColorSchema
    End Sub

    ''' <summary>The colour schema; the Office schemas set the dialog's visual style.</summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Return mvarColorSchema
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            mvarColorSchema = MyValue
            Select Case MyValue
                Case ColorSchemaEnum.Office2007Blue : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Office2007Silver : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case ColorSchemaEnum.Office2007Black : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case ColorSchemaEnum.Office2010Blue : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.Office2010Silver : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case ColorSchemaEnum.Office2010Black : Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
            End Select
        End Set
    End Property

    ''' <summary>
    ''' A hierarchy node checked or unchecked takes its members with it; OK follows whether a
    ''' member is left checked. Nothing while the trees are being filled.
    ''' </summary>
    Private Sub OnTreeAfterCheck(ByVal MySender As Object, ByVal e As TreeViewEventArgs)
        If mvarFirstPass OrElse e.Action = TreeViewAction.Unknown Then Exit Sub
        For Each MyNode As TreeNode In e.Node.Nodes
            MyNode.Checked = e.Node.Checked
        Next
        Me.RefreshSelectedMembers()
    End Sub

    ''' <summary>OK is enabled while a member of one of the trees is checked.</summary>
    Private Sub RefreshSelectedMembers()
        mvarIsNodeChecked = False
        For Each MyTree As TreeView In {tvRowMembers, tvColumnMembers, tvFilterMembers}
            For Each MyNode As TreeNode In MyTree.Nodes
                Me.CheckNodeSelected(MyNode)
            Next
        Next
        ButtonOK.Enabled = mvarIsNodeChecked
    End Sub

    ''' <summary>
    ''' Writes the trees into the builder: on the rows, the columns and the filter axis, each
    ''' hierarchy takes its checked members (and calculated members; a measure as the cube's Measure, which the
    ''' measures' menus look for on the axis) in its place; a hierarchy
    ''' with none checked stays as it was. The axes changed are prepared again; True when one was.
    ''' </summary>
    Public Function UpdateParserBuilder(ByVal MyBuilder As Cydalio.OlapParser.ParserBuilder) As Boolean
        Dim IsChanged As Boolean = False
        Dim MyTrees() As TreeView = {tvRowMembers, tvColumnMembers, tvFilterMembers}
        Dim MyParsers() As Cydalio.OlapParser.Parser = {MyBuilder.RowParser, MyBuilder.ColumnParser, MyBuilder.FilterParser}
        For MyIndex As Integer = 0 To 2
            Dim IsAxisChanged As Boolean = False
            For Each MyNode As TreeNode In MyTrees(MyIndex).Nodes
                Dim MyHierarchy As Cydalio.Connectors.Olap.Hierarchy = TryCast(MyNode.Tag, Cydalio.Connectors.Olap.Hierarchy)
                Dim MyObjects As New Cydalio.OlapParser.ParserObjects
                For Each MyChild As TreeNode In MyNode.Nodes
                    If MyChild.Checked AndAlso MyChild.Tag IsNot Nothing Then MyObjects.Add(New Cydalio.OlapParser.ParserObject(If(CObj(MyBuilder.Cube.Measures(MyChild.Tag.UniqueName)), MyChild.Tag)))
                Next
                If MyHierarchy Is Nothing OrElse MyObjects.Count = 0 Then Continue For
                MyParsers(MyIndex).ReplaceHierarchy(MyHierarchy, MyObjects)
                IsAxisChanged = True
            Next
            If Not IsAxisChanged Then Continue For
            If MyIndex = 2 Then
                MyParsers(MyIndex).PrepareWhereMdx(True)
            Else
                MyParsers(MyIndex).PrepareMdx(If(MyIndex = 0, Cydalio.Olap.Data.PivotAxisIndex.Rows, Cydalio.Olap.Data.PivotAxisIndex.Columns), False)
            End If
            IsChanged = True
        Next
        Return IsChanged
    End Function

End Class
End Namespace
