' Wraps single member accesses on tree-view, control and OLAP objects in shared helpers that take
' Object arguments, cast them to the expected type, and then read, set or call one member. The
' helpers cover the dialog's member tree (expanding, collapsing, selecting, checking and clearing
' nodes), the chain from hierarchy to cube to measures, the setup of calculated and CV members,
' and the functions form. They keep no state, so callers chain them: the hierarchy from
' GetDialogHierarchy feeds GetHierarchyCube, whose cube feeds GetMeasureLevel. A wrong runtime
' type throws InvalidCastException at the cast, while Nothing passes the cast and fails on the
' member access.
Imports System.Runtime.CompilerServices

Namespace Win.OLAP.Source
Partial Public Class DialogSelectFilterMembers
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements Cydalio.Common.IColorSchema

#Region "Helpers"

	''' <summary>
	''' NoInlining stops the runtime from folding this helper into its caller, so each call stays a
	''' distinct stack frame; every helper in this region carries the same attribute.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub CollapseNode(a As Object)
		CType(a, TreeNode).Collapse()
	End Sub

	''' <summary>
	''' Works for any TreeView Before* event that passes TreeViewCancelEventArgs; the node comes
	''' back as Object and must be cast again by the caller.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCancelEventNode(a As Object) As Object
		Return CType(a, TreeViewCancelEventArgs).Node
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetNodeCount(a As Object) As Integer
		Return CType(a, TreeNodeCollection).Count
	End Function

	''' <summary>
	''' Clearing a collection also drops every child below those nodes, so a rebuild has to refill
	''' the whole branch.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub ClearNodes(a As Object)
		CType(a, TreeNodeCollection).Clear()
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMouseClickNode(a As Object) As Object
		Return CType(a, TreeNodeMouseClickEventArgs).Node
	End Function

	''' <summary>
	''' Assigning a node raises the TreeView's BeforeSelect and AfterSelect events; passing Nothing
	''' clears the selection.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetSelectedNode(a As Object, b As Object)
		CType(a, TreeView).SelectedNode = CType(b, TreeNode)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetControlVisible(a As Object, b As Boolean)
		CType(a, Control).Visible = b
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetHierarchyLevels(a As Object) As Object
		Return CType(a, Cydalio.Connectors.Olap.Hierarchy).Levels
	End Function

	''' <summary>
	''' Pairs with GetHierarchyLevels and only succeeds if the Levels value it returned is a List(Of
	''' Level) at runtime.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetLevelCount(a As Object) As Integer
		Return CType(a, List(Of Cydalio.Connectors.Olap.Level)).Count
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetTreeImageList(a As Object, b As Object)
		CType(a, TreeView).ImageList = CType(b, ImageList)
	End Sub

	''' <summary>
	''' Uses the culture-sensitive String.StartsWith overload; a non-string first argument is
	''' converted by CStr (12 becomes "12"), and Nothing as the prefix throws ArgumentNullException.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function StringStartsWith(a As Object, b As Object) As Boolean
		Return CStr(a).StartsWith(CStr(b))
	End Function

	''' <summary>
	''' Expanding raises BeforeExpand, so a handler that cancels that event leaves the node
	''' collapsed.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub ExpandNode(a As Object)
		CType(a, TreeNode).Expand()
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetDialogHierarchy(a As Object) As Object
		Return CType(a, DialogSelectFilterMembers).Hierarchy
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetIsMeasureHierarchy(a As Object) As Boolean
		Return CType(a, Cydalio.Connectors.Olap.Hierarchy).IsMeasureHierarchy
	End Function

	''' <summary>
	''' The Boolean is passed through unchanged; its meaning is decided by
	''' Hierarchy.CalculatedMembers.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCalculatedMembers(a As Object, b As Boolean) As Object
		Return CType(a, Cydalio.Connectors.Olap.Hierarchy).CalculatedMembers(b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetObjectName(a As Object) As Object
		Return CType(a, Cydalio.Connectors.Olap.BaseObject).Name
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetHierarchyCube(a As Object) As Object
		Return CType(a, Cydalio.Connectors.Olap.Hierarchy).Cube
	End Function

	''' <summary>
	''' Step in the measure chain: the cube's measure level feeds GetUserMeasureGroups, each group
	''' feeds GetMeasures, and each measure feeds GetMeasureExpression.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMeasureLevel(a As Object) As Object
		Return CType(a, Cydalio.Connectors.Olap.Cube).MeasureLevel
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetUserMeasureGroups(a As Object, b As Boolean) As Object
		Return CType(a, Cydalio.Connectors.Olap.Level).UserMeasureGroups(b)
	End Function

	''' <summary>
	''' Succeeds only if GetUserMeasureGroups produced a List(Of MeasureGroup); the same holds for
	''' GetMeasureCount with the result of GetMeasures.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMeasureGroupCount(a As Object) As Integer
		Return CType(a, List(Of Cydalio.Connectors.Olap.MeasureGroup)).Count
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMeasures(a As Object, b As Boolean) As Object
		Return CType(a, Cydalio.Connectors.Olap.MeasureGroup).Measures(b)
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMeasureCount(a As Object) As Integer
		Return CType(a, List(Of Cydalio.Connectors.Olap.Measure)).Count
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMeasureExpression(a As Object) As Object
		Return CType(a, Cydalio.Connectors.Olap.Measure).Expression
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetCalculatedExpression(a As Object, b As Object)
		CType(a, Cydalio.Connectors.Olap.CalculatedMember).Expression = CStr(b)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetObjectName(a As Object, b As Object)
		CType(a, Cydalio.Connectors.Olap.BaseObject).Name = CStr(b)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetObjectUniqueName(a As Object, b As Object)
		CType(a, Cydalio.Connectors.Olap.BaseObject).UniqueName = CStr(b)
	End Sub

	''' <summary>
	''' Stores the object as given, with no cast, so its type is whatever the caller built.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetSearchConditions(a As Object, b As Object)
		CType(a, Cydalio.Connectors.Olap.CVMember).SearchConditions = b
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCVMemberUniqueName(a As Object) As Object
		Return CType(a, Cydalio.Connectors.Olap.CVMember).UniqueName
	End Function

	''' <summary>
	''' String.Concat treats Nothing as empty, so "[A]", Nothing, ".", "[B]" yields "[A].[B]"
	''' instead of failing.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function ConcatStrings(a As Object, b As Object, c As Object, d As Object) As Object
		Return String.Concat(CStr(a), CStr(b), CStr(c), CStr(d))
	End Function

	''' <summary>
	''' Hands the text to the shared OptimizeMdxCommand routine and returns its result untouched as
	''' Object.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function OptimizeMdx(a As Object) As Object
		Return Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(CStr(a))
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCubeMembers(a As Object, b As Object, c As Object) As Object
		Return CType(a, Cydalio.Connectors.Olap.Cube).Members(CType(b, Cydalio.Connectors.Olap.Hierarchy), CStr(c))
	End Function

	''' <summary>
	''' Forwards to the instance Initialize, passing the toolbar flag straight through.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub InitializeDialog(a As Object, MyShowToolbar As Boolean)
		CType(a, DialogSelectFilterMembers).Initialize(MyShowToolbar)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetCVInnerFunction(a As Object) As Object
		Return CType(a, Cydalio.OlapParser.ParserFunction).GetCVInnerFunction()
	End Function

	''' <summary>
	''' Pairs with GetCVInnerFunction; the value read from the parser function must be a
	''' CVInnerFunction, or the cast throws.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetCVInnerFunction(a As Object, b As Object)
		CType(a, Cydalio.Connectors.Olap.CVMember).CVInnerFunction = CType(b, Cydalio.Connectors.Olap.CVInnerFunction)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetFunctionalOption(a As Object, b As Cydalio.Olap.Data.MemberOption)
		CType(a, Cydalio.Connectors.Olap.CVMember).FunctionalOption = b
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetFunctionsImageList(a As Object, b As Object)
		CType(a, FormFunctions).ImageList16 = CType(b, ImageList)
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetFunctionsDialogOk(a As Object) As Boolean
		Return CType(a, FormFunctions).DialogOk
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetParserFunction(a As Object) As Object
		Return CType(a, FormFunctions).ParserFunction
	End Function

	''' <summary>
	''' EnsureVisible expands collapsed ancestors and scrolls the tree so that the node is on
	''' screen.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub EnsureNodeVisible(a As Object)
		CType(a, TreeNode).EnsureVisible()
	End Sub

	''' <summary>
	''' Forwards to the instance ShowCheckedNode on the given dialog, casting the collection first.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub ShowCheckedNodeOf(a As Object, b As Object)
		CType(a, DialogSelectFilterMembers).ShowCheckedNode(CType(b, TreeNodeCollection))
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMemberLevelDepth(a As Object) As Integer
		Return CType(a, Cydalio.Connectors.Olap.Member).LevelDepth
	End Function

	''' <summary>
	''' Ordinal, case-sensitive comparison: "Abc" and "abc" differ; a Nothing second argument gives
	''' False, while a Nothing first argument throws.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function StringEquals(a As Object, b As Object) As Boolean
		Return CStr(a).Equals(CStr(b))
	End Function

	''' <summary>
	''' Setting Checked raises BeforeCheck and AfterCheck on the TreeView, so check handlers run for
	''' programmatic changes too.
	''' </summary>
	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Sub SetNodeChecked(a As Object, b As Boolean)
		CType(a, TreeNode).Checked = b
	End Sub

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function GetMemberLevel(a As Object) As Object
		Return CType(a, Cydalio.Connectors.Olap.Member).Level
	End Function

	<MethodImpl(MethodImplOptions.NoInlining)>
	Friend Shared Function IsNodeExpanded(a As Object) As Boolean
		Return CType(a, TreeNode).IsExpanded
	End Function

#End Region

End Class
End Namespace
