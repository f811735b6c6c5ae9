' Shows the groups and functions from a DAXFunctionsClient as a two-level tree and lets the user
' drag a single function out as a copy. CreateInstance builds the control and can attach a client;
' InitialiseControlState then clears the tree and rebuilds it from the client's
' PivotQueryFunctionGroups, storing each group or function object in its node's Tag. The ItemDrag
' handler reads that Tag back and starts the drag only for function nodes. Colour properties
' follow the selected ColorSchemaEnum, while tooltip and licence queries are answered by the
' hosting form when it implements the matching interface.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1SuperTooltip

Namespace Win.OLAP
    Partial Public Class DAXFunctionSource
        Inherits TreeView
        Implements IColorSchema, ISuperToolTip, ILicense

#Region " Declarations "

        ''' <summary>
        ''' Set only by the three-argument CreateInstance or on first read of the DAXFunctionsClient
        ''' property.
        ''' </summary>
        Private mvarDAXFunctionsClient As DAXFunctionsClient
        Public PopupMenu As ContextMenuStrip
#End Region

#Region " Instance Constructors / Initializers "

        ''' <summary>
        ''' Only the schema field is set here; the colours themselves change only when ColorSchema
        ''' or AdjustColorSchema is called.
        ''' </summary>
        Protected Sub New(ByVal MyImageList As ImageList, ByVal MyShowToolTips As Boolean)
            mvarColorSchema = ColorSchemaEnum.ColorSchema_XP_Professional
            ImageList = MyImageList
            ItemHeight = 18
            ShowLines = False
            ShowNodeToolTips = False
            AddHandler MouseMove, New MouseEventHandler(AddressOf OnDimensionSourceMouseMove)
        End Sub

        ' Shared members do not require the creation of an instance.
        Shared Function CreateInstance(ByVal MyImageList As ImageList, ByVal MyShowToolTips As Boolean) As DAXFunctionSource
            Return New DAXFunctionSource(MyImageList, MyShowToolTips)
        End Function

        ' Shared members do not require the creation of an instance.
        Shared Function CreateInstance(ByVal MyImageList As ImageList, ByVal MyShowToolTips As Boolean, ByVal MyPivotQueryFunctionClient As DAXFunctionsClient) As DAXFunctionSource
            ' Both overloads go through the protected constructor; this one also attaches the
            ' given client before the tree is filled.
            Dim TheMDXTree As DAXFunctionSource

            ' Create the source control
            TheMDXTree = New DAXFunctionSource(MyImageList, MyShowToolTips)
            ' Assign the client
            TheMDXTree.mvarDAXFunctionsClient = MyPivotQueryFunctionClient
            Return TheMDXTree

        End Function

#End Region

#Region " Properties "

        ''' <summary>
        ''' Creates a client on first read when none was supplied, so reading this property never
        ''' gives Nothing.
        ''' </summary>
        ReadOnly Property DAXFunctionsClient() As DAXFunctionsClient
            Get
                If mvarDAXFunctionsClient Is Nothing Then
                    mvarDAXFunctionsClient = New DAXFunctionsClient
                End If
                Return mvarDAXFunctionsClient
            End Get
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' Rebuilds the whole tree each time it is called; the selection and the old nodes are
        ''' dropped before any of the early returns, so an empty client leaves an empty tree.
        ''' </summary>
        Sub InitialiseControlState()
            If IsDisposed Then Return
            If DesignMode Then Return

            SelectedNode = Nothing
            Nodes.Clear()
            ' Return if the Olap client is not registered 
            If DAXFunctionsClient Is Nothing Then Return
            If ImageList Is Nothing Then Return
            If DAXFunctionsClient.PivotQueryFunctionGroups Is Nothing Then Return
            If DAXFunctionsClient.PivotQueryFunctionGroups.Count <= 0 Then Return

            ' The node adds are batched between BeginUpdate and EndUpdate so the control redraws
            ' once after the rebuild.
            BeginUpdate()
            Dim TreeNode1, TreeNode2 As TreeNode
            Dim TheMeasureFunctionEnumerator As List(Of PivotQueryFunctionGroup).Enumerator
            Dim TheMeasureFunctionGroup As PivotQueryFunctionGroup
            Dim TheMeasureFunctionList As List(Of PivotQueryFunction).Enumerator
            Dim TheMeasureFunction As PivotQueryFunction
            Dim HasItems As Boolean
            Try
                TheMeasureFunctionEnumerator = DAXFunctionsClient.PivotQueryFunctionGroups.GetEnumerator()
                While TheMeasureFunctionEnumerator.MoveNext
                    TheMeasureFunctionGroup = TheMeasureFunctionEnumerator.Current
                    ' Group nodes use image index 9 for both the normal and the selected state,
                    ' and carry the group object in Tag.
                    TreeNode1 = New TreeNode(TheMeasureFunctionGroup.DisplayName, 9, 9)
                    TreeNode1.Tag = TheMeasureFunctionGroup
                    ' A group with no functions is still added, as a node with no children.
                    HasItems = TheMeasureFunctionGroup.PivotQueryFunctions.Count > 0
                    If HasItems Then
                        Try
                            TheMeasureFunctionList = TheMeasureFunctionGroup.PivotQueryFunctions.GetEnumerator
                            While TheMeasureFunctionList.MoveNext
                                TheMeasureFunction = TheMeasureFunctionList.Current
                                ' Function nodes use image index 96, and their Tag holds the
                                ' PivotQueryFunction that the drag handler checks for.
                                TreeNode2 = New TreeNode(TheMeasureFunction.DisplayName, 96, 96)
                                TreeNode2.Tag = TheMeasureFunction
                                TreeNode1.Nodes.Add(TreeNode2)
                            End While
                        Finally
                            ' Each enumerator is disposed in a Finally so it is released even if
                            ' building a node throws.
                            TheMeasureFunctionList.Dispose()
                        End Try
                    End If
                    Nodes.Add(TreeNode1)
                End While
            Finally
                TheMeasureFunctionEnumerator.Dispose()
            End Try
            ' Now Expand the nodes
            HasItems = Nodes.Count > 0
            If HasItems Then
                ' Every group is shown expanded, and the first group is scrolled into view.
                ExpandAll()
                Nodes(0).EnsureVisible()
            End If
            EndUpdate()
        End Sub

#End Region

#Region " Event Handlers "
        Protected Overridable Sub OnDimensionSourceItemDrag(ByVal MySender As Object, ByVal e As ItemDragEventArgs) Handles Me.ItemDrag
            Dim ThePivotQueryFunction As Object
            Dim MyTreeNode As TreeNode
            Dim da As DataObject
            Dim dde As DragDropEffects
            Dim IsDaxFunction As Boolean
            If e.Button <> MouseButtons.Left Then Return
            ' The type test is exact, so only a plain TreeNode item starts a drag.
            If e.Item.GetType IsNot GetType(System.Windows.Forms.TreeNode) Then Return
            MyTreeNode = CType(e.Item, System.Windows.Forms.TreeNode)
            ThePivotQueryFunction = MyTreeNode.Tag
            ' Only an exact PivotQueryFunction Tag counts, so dragging a group node does nothing.
            IsDaxFunction = (ThePivotQueryFunction.GetType Is GetType(PivotQueryFunction))
            If IsDaxFunction Then
                da = New DataObject()
                dde = DragDropEffects.Copy
                ' The function is stored under its runtime type, so a drop target must ask the
                ' DataObject for the PivotQueryFunction type to get it back.
                da.SetData(ThePivotQueryFunction.GetType, ThePivotQueryFunction)
                DoDragDrop(da, dde)
            End If
        End Sub

#End Region

#Region " Public Properties "


        Private mvarColorSchema As ColorSchemaEnum
        Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
            Get
                Return mvarColorSchema
            End Get
            Set(ByVal value As ColorSchemaEnum)
                mvarColorSchema = value
                AdjustColorSchema(mvarColorSchema)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ForeColor and BackColor for each of the six listed schemas and keeps the
        ''' schema field in step; any other value keeps the current colours. For example, XP_Default
        ''' and XP_Classic both give a grey background of RGB(128,128,128) with black text.
        ''' </summary>
        Public Sub AdjustColorSchema(ByVal MyColorSchema As ColorSchemaEnum)
            mvarColorSchema = MyColorSchema
            Select Case MyColorSchema
                Case ColorSchemaEnum.ColorSchema_XP_Professional
                    ForeColor = SkinColorConstants.Blue_Control_ForeColor
                    BackColor = SkinColorConstants.BackColor_Blue2010
                Case ColorSchemaEnum.ColorSchema_XP_Default
                    BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
                    ForeColor = SkinColorConstants.Black_Control_ForeColor
                Case ColorSchemaEnum.ColorSchema_XP_Royale
                    BackColor = SkinColorConstants.BackColor_Blue2007
                    ForeColor = SkinColorConstants.Blue_Control_ForeColor

                Case ColorSchemaEnum.ColorSchema_Xp_OliveGreen
                    ForeColor = SkinColorConstants.Silver_Control_ForeColor
                    BackColor = SkinColorConstants.BackColor_Silver2007
                Case ColorSchemaEnum.ColorSchema_XP_Metallic
                    ForeColor = SkinColorConstants.Silver_Control_ForeColor
                    BackColor = SkinColorConstants.BackColor_Silver2010
                Case ColorSchemaEnum.ColorSchema_XP_Classic
                    BackColor = System.Drawing.Color.FromArgb(128, 128, 128)
                    ForeColor = SkinColorConstants.Black_Control_ForeColor
            End Select
            Return
        End Sub

#End Region

#Region " Untyped Control - Interface Implementation "

#Region " Properties "

#Region " Generic Interface Implementation "

        ''' <summary>
        ''' Gives the hosting form's tooltip component, or Nothing when the control is not on a form
        ''' or the form does not implement ISuperToolTip.
        ''' </summary>
        Public ReadOnly Property C1SuperTooltip() As C1SuperTooltip Implements ISuperToolTip.C1SuperTooltip

            Get
                Dim MyForm As Form
                Dim MyType As Type
                Dim IsNotNull As Boolean
                MyForm = FindForm()
                IsNotNull = Not MyForm Is Nothing
                If Not IsNotNull Then Return Nothing
                ' The interface is looked up on the form's type by its name before the cast, so
                ' the cast is made only when that lookup finds an interface.
                MyType = MyForm.GetType.GetInterface(GetType(ISuperToolTip).Name)
                IsNotNull = Not MyType Is Nothing AndAlso MyType.IsInterface
                If Not IsNotNull Then Return Nothing
                Return CType(MyForm, ISuperToolTip).C1SuperTooltip
            End Get

        End Property

        ''' <summary>
        ''' Reads the value from the hosting form, and gives False when there is no form or the form
        ''' does not implement ISuperToolTip.
        ''' </summary>
        Public Overloads Property ShowToolTips() As Boolean Implements ISuperToolTip.ShowToolTips

            Get
                Dim MyForm As Form
                Dim MyType As Type
                Dim IsNotNull As Boolean
                MyForm = CType(FindForm(), Form)
                IsNotNull = Not MyForm Is Nothing
                If Not IsNotNull Then Return False
                MyType = MyForm.GetType.GetInterface(GetType(ISuperToolTip).Name)
                IsNotNull = Not MyType Is Nothing AndAlso MyType.IsInterface
                If Not IsNotNull Then Return False
                Return CType(MyForm, ISuperToolTip).ShowToolTips
            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property


        ''' <summary>
        ''' Gives the hosting form's licence when the form implements ILicense; with no form, or a
        ''' form without that interface, it gives LicensedLive.
        ''' </summary>
        Public ReadOnly Property License() As LicenseEnum Implements ILicense.License
            Get
                Dim MyForm As Form
                Dim MyType As Type
                Dim IsNotNull As Boolean
                MyForm = CType(FindForm(), Form)
                IsNotNull = Not MyForm Is Nothing
                If Not IsNotNull Then Return LicenseEnum.LicensedLive
                MyType = MyForm.GetType.GetInterface(GetType(ILicense).Name)
                IsNotNull = Not MyType Is Nothing AndAlso MyType.IsInterface
                If Not IsNotNull Then Return LicenseEnum.LicensedLive
                Return CType(MyForm, ILicense).License
            End Get

        End Property

#End Region

#End Region

#End Region

    End Class

End Namespace
