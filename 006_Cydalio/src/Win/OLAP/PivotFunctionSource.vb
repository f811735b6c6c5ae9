' Shows OLAP query functions as a two-level tree of groups and their functions, and lets the user
' drag a function out of it as a copy. The tree is filled from a PivotQueryFunctionClient, which
' is either passed to CreateInstance or created on first access. Tooltips, licence and tooltip
' settings are not held by the control itself; it takes them from its host form when that form
' implements the matching interface. Colours follow the ColorSchema property, and every mouse move
' may show a tooltip for the function under the pointer.
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP
Public Class PivotFunctionSource
    Inherits TreeView
    Implements IColorSchema
    Implements ISuperToolTip
    Implements ILicense

#Region "Constructors"
    '********************************************************************************
    'Instance Specific Fields
    '********************************************************************************
    Private mvarPivotQueryFunctionClient As PivotQueryFunctionClient
    Public PopupMenu As ContextMenuStrip
    ''' <summary>
    ''' The constructor is Protected, so callers go through CreateInstance. It stores Silver as the
    ''' schema but does not apply any colours, so the control keeps its default colours until
    ''' ColorSchema is set or AdjustColorSchema is called.
    ''' </summary>
    Protected Sub New(ByVal MyImageList As ImageList, ByVal MyShowToolTips As Boolean)
        MyBase.New()
        mvarColorSchema = ColorSchemaEnum.Silver
        '********************************************************************************
        'Set up the image list and style of the nodes
        '********************************************************************************
        MyBase.ImageList = MyImageList
        MyBase.BorderStyle = BorderStyle.None
        MyBase.ItemHeight = 18
        MyBase.ShowLines = False
        '********************************************************************************
        'Sets the ToolTips Property to False otherwise the ToolTips will be really messy
        '********************************************************************************
        MyBase.ShowNodeToolTips() = False
    End Sub
    Public Shared Function CreateInstance(ByVal MyImageList As ImageList, ByVal MyShowToolTips As Boolean) As PivotFunctionSource
        Return New PivotFunctionSource(MyImageList, MyShowToolTips)
    End Function
    ''' <summary>
    ''' Sets the client before InitialiseControlState runs, so the tree is built from this client
    ''' instead of a freshly created empty one.
    ''' </summary>
    Public Shared Function CreateInstance(ByVal MyImageList As ImageList, ByVal MyShowToolTips As Boolean, ByVal MyPivotQueryFunctionClient As PivotQueryFunctionClient) As PivotFunctionSource
        Dim oFunctionSource As PivotFunctionSource
        oFunctionSource = New PivotFunctionSource(MyImageList, MyShowToolTips)
        oFunctionSource.mvarPivotQueryFunctionClient = MyPivotQueryFunctionClient
        Return oFunctionSource

    End Function
#End Region

#Region " Superstooltip Members "
    ''' <summary>
    ''' FindForm returns Nothing until the control sits on a form. GetInterface looks up the
    ''' interface by its simple name on the form's type, and only then is the form cast. With no
    ''' form, or a form without ISuperToolTip, the result is Nothing.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Common.ISuperToolTip.C1SuperTooltip
        Get
            Dim ParentForm As Form
            Dim MyInterface As System.Type
            Dim HasSuperTooltip As Boolean
            ParentForm = MyBase.FindForm
            If ParentForm IsNot Nothing Then
                MyInterface = ParentForm.GetType.GetInterface(GetType(ISuperToolTip).Name)
                HasSuperTooltip = MyInterface IsNot Nothing AndAlso _
                                   MyInterface.IsInterface
            Else
                HasSuperTooltip = False
            End If
            If ParentForm IsNot Nothing AndAlso HasSuperTooltip Then
                Return CType(ParentForm, ISuperToolTip).C1SuperTooltip
            Else
                Return Nothing
            End If

        End Get
    End Property
    ''' <summary>
    ''' Follows the same form lookup as C1SuperTooltip and falls back to False. Since the getter
    ''' always reads from the form, a value assigned through this property has no effect.
    ''' </summary>
    Public Property ShowToolTips() As Boolean Implements Common.ISuperToolTip.ShowToolTips
        Get
            Dim ParentForm As Form
            Dim MyInterface As System.Type
            Dim HasSuperTooltip As Boolean
            ParentForm = MyBase.FindForm
            If ParentForm IsNot Nothing Then
                MyInterface = ParentForm.GetType.GetInterface(GetType(ISuperToolTip).Name)
                HasSuperTooltip = MyInterface IsNot Nothing AndAlso _
                                   MyInterface.IsInterface

            Else
                HasSuperTooltip = False
            End If
            If ParentForm IsNot Nothing AndAlso HasSuperTooltip Then
                ShowToolTips = CType(ParentForm, ISuperToolTip).ShowToolTips
            Else
                ShowToolTips = False
            End If
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
#End Region

#Region " Licensing Members "
    ''' <summary>
    ''' Gives the host form's licence when the form implements ILicense, otherwise LicenseEnum.None,
    ''' for example while the control is not yet parented.
    ''' </summary>
    Public ReadOnly Property License() As LicenseEnum Implements ILicense.License
        Get
            Dim ParentForm As Form
            Dim MyInterface As System.Type
            Dim HasLicense As Boolean
            Dim MyLicense As LicenseEnum

            ParentForm = MyBase.FindForm
            If ParentForm IsNot Nothing Then
                MyInterface = ParentForm.GetType.GetInterface(GetType(ILicense).Name)
                HasLicense = MyInterface IsNot Nothing AndAlso _
                                   MyInterface.IsInterface

            Else
                HasLicense = False
            End If
            If ParentForm IsNot Nothing AndAlso HasLicense Then
                MyLicense = CType(ParentForm, ILicense).License
            Else
                MyLicense = LicenseEnum.None
            End If
            Return MyLicense
        End Get
    End Property
#End Region

#Region "Color Schema"
    ''' <summary>
    ''' Stores the schema and then switches on its integer value. Values 0 to 2 use the 2007 blue,
    ''' silver and grey colours and 3 to 5 use the 2010 ones. Any other value is still stored but
    ''' leaves the current colours unchanged.
    ''' </summary>
    Public Sub AdjustColorSchema(ByVal MyColorSchema As ColorSchemaEnum)
        mvarColorSchema = MyColorSchema
        Select Case CInt(MyColorSchema)
            Case 0
                MyBase.BackColor = SkinColorConstants.BackColor_Blue2007
                MyBase.ForeColor = SkinColorConstants.Blue_Control_ForeColor
            Case 1
                MyBase.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                MyBase.BackColor = SkinColorConstants.BackColor_Silver2007
            Case 2
                MyBase.BackColor = Color.FromArgb(128, 128, 128)
                MyBase.ForeColor = SkinColorConstants.Black_Control_ForeColor
            Case 3
                MyBase.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                MyBase.BackColor = SkinColorConstants.BackColor_Blue2010()
            Case 4
                MyBase.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                MyBase.BackColor = SkinColorConstants.BackColor_Silver2010()
            Case 5
                MyBase.BackColor = Color.FromArgb(128, 128, 128)
                MyBase.ForeColor = SkinColorConstants.Black_Control_ForeColor
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' Never returns Nothing, because a missing client is created here. This means the Nothing
    ''' check in InitialiseControlState never exits.
    ''' </summary>
    Public ReadOnly Property PivotQueryFunctionClient() As PivotQueryFunctionClient
        Get
            If mvarPivotQueryFunctionClient Is Nothing Then
                mvarPivotQueryFunctionClient = New PivotQueryFunctionClient
            End If
            Return mvarPivotQueryFunctionClient
        End Get
    End Property
    ''' <summary>
    ''' Rebuilds the tree from scratch, so it can be called again after the client's groups change.
    ''' The selection and the nodes are cleared before any check, so a missing image list or an
    ''' empty group list leaves an empty tree.
    ''' </summary>
    Public Sub InitialiseControlState()
        Dim oChildNode As TreeNode
        Dim oParentNode As TreeNode
        Dim oPivotQueryFunction As PivotQueryFunction
        If Me.IsDisposed Then Exit Sub
        If Me.DesignMode Then Exit Sub
        MyBase.SelectedNode = Nothing
        MyBase.Nodes.Clear()
        If Me.PivotQueryFunctionClient Is Nothing Then Exit Sub
        If Me.ImageList Is Nothing Then Exit Sub
        If Me.PivotQueryFunctionClient.PivotQueryFunctionGroups Is Nothing Then Exit Sub
        If Me.PivotQueryFunctionClient.PivotQueryFunctionGroups.Count <= 0 Then Exit Sub
        ' Every early exit comes before BeginUpdate, so each BeginUpdate is matched by the
        ' EndUpdate below.
        Me.BeginUpdate()
        For Each oPivotQueryFunctionGroup In Me.PivotQueryFunctionClient.PivotQueryFunctionGroups
            oParentNode = New TreeNode(oPivotQueryFunctionGroup.DisplayName, 9, 9)
            oParentNode.Tag = oPivotQueryFunctionGroup
            ' A group with no functions is still added, as a parent node with no children. For
            ' example, groups holding 3 and 0 functions give two top-level nodes, and only the
            ' first has children.
            If oPivotQueryFunctionGroup.PivotQueryFunctions.Count > 0 Then
                For Each oPivotQueryFunction In oPivotQueryFunctionGroup.PivotQueryFunctions
                    oChildNode = New TreeNode(oPivotQueryFunction.DisplayName, 96, 96)
                    ' The Tag holds the function object itself. The drag and tooltip handlers read
                    ' this Tag to tell function nodes from group nodes.
                    oChildNode.Tag = oPivotQueryFunction
                    oParentNode.Nodes.Add(oChildNode)
                Next
            End If
            MyBase.Nodes.Add(oParentNode)
        Next
        If MyBase.Nodes.Count > 0 Then
            MyBase.ExpandAll()
            MyBase.Nodes(0).EnsureVisible()
        End If
        MyBase.EndUpdate()
    End Sub

    Private mvarColorSchema As ColorSchemaEnum
    ''' <summary>
    ''' Setting the property reapplies the colours every time, even when the value has not changed.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ColorSchema = mvarColorSchema
        End Get
        Set(value As ColorSchemaEnum)
            mvarColorSchema = value
            AdjustColorSchema(mvarColorSchema)
        End Set
    End Property

    Protected Overridable Sub OnDimensionSourceItemDrag(ByVal MySender As Object, ByVal e As ItemDragEventArgs) Handles MyBase.ItemDrag
        Dim oTreeNode As TreeNode
        Dim oDataObject As DataObject
        Dim oDragDropEffects As DragDropEffects
        If e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        '********************************************************************************
        'Checking Type checks to see if the Item to be dragged is a TreeNode object...
        '********************************************************************************
        If Not e.Item.GetType Is GetType(TreeNode) Then Exit Sub

        Dim oObject As Object
        oTreeNode = CType(e.Item, TreeNode)
        oObject = oTreeNode.Tag
        Dim bAllowDrag As Boolean
        bAllowDrag = True
        ' Because bAllowDrag is True, the drag goes ahead only when the Tag's exact type is
        ' PivotQueryFunction. Group nodes carry a group object in their Tag and therefore cannot
        ' be dragged.
        If bAllowDrag <> (oObject.GetType Is GetType(PivotQueryFunction)) Then
            Exit Sub
        End If
        oDataObject = New DataObject
        oDragDropEffects = DragDropEffects.Copy
        ' The data format is keyed by the object's runtime type, so a drop target has to ask for
        ' the PivotQueryFunction type to read the dragged function.
        oDataObject.SetData(oObject.GetType, oObject)
        DoDragDrop(oDataObject, oDragDropEffects)
    End Sub

#Region "OnMouseMove"


    Private toolTipCurrentPoint As Point
    Private toolTipNode As TreeNode
    ''' <summary>
    ''' The tooltip is set up only when the pointer reaches a different node. The last node handled
    ''' is kept in toolTipNode, so further moves over the same node return early.
    ''' </summary>
    Private Sub OnDimensionSourceMouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim tempPoint As Point
        Dim tempNode As TreeNode
        Dim oObject As Object

        If Me.ShowToolTips Then
            Dim oPivotFunctionSource As PivotFunctionSource
            oPivotFunctionSource = CType(sender, PivotFunctionSource)
            Dim oSuperToolTip As C1.Win.C1SuperTooltip.C1SuperTooltip
            oSuperToolTip = oPivotFunctionSource.C1SuperTooltip

            ' Don't show tooltips if the mouse hasn't moved much 
            ' (avoids spurious tooltips during a click for eg)
            tempPoint = New Point(e.X, e.Y)
            ' Small pointer movements return before the node lookup, so no tooltip changes during
            ' a click.
            If System.Math.Abs(tempPoint.X - toolTipCurrentPoint.X) < 4 AndAlso System.Math.Abs(tempPoint.X - toolTipCurrentPoint.X) < 4 Then Exit Sub

            tempNode = oPivotFunctionSource.GetNodeAt(tempPoint.X, tempPoint.Y)
            If tempNode Is Nothing OrElse tempNode Is toolTipNode Then Exit Sub

            ' Only search the current node being hovered over 
            toolTipNode = tempNode

            ' The current tooltip is hidden before the bounds test. If the pointer is on a node's
            ' row but outside its text, the tip stays hidden until the pointer reaches another
            ' node, because toolTipNode has already been updated.
            oSuperToolTip.Hide(Me)
            If Not tempNode.Bounds.Contains(tempPoint) Then Exit Sub

            ' Get the tooltip text.
            oObject = tempNode.Tag
            If oObject Is Nothing Then Exit Sub
            Dim bIsFunction As Boolean
            bIsFunction = oObject.GetType Is GetType(PivotQueryFunction)
            If bIsFunction = True Then
                Dim oIBaseFunctionObject As IBaseFunctionObject
                ' This cast works only because PivotQueryFunction, the only type allowed through
                ' the check above, is used here as an IBaseFunctionObject.
                oIBaseFunctionObject = CType(tempNode.Tag, IBaseFunctionObject)
                Dim strTip As String
                strTip = oIBaseFunctionObject.Tooltip
                If String.IsNullOrEmpty(strTip) Then Exit Sub

                ' The tip is placed 10 pixels right of and below the pointer so it does not sit
                ' under the cursor. It is shown for 50000 milliseconds unless the next node change
                ' hides it first.
                Dim shiftedPoint As New Point(tempPoint.X + 10, tempPoint.Y + 10)
                Const toolTipTimeout As Integer = 50000
                oSuperToolTip.Show(strTip, oPivotFunctionSource, shiftedPoint, toolTipTimeout)

            End If
        End If
    End Sub

#End Region
End Class
End Namespace
