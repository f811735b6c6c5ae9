' Wraps the WinForms, file-system, reflection and solution-model operations that the
' SolutionSource tree view uses in shared Friend methods, each taking any arguments as Object and
' casting them with DirectCast before it delegates. DirectCast does no conversion, so a value of
' another runtime type throws InvalidCastException. Nothing passes the cast, so most helpers then
' fail with NullReferenceException on member access; IsEmptyText and ConcatText accept it. Every
' helper carries MethodImplOptions.NoInlining, so the JIT keeps each one as its own call frame.
' Several helpers only work in a set order: the enumerator helpers follow the For Each pattern, a
' label edit needs LabelEdit enabled before BeginEdit, and the coordinate helpers convert between
' screen and client space.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices

Partial Public Class SolutionSource
    Inherits TreeView

#Region "Helpers"

    ''' <summary>
    ''' Shows an unowned modal message box and returns the button the user pressed; text and caption
    ''' must be strings or Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowMessage(ByVal text As Object, ByVal caption As Object, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return MessageBox.Show(DirectCast(text, String), DirectCast(caption, String), buttons, icon)
    End Function

    ''' <summary>
    ''' Resets the Visual Basic Err object, so a later check of Err.Number or Err.Description no
    ''' longer sees an earlier error.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ClearError()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Returns Cursors.Default as Object, so the caller must cast it back to Cursor before
    ''' assigning it to a control.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDefaultCursor() As Object
        Return Cursors.Default
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSolutionFiles(ByVal folder As Object) As Object
        Return DirectCast(folder, Cydalio.Solutions.SolutionFolder).SolutionFiles
    End Function

    ''' <summary>
    ''' Works only when the object is a List(Of SolutionFile), such as the value GetSolutionFiles
    ''' returns; any other collection type throws InvalidCastException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSolutionFileCount(ByVal files As Object) As Integer
        Return DirectCast(files, List(Of Cydalio.Solutions.SolutionFile)).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsSolutionFileValid(ByVal file As Object) As Boolean
        Return DirectCast(file, Cydalio.Solutions.SolutionFile).IsValid
    End Function

    ''' <summary>
    ''' Reads the file's Name, while GetFileFullName reads its FullName, so the two can differ for
    ''' the same file.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSolutionFileName(ByVal file As Object) As Object
        Return DirectCast(file, Cydalio.Solutions.SolutionFile).Name
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNodeCollectionCount(ByVal nodes As Object) As Integer
        Return DirectCast(nodes, TreeNodeCollection).Count
    End Function

    ''' <summary>
    ''' Starts a manual walk of a TreeNodeCollection: call MoveNextItem and read
    ''' GetEnumeratorCurrent only while it returns True, since Current has no valid value before the
    ''' first MoveNext or after the last.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNodeEnumerator(ByVal nodes As Object) As Object
        Return DirectCast(nodes, TreeNodeCollection).GetEnumerator()
    End Function

    ''' <summary>
    ''' Current is typed as Object, so callers must cast each item to TreeNode.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEnumeratorCurrent(ByVal enumerator As Object) As Object
        Return DirectCast(enumerator, IEnumerator).Current
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFolderDisplayLocation(ByVal folder As Object) As Object
        Return DirectCast(folder, Cydalio.Solutions.SolutionFolder).DisplayLocation
    End Function

    ''' <summary>
    ''' Uses the current culture's upper-casing rules and throws if the text is Nothing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ToUpperText(ByVal text As Object) As Object
        Return DirectCast(text, String).ToUpper()
    End Function

    ''' <summary>
    ''' Compares ordinally and case-sensitively, so "Sales" and "SALES" differ unless both sides are
    ''' first passed through ToUpperText. A Nothing first argument throws, while a Nothing second
    ''' argument simply returns False.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function TextEquals(ByVal text As Object, ByVal other As Object) As Boolean
        Return DirectCast(text, String).Equals(DirectCast(other, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function MoveNextItem(ByVal enumerator As Object) As Boolean
        Return DirectCast(enumerator, IEnumerator).MoveNext()
    End Function

    ''' <summary>
    ''' The item must implement IDisposable, otherwise the cast throws InvalidCastException; it is
    ''' intended as the last step after a MoveNextItem loop ends.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub DisposeItem(ByVal item As Object)
        DirectCast(item, IDisposable).Dispose()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFileSolutionFolder(ByVal file As Object) As Object
        Return DirectCast(file, Cydalio.Solutions.SolutionFile).SolutionFolder
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFileFullName(ByVal file As Object) As Object
        Return DirectCast(file, Cydalio.Solutions.SolutionFile).FullName
    End Function

    ''' <summary>
    ''' Setting SelectedNode to Nothing clears the selection; a node from another tree is cast
    ''' without checks.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSelectedNode(ByVal tree As Object, ByVal node As Object)
        DirectCast(tree, TreeView).SelectedNode = DirectCast(node, TreeNode)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSolutionDisplayLocation(ByVal solution As Object) As Object
        Return DirectCast(solution, Cydalio.Solutions.Solution).DisplayLocation
    End Function

    ''' <summary>
    ''' Ordinal, case-sensitive substring test: an empty value returns True, and a Nothing value
    ''' makes String.Contains throw ArgumentNullException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function TextContains(ByVal text As Object, ByVal value As Object) As Boolean
        Return DirectCast(text, String).Contains(DirectCast(value, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsNodeExpanded(ByVal node As Object) As Boolean
        Return DirectCast(node, TreeNode).IsExpanded
    End Function

    ''' <summary>
    ''' Expanding a node that is already expanded changes nothing, so IsNodeExpanded is only needed
    ''' when a caller must tell the two states apart.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ExpandNode(ByVal node As Object)
        DirectCast(node, TreeNode).Expand()
    End Sub

    ''' <summary>
    ''' Index is zero-based and must lie between 0 and Count - 1 of the collection, otherwise the
    ''' indexer throws ArgumentOutOfRangeException.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNodeByIndex(ByVal nodes As Object, ByVal index As Integer) As Object
        Return DirectCast(nodes, TreeNodeCollection)(index)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNodeText(ByVal node As Object) As Object
        Return DirectCast(node, TreeNode).Text
    End Function

    ''' <summary>
    ''' Forwards the node to the instance method AddFolders, so the source object must be a
    ''' SolutionSource.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddFoldersTo(ByVal source As Object, ByVal node As Object)
        DirectCast(source, SolutionSource).AddFolders(DirectCast(node, TreeNode))
    End Sub

    ''' <summary>
    ''' Forwards the node to the instance method AddFiles in the same way.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub AddFilesTo(ByVal source As Object, ByVal node As Object)
        DirectCast(source, SolutionSource).AddFiles(DirectCast(node, TreeNode))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDataSources(ByVal client As Object) As Object
        Return DirectCast(client, Cydalio.Solutions.DataSourceClient).DataSources
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDataSourceDisplayName(ByVal dataSource As Object) As Object
        Return DirectCast(dataSource, Cydalio.Solutions.DataSource).DisplayName
    End Function

    ''' <summary>
    ''' Like GetSolutionFileCount, the object must be a List(Of DataSource), such as the value
    ''' GetDataSources returns.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDataSourceCount(ByVal dataSources As Object) As Integer
        Return DirectCast(dataSources, List(Of Cydalio.Solutions.DataSource)).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEventNode(ByVal e As Object) As Object
        Return DirectCast(e, TreeViewEventArgs).Node
    End Function

    ''' <summary>
    ''' With includeSubTrees False only direct children are counted; with True all descendants are.
    ''' For a node with 2 children that each hold 3 nodes, the results are 2 and 8.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetChildNodeCount(ByVal node As Object, ByVal includeSubTrees As Boolean) As Integer
        Return DirectCast(node, TreeNode).GetNodeCount(includeSubTrees)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CollapseNode(ByVal node As Object)
        DirectCast(node, TreeNode).Collapse()
    End Sub

    ''' <summary>
    ''' The label is Nothing when the user cancels the edit or leaves the text unchanged, so pass it
    ''' to IsEmptyText before you trim or measure it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEditLabel(ByVal e As Object) As Object
        Return DirectCast(e, NodeLabelEditEventArgs).Label
    End Function

    ''' <summary>
    ''' LabelEdit must be True before BeginNodeEdit is called, because TreeNode.BeginEdit throws
    ''' InvalidOperationException while the tree forbids label editing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetLabelEdit(ByVal tree As Object, ByVal value As Boolean)
        DirectCast(tree, TreeView).LabelEdit = value
    End Sub

    ''' <summary>
    ''' The one string test here that accepts Nothing and returns True for it as well as for "".
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsEmptyText(ByVal text As Object) As Boolean
        Return String.IsNullOrEmpty(DirectCast(text, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTextLength(ByVal text As Object) As Integer
        Return DirectCast(text, String).Length
    End Function

    ''' <summary>
    ''' Removes leading and trailing white space, so "  Q1 " becomes "Q1" and GetTextLength then
    ''' gives 2; an all-blank label trims to "" and length 0.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function TrimText(ByVal text As Object) As Object
        Return DirectCast(text, String).Trim()
    End Function

    ''' <summary>
    ''' Setting CancelEdit to True in an AfterLabelEdit handler discards the typed text and keeps
    ''' the node's previous label.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetCancelEdit(ByVal e As Object, ByVal value As Boolean)
        DirectCast(e, NodeLabelEditEventArgs).CancelEdit = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetEditNode(ByVal e As Object) As Object
        Return DirectCast(e, NodeLabelEditEventArgs).Node
    End Function

    ''' <summary>
    ''' Puts the node's label into edit mode; see SetLabelEdit for the precondition.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub BeginNodeEdit(ByVal node As Object)
        DirectCast(node, TreeNode).BeginEdit()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDataSourceClient(ByVal dataSource As Object) As Object
        Return DirectCast(dataSource, Cydalio.Solutions.DataSource).DataSourceClient
    End Function

    ''' <summary>
    ''' With cancel True the edited text is dropped, and with False it is committed and the
    ''' label-edit events fire.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub EndNodeEdit(ByVal node As Object, ByVal cancel As Boolean)
        DirectCast(node, TreeNode).EndEdit(cancel)
    End Sub

    ''' <summary>
    ''' TreeViewCancelEventArgs comes from the Before* tree events, where the action on this node
    ''' can still be cancelled.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCancelEventNode(ByVal e As Object) As Object
        Return DirectCast(e, TreeViewCancelEventArgs).Node
    End Function

    ''' <summary>
    ''' Returns the folder type enumeration directly rather than as Object, so callers can compare
    ''' it without a cast.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFolderType(ByVal folder As Object) As Cydalio.Solutions.SolutionFolderType
        Return DirectCast(folder, Cydalio.Solutions.SolutionFolder).Type
    End Function

    ''' <summary>
    ''' ItemDragEventArgs reports which mouse button started the drag, letting a caller start a drag
    ''' only for a chosen button.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDragButton(ByVal e As Object) As MouseButtons
        Return DirectCast(e, ItemDragEventArgs).Button
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDragItem(ByVal e As Object) As Object
        Return DirectCast(e, ItemDragEventArgs).Item
    End Function

    ''' <summary>
    ''' DataObject.SetData with a Type stores the value under that type's full name, so the drop
    ''' target must ask for the same type to get it back.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetObjectData(ByVal data As Object, ByVal format As Type, ByVal value As Object)
        DirectCast(data, DataObject).SetData(format, value)
    End Sub

    ''' <summary>
    ''' DoDragDrop blocks until the drop finishes or is cancelled, and it returns the effect the
    ''' target actually performed, or None.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function StartDragDrop(ByVal control As Object, ByVal data As Object, ByVal allowedEffects As DragDropEffects) As DragDropEffects
        Return DirectCast(control, Control).DoDragDrop(data, allowedEffects)
    End Function

    ''' <summary>
    ''' X and Y are client coordinates of the tree; the result is Nothing when no node lies at that
    ''' point.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNodeAtPosition(ByVal tree As Object, ByVal x As Integer, ByVal y As Integer) As Object
        Return DirectCast(tree, TreeView).GetNodeAt(x, y)
    End Function

    ''' <summary>
    ''' Bounds are in tree client coordinates and cover the node's label only, not its indent or
    ''' expander.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetNodeBounds(ByVal node As Object) As Rectangle
        Return DirectCast(node, TreeNode).Bounds
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetShowToolTips(ByVal source As Object) As Boolean
        Return DirectCast(source, SolutionSource).ShowToolTips
    End Function

    ''' <summary>
    ''' Mouse X and Y are relative to the control that raised the event, the same space
    ''' GetNodeAtPosition expects.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMouseX(ByVal e As Object) As Integer
        Return DirectCast(e, MouseEventArgs).X
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMouseY(ByVal e As Object) As Integer
        Return DirectCast(e, MouseEventArgs).Y
    End Function

    ''' <summary>
    ''' Reads the instance's C1SuperTooltip member, which HideSuperTooltip and ShowSuperTooltip then
    ''' act on.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSuperTooltip(ByVal source As Object) As Object
        Return DirectCast(source, SolutionSource).C1SuperTooltip
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub HideSuperTooltip(ByVal tooltip As Object, ByVal control As Object)
        DirectCast(tooltip, C1.Win.C1SuperTooltip.C1SuperTooltip).Hide(DirectCast(control, Control))
    End Sub

    ''' <summary>
    ''' Works for any reflection MemberInfo, such as a field, property or method.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMemberName(ByVal member As Object) As Object
        Return DirectCast(member, MemberInfo).Name
    End Function

    ''' <summary>
    ''' The item must implement IToolTip, otherwise the cast throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetShortTooltip(ByVal item As Object) As Object
        Return DirectCast(item, Cydalio.Common.IToolTip).ShortTooltip
    End Function

    ''' <summary>
    ''' Control.MousePosition is in screen coordinates; pass it through ToClient before comparing it
    ''' with node bounds. If the tree's client origin sits at screen (100, 200) and the mouse is at
    ''' (150, 260), ToClient gives (50, 60).
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMousePosition() As Point
        Return Control.MousePosition
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ToClient(ByVal control As Object, ByVal p As Point) As Point
        Return DirectCast(control, Control).PointToClient(p)
    End Function


    ''' <summary>
    ''' Shows the tooltip text for the control at the given location, passing the duration straight
    ''' to C1SuperTooltip.Show.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ShowSuperTooltip(ByVal tooltip As Object, ByVal text As Object, ByVal control As Object, ByVal location As Point, ByVal duration As Integer)
        DirectCast(tooltip, C1.Win.C1SuperTooltip.C1SuperTooltip).Show(DirectCast(text, String), DirectCast(control, Control), location, duration)
    End Sub

    ''' <summary>
    ''' Returns the localized ELEMENT_SOLUTION text from the PowerPanels resources as Object; the
    ''' other Get…ElementText helpers below read their own keys the same way.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSolutionElementText() As Object
        Return My.Resources.PowerPanels.ELEMENT_SOLUTION
    End Function

    ''' <summary>
    ''' Calls the Visual Basic Replace function: start is 1-based and the result begins at that
    ''' position, count -1 replaces every match, and CompareMethod.Text ignores case.
    ''' Replace("abcabc", "b", "X", 1, -1) gives "aXcaXc", while start 3 gives "caXc".
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ReplaceString(ByVal expression As Object, ByVal find As Object, ByVal replacement As Object, ByVal start As Integer, ByVal count As Integer, ByVal compare As CompareMethod) As Object
        Return Replace(DirectCast(expression, String), DirectCast(find, String), DirectCast(replacement, String), start, count, compare)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLocationElementText() As Object
        Return My.Resources.PowerPanels.ELEMENT_LOCATION
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetServerElementText() As Object
        Return My.Resources.PowerPanels.ELEMENT_SERVER
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDatabaseElementText() As Object
        Return My.Resources.PowerPanels.ELEMENT_DATABASE
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCubeElementText() As Object
        Return My.Resources.PowerPanels.ELEMENT_CUBE
    End Function

    ''' <summary>
    ''' TreeNodeMouseClickEventArgs derives from MouseEventArgs, so the same event object can also
    ''' be passed to GetMouseButton, GetMouseX and GetMouseY.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetClickedNode(ByVal e As Object) As Object
        Return DirectCast(e, TreeNodeMouseClickEventArgs).Node
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMouseButton(ByVal e As Object) As MouseButtons
        Return DirectCast(e, MouseEventArgs).Button
    End Function

    ''' <summary>
    ''' Passes the menu object unchanged to the instance method PrepareContextMenu; it displays
    ''' nothing on its own.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ShowContextMenu(ByVal source As Object, ByVal menu As Object)
        DirectCast(source, SolutionSource).PrepareContextMenu(menu)
    End Sub

    ''' <summary>
    ''' ToolStripDropDown.Show(Point) expects screen coordinates, so a client point such as a
    ''' mouse-click location goes through ToScreen before ShowDropDown.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ToScreen(ByVal control As Object, ByVal p As Point) As Point
        Return DirectCast(control, Control).PointToScreen(p)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub ShowDropDown(ByVal dropDown As Object, ByVal location As Point)
        DirectCast(dropDown, ToolStripDropDown).Show(location)
    End Sub

    ''' <summary>
    ''' The item must implement IColorSchema; the enumeration value is returned unboxed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorSchema(ByVal item As Object) As Cydalio.Common.Constants.ColorSchemaEnum
        Return DirectCast(item, Cydalio.Common.IColorSchema).ColorSchema
    End Function

    ''' <summary>
    ''' Shows the form modally without an owner; ShowFormDialogOwned ties it to an owner window
    ''' instead.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowFormDialog(ByVal form As Object) As DialogResult
        Return DirectCast(form, Form).ShowDialog()
    End Function

    ''' <summary>
    ''' Reads DialogOk from the open-solution dialog, next to the ItemLocation read by
    ''' GetOpenSolutionLocation.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsOpenSolutionOk(ByVal dialog As Object) As Boolean
        Return DirectCast(dialog, DialogOpenSolution).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetOpenSolutionLocation(ByVal dialog As Object) As Object
        Return DirectCast(dialog, DialogOpenSolution).ItemLocation
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSolutionClient(ByVal source As Object) As Object
        Return DirectCast(source, SolutionSource).SolutionClient
    End Function

    ''' <summary>
    ''' Looks up a solution through the Solutions collection's string indexer, using the path as the
    ''' key.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSolutionByPath(ByVal solutions As Object, ByVal path As Object) As Object
        Return DirectCast(solutions, Cydalio.Solutions.Solutions)(DirectCast(path, String))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsSolutionValid(ByVal solution As Object) As Boolean
        Return DirectCast(solution, Cydalio.Solutions.Solution).IsValid
    End Function

    ''' <summary>
    ''' Reads the Description of any error info derived from VirtualErrorInfoBase.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetErrorDescription(ByVal errorInfo As Object) As Object
        Return DirectCast(errorInfo, Cydalio.Common.ErrorInfo.VirtualErrorInfoBase).Description
    End Function

    ''' <summary>
    ''' Shows a message box that is modal to the given owner window, which must implement
    ''' IWin32Window.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowOwnedMessage(ByVal owner As Object, ByVal text As Object, ByVal caption As Object, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        Return MessageBox.Show(DirectCast(owner, IWin32Window), DirectCast(text, String), DirectCast(caption, String), buttons, icon)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetBrowserDescription(ByVal dialog As Object, ByVal description As Object)
        DirectCast(dialog, FolderBrowserDialog).Description = DirectCast(description, String)
    End Sub

    ''' <summary>
    ''' Works for any CommonDialog, such as FolderBrowserDialog, and returns OK or Cancel from the
    ''' user's choice.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowCommonDialog(ByVal dialog As Object) As DialogResult
        Return DirectCast(dialog, CommonDialog).ShowDialog()
    End Function

    ''' <summary>
    ''' SelectedPath holds the folder the user picked once ShowCommonDialog has returned OK.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBrowserSelectedPath(ByVal dialog As Object) As Object
        Return DirectCast(dialog, FolderBrowserDialog).SelectedPath
    End Function

    ''' <summary>
    ''' Passes the client, path and create flag straight to Solution.CreateInstance and returns the
    ''' new instance as Object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CreateSolution(ByVal client As Object, ByVal path As Object, ByVal create As Boolean) As Object
        Return Cydalio.Solutions.Solution.CreateInstance(DirectCast(client, Cydalio.Solutions.SolutionClient), DirectCast(path, String), create)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMenuItemTag(ByVal item As Object) As Object
        Return DirectCast(item, ToolStripItem).Tag
    End Function

    ''' <summary>
    ''' The &amp; operator treats Nothing as an empty string, so ("a", Nothing, "c") yields "ac"
    ''' rather than throwing.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ConcatText(ByVal first As Object, ByVal second As Object, ByVal third As Object) As Object
        Return DirectCast(first, String) & DirectCast(second, String) & DirectCast(third, String)
    End Function

    ''' <summary>
    ''' Like ShowMessage, but also chooses which button has focus when the box opens.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowMessageWithDefault(ByVal text As Object, ByVal caption As Object, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon, ByVal defaultButton As MessageBoxDefaultButton) As DialogResult
        Return MessageBox.Show(DirectCast(text, String), DirectCast(caption, String), buttons, icon, defaultButton)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ShowFormDialogOwned(ByVal form As Object, ByVal owner As Object) As DialogResult
        Return DirectCast(form, Form).ShowDialog(DirectCast(owner, IWin32Window))
    End Function

    ''' <summary>
    ''' Reads DialogOk from a FormScanDataSourceObjects form after it has been shown.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsScanOk(ByVal form As Object) As Boolean
        Return DirectCast(form, FormScanDataSourceObjects).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetDataSourceCube(ByVal dataSource As Object) As Object
        Return DirectCast(dataSource, Cydalio.Solutions.DataSource).Cube
    End Function

    ''' <summary>
    ''' Chains with GetDataSourceCube to go from a data source to the OLAP server behind its cube.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCubeServer(ByVal cube As Object) As Object
        Return DirectCast(cube, Cydalio.Connectors.Olap.Cube).Server
    End Function

    ''' <summary>
    ''' Passes the Boolean straight to Server.Disconnect.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub DisconnectServer(ByVal server As Object, ByVal value As Boolean)
        DirectCast(server, Cydalio.Connectors.Olap.Server).Disconnect(value)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub DisconnectDataSource(ByVal dataSource As Object)
        DirectCast(dataSource, Cydalio.Solutions.DataSource).Disconnect()
    End Sub


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFolderSolution(ByVal folder As Object) As Object
        Return DirectCast(folder, Cydalio.Solutions.SolutionFolder).Solution
    End Function

    ''' <summary>
    ''' DialogOk and ItemLocation of DialogFolder are read by this helper and the next one.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsFolderDialogOk(ByVal dialog As Object) As Boolean
        Return DirectCast(dialog, DialogFolder).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetFolderDialogLocation(ByVal dialog As Object) As Object
        Return DirectCast(dialog, DialogFolder).ItemLocation
    End Function

    ''' <summary>
    ''' Returns Nothing when the tree has no selected node.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSelectedNode(ByVal tree As Object) As Object
        Return DirectCast(tree, TreeView).SelectedNode
    End Function

    ''' <summary>
    ''' The cube-connection dialog and FormSQLConnection each pair a DialogOk flag with a
    ''' DataSource, read through the helpers below.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsCubeConnectionOk(ByVal dialog As Object) As Boolean
        Return DirectCast(dialog, Cydalio.Win.Connection.DialogCubeConnection).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCubeConnectionDataSource(ByVal dialog As Object) As Object
        Return DirectCast(dialog, Cydalio.Win.Connection.DialogCubeConnection).DataSource
    End Function

    ''' <summary>
    ''' Runs the instance's InitialiseDataSources, so the source must be a SolutionSource.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub InitialiseDataSourcesOf(ByVal source As Object)
        DirectCast(source, SolutionSource).InitialiseDataSources()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsSqlConnectionOk(ByVal form As Object) As Boolean
        Return DirectCast(form, Cydalio.Win.Connection.FormSQLConnection).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSqlConnectionDataSource(ByVal form As Object) As Object
        Return DirectCast(form, Cydalio.Win.Connection.FormSQLConnection).DataSource
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RefreshFolder(ByVal folder As Object)
        DirectCast(folder, Cydalio.Solutions.SolutionFolder).Refresh()
    End Sub

    ''' <summary>
    ''' Detaches the node, together with its whole subtree, from its tree.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveNode(ByVal node As Object)
        DirectCast(node, TreeNode).Remove()
    End Sub

    ''' <summary>
    ''' With recursive False, Directory.Delete throws IOException when the directory still holds
    ''' files or subdirectories.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub DeleteDirectory(ByVal path As Object, ByVal recursive As Boolean)
        Directory.Delete(DirectCast(path, String), recursive)
    End Sub

    ''' <summary>
    ''' File.Delete raises no error when the file does not exist, but it throws when the file is in
    ''' use or read-only.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub DeleteFile(ByVal path As Object)
        File.Delete(DirectCast(path, String))
    End Sub

    ''' <summary>
    ''' Sets ShowToolTips on a DialogSelectDataSource before it is shown.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetSelectDataSourceToolTips(ByVal dialog As Object, ByVal value As Boolean)
        DirectCast(dialog, Cydalio.Win.Connection.DialogSelectDataSource).ShowToolTips = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function IsSelectDataSourceOk(ByVal dialog As Object) As Boolean
        Return DirectCast(dialog, Cydalio.Win.Connection.DialogSelectDataSource).DialogOk
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSelectedDataSource(ByVal dialog As Object) As Object
        Return DirectCast(dialog, Cydalio.Win.Connection.DialogSelectDataSource).DataSource
    End Function

    ''' <summary>
    ''' Casts the data source to Cydalio.Solutions.DataSource and hands it to the instance's
    ''' CreateOlapQuery.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CreateOlapQueryFor(ByVal source As Object, ByVal dataSource As Object)
        DirectCast(source, SolutionSource).CreateOlapQuery(DirectCast(dataSource, Cydalio.Solutions.DataSource))
    End Sub

#End Region

End Class
