Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
    ''' <summary>
    ''' Members the dialog's constructor, its loader (Initialize) and its callers need that no piece
    ''' declares, written over the controls its InitializeComponent creates: the member tree
    ''' tvAvailableMembers (check boxes; a level opens on its members, a member on its children),
    ''' the level tree tvAvailableLevels, and the list of chosen objects lvSelectedMembers, in the
    ''' order the user gives them. OK hands the checked objects of the list back as ParserObjects.
    ''' </summary>
    Partial Public Class DialogDesignHierarchy

        Private mvarColorSchema As ColorSchemaEnum

        Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
            Get
                Return mvarColorSchema
            End Get
            Set(ByVal Value As ColorSchemaEnum)
                mvarColorSchema = Value
            End Set
        End Property

        Private Sub SetColorSchema(ByVal MyValue As ColorSchemaEnum)
            Me.ColorSchema = MyValue
        End Sub

        ' The list of chosen objects shows their images and its one column fills its width.
        Private Sub InitialiseMenuListViewColumnHeaders()
            lvSelectedMembers.SmallImageList = ImageList16
            ColumnHeader1.Width = lvSelectedMembers.ClientSize.Width - 4
        End Sub

        ' A level with more members than the hierarchy lists at once is searched first; the members
        ' found come back (Nothing when the search is cancelled).
        Private Function SelectLevelMembers(ByRef MyStartLevel As Level) As Members
            Using MySearch As New DialogSearchMembersComplex(MyStartLevel, Me.ColorSchema)
                MySearch.ShowDialog(Me)
                If Not MySearch.DialogOk Then Return Nothing
                Return MySearch.Members
            End Using
        End Function

        ' The same for the children of a member.
        Private Function SelectMemberMembers(ByRef MyParentMember As Member) As Members
            Using MySearch As New DialogSearchMembersComplex(MyParentMember, Me.ColorSchema)
                MySearch.ShowDialog(Me)
                If Not MySearch.DialogOk Then Return Nothing
                Return MySearch.Members
            End Using
        End Function

        ' The members of the first level of the dimension's parent-child hierarchy, each opening on
        ' its children.
        Private Sub LoadDimensionMembers(ByVal MyDimension As Dimension)
            For Each MyHierarchy As Hierarchy In MyDimension.Hierarchies
                If Not MyHierarchy.IsParentChildHierarchy OrElse MyHierarchy.Levels.Count = 0 Then Continue For
                Dim MyNode As New TreeNode(MyHierarchy.Levels(0).Name, 82, 82)
                MyNode.Tag = MyHierarchy.Levels(0)
                MyNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                tvAvailableMembers.Nodes.Add(MyNode)
                MyNode.Expand()
                Exit For
            Next
        End Sub

        ''' <summary>
        ''' Ticks the member nodes of the tree whose objects stand in the list, so the tree shows
        ''' what is chosen.
        ''' </summary>
        Private Sub CheckSelectedMembers()
            Dim MyNames As New HashSet(Of String)(lvSelectedMembers.Items.Cast(Of ListViewItem)().Select(Function(i) UniqueNameOf(i.Tag)).Where(Function(n) n IsNot Nothing))
            Dim MyFirstPass As Boolean = mvarFirstPass
            mvarFirstPass = True
            CheckNodes(tvAvailableMembers.Nodes, MyNames)
            mvarFirstPass = MyFirstPass
        End Sub

        Private Sub CheckNodes(ByVal MyNodes As TreeNodeCollection, ByVal MyNames As HashSet(Of String))
            For Each MyNode As TreeNode In MyNodes
                Dim MyName As String = UniqueNameOf(MyNode.Tag)
                If MyName IsNot Nothing Then MyNode.Checked = MyNames.Contains(MyName)
                CheckNodes(MyNode.Nodes, MyNames)
            Next
        End Sub

        Private Shared Function UniqueNameOf(ByVal MyObject As Object) As String
            If MyObject Is Nothing Then Return Nothing
            If TypeOf MyObject Is Member Then Return CType(MyObject, Member).UniqueName
            If TypeOf MyObject Is Level Then Return CType(MyObject, Level).UniqueName
            If TypeOf MyObject Is CalculatedMember Then Return CType(MyObject, CalculatedMember).UniqueName
            Return Nothing
        End Function

        ' OK is offered once the list holds something to hand back.
        Private Sub UpdateButtons()
            ButtonOK.Enabled = lvSelectedMembers.Items.Count > 0
        End Sub

        ' After the list changed its order, nothing else keeps a position: the order of the items is
        ' the order handed back.
        Private Shared Sub ResequenceFieldListOrder(ByVal MyDialog As DialogDesignHierarchy, ByVal MyList As ListView)
            MyDialog.UpdateButtons()
        End Sub

        Private Shared Sub SetListViewNodeCheckState(ByVal MyItem As ListViewItem, ByVal MyState As Boolean)
            MyItem.Checked = MyState
        End Sub

        ' An object joins the end of the list, checked, unless it is there already.
        Private Sub AddToList(ByVal MyText As String, ByVal MyImage As Integer, ByVal MyObject As Object)
            Dim MyName As String = UniqueNameOf(MyObject)
            If MyName IsNot Nothing AndAlso lvSelectedMembers.Items.Cast(Of ListViewItem)().Any(Function(i) MyName.Equals(UniqueNameOf(i.Tag))) Then Exit Sub
            Dim MyItem As New ListViewItem(MyText, MyImage)
            MyItem.Tag = MyObject
            MyItem.Checked = True
            lvSelectedMembers.Items.Add(MyItem)
        End Sub

        ''' <summary>
        ''' Ticking a member in the tree puts it at the end of the list; clearing the tick takes it
        ''' out again.
        ''' </summary>
        Private Sub OnMemberChecked(ByVal MySender As Object, ByVal e As TreeViewEventArgs) Handles tvAvailableMembers.AfterCheck
            If mvarFirstPass OrElse e.Node Is Nothing OrElse e.Node.Tag Is Nothing Then Exit Sub
            Dim MyName As String = UniqueNameOf(e.Node.Tag)
            If MyName Is Nothing Then Exit Sub
            If e.Node.Checked Then
                AddToList(e.Node.Text, e.Node.ImageIndex, e.Node.Tag)
            Else
                For Each MyItem As ListViewItem In lvSelectedMembers.Items.Cast(Of ListViewItem)().Where(Function(i) MyName.Equals(UniqueNameOf(i.Tag))).ToList()
                    lvSelectedMembers.Items.Remove(MyItem)
                Next
            End If
            UpdateButtons()
        End Sub

        ' A double click on a level of the level tree puts the whole level in the list.
        Private Sub OnLevelDoubleClick(ByVal MySender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles tvAvailableLevels.NodeMouseDoubleClick
            If e.Node Is Nothing OrElse Not TypeOf e.Node.Tag Is Level Then Exit Sub
            AddToList(e.Node.Text, e.Node.ImageIndex, e.Node.Tag)
            UpdateButtons()
        End Sub

        ' The level tree lists the hierarchy's levels, each opening on its members.
        Private Sub LoadLevels()
            tvAvailableLevels.Nodes.Clear()
            tvAvailableLevels.ImageList = ImageList16
            If mvarHierarchy Is Nothing OrElse mvarHierarchy.Levels Is Nothing Then Exit Sub
            For Each MyLevel As Level In mvarHierarchy.Levels
                Dim MyNode As New TreeNode(MyLevel.Name, 58, 58)
                MyNode.Tag = MyLevel
                MyNode.Nodes.Add(New TreeNode("_node_Dummy_"))
                tvAvailableLevels.Nodes.Add(MyNode)
            Next
        End Sub

        ''' <summary>
        ''' OK (the Accept button or File, Apply and Exit): the checked objects of the list, in the
        ''' list's order, become the dialog's ParserObjects.
        ''' </summary>
        Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click, MenuFileApply.Click
            ParserObjects.Clear()
            For Each MyItem As ListViewItem In lvSelectedMembers.Items
                If MyItem.Checked AndAlso MyItem.Tag IsNot Nothing Then ParserObjects.Add(New ParserObject(MyItem.Tag))
            Next
            mvarDialogOk = True
            Close()
        End Sub

        Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click, MenuFileExit.Click
            mvarDialogOk = False
            Close()
        End Sub

    End Class
End Namespace
