' Gives the rest of the DataRankAnalysis control thin shared wrappers that take an untyped Object,
' cast it with DirectCast to the real list-view, cube-metadata, array or interface type, and do
' exactly one read, write or call. Every wrapper is marked NoInlining, so the JIT keeps it as a
' separate call instead of folding it into its caller. Because DirectCast never converts, a wrong
' runtime type throws InvalidCastException. Nothing passes the cast but then fails on the member
' access with NullReferenceException. The item helpers are meant to be combined around BeginUpdate
' and EndUpdate calls when rows are added, moved or removed.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Command
Imports Cydalio.OlapParser


Partial Public Class DataRankAnalysis
    Inherits ListView
    Implements ISuperToolTip, IColorSchema, ILicense

#Region "Helpers"

    ''' <summary>
    ''' The cast needs exactly List(Of ParserObject); a list declared with a derived element type or
    ''' an array of ParserObject is a different type and throws instead of being counted.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetParserObjectCount(ByVal list As Object) As Integer
        Return DirectCast(list, List(Of ParserObject)).Count
    End Function


    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLevelDepth(ByVal aLevel As Object) As Integer
        Return DirectCast(aLevel, Level).Depth
    End Function

    ''' <summary>
    ''' Only forwards the depth to the shared icon helper, so the mapping from depth to image index
    ''' lives in one place, and callers typically pass the result of GetLevelDepth.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLevelIconIndex(ByVal depth As Integer) As Integer
        Return Constants.IconHelper.GetLevelIconIndex(depth)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetItemImageIndex(ByVal item As Object, ByVal index As Integer)
        DirectCast(item, ListViewItem).ImageIndex = index
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBaseObjectCaption(ByVal obj As Object) As Object
        Return DirectCast(obj, BaseObject).Caption
    End Function

    ''' <summary>
    ''' Text must already be a String or Nothing; an Integer such as 5 throws instead of becoming
    ''' "5", because DirectCast performs no conversion.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetItemText(ByVal item As Object, ByVal text As Object)
        DirectCast(item, ListViewItem).Text = DirectCast(text, String)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetItemTag(ByVal item As Object, ByVal tag As Object)
        DirectCast(item, ListViewItem).Tag = tag
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetItemChecked(ByVal item As Object, ByVal value As Boolean)
        DirectCast(item, ListViewItem).Checked = value
    End Sub

    ''' <summary>
    ''' Returns the ListViewItem that was added, typed as Object, so callers can keep setting tag,
    ''' text or image on the same instance.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function AddListItem(ByVal collection As Object, ByVal item As Object) As Object
        Return DirectCast(collection, ListView.ListViewItemCollection).Add(DirectCast(item, ListViewItem))
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMemberCaption(ByVal member As Object) As Object
        Return DirectCast(member, CVMember).Caption
    End Function

    ''' <summary>
    ''' The three caption getters are separate because each cast accepts only its own member type or
    ''' a type derived from it; a caller must pick the one that matches the object it holds.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeMemberCaption(ByVal member As Object) As Object
        Return DirectCast(member, CVRangeMember).Caption
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTimeMemberCaption(ByVal member As Object) As Object
        Return DirectCast(member, CVTimeMember).Caption
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBaseObjectName(ByVal obj As Object) As Object
        Return DirectCast(obj, BaseObject).Name
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLevelDimension(ByVal aLevel As Object) As Object
        Return DirectCast(aLevel, Level).Dimension
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHierarchyDimension(ByVal aHierarchy As Object) As Object
        Return DirectCast(aHierarchy, Hierarchy).Dimension
    End Function

    ''' <summary>
    ''' As with the captions, each Level getter casts to one specific source type, so the caller
    ''' must already know which kind of member or measure it has.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetRangeMemberLevel(ByVal member As Object) As Object
        Return DirectCast(member, CVRangeMember).Level
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetTimeMemberLevel(ByVal member As Object) As Object
        Return DirectCast(member, CVTimeMember).Level
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetCalculatedMemberLevel(ByVal member As Object) As Object
        Return DirectCast(member, CalculatedMember).Level
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetMeasureLevel(ByVal aMeasure As Object) As Object
        Return DirectCast(aMeasure, Measure).Level
    End Function

    ''' <summary>
    ''' Dimension is zero-based and must be less than the array's rank; for an array declared Dim
    ''' a(4), the lower bound is 0 and GetArrayUpperBound gives 4.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetArrayLowerBound(ByVal arr As Object, ByVal dimension As Integer) As Integer
        Return DirectCast(arr, Array).GetLowerBound(dimension)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetArrayUpperBound(ByVal arr As Object, ByVal dimension As Integer) As Integer
        Return DirectCast(arr, Array).GetUpperBound(dimension)
    End Function

    ''' <summary>
    ''' Suspends repainting of the list until the matching CallEndUpdate; every call here must be
    ''' paired with one there, so bulk edits are drawn once.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallBeginUpdate(ByVal list As Object)
        DirectCast(list, ListView).BeginUpdate()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSelectedItems(ByVal list As Object) As Object
        Return DirectCast(list, ListView).SelectedItems
    End Function

    ''' <summary>
    ''' Counting the selection first lets callers skip work when nothing is selected, since
    ''' GetSelectedItem needs an index from 0 to Count minus 1.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSelectedItemCount(ByVal collection As Object) As Integer
        Return DirectCast(collection, ListView.SelectedListViewItemCollection).Count
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSelectedItemsEnumerator(ByVal collection As Object) As Object
        Return DirectCast(collection, ListView.SelectedListViewItemCollection).GetEnumerator()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub RemoveListItem(ByVal collection As Object, ByVal item As Object)
        DirectCast(collection, ListView.ListViewItemCollection).Remove(DirectCast(item, ListViewItem))
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallEndUpdate(ByVal list As Object)
        DirectCast(list, ListView).EndUpdate()
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetItemSelected(ByVal item As Object, ByVal value As Boolean)
        DirectCast(item, ListViewItem).Selected = value
    End Sub

    ''' <summary>
    ''' Casts to DataRankAnalysis rather than ListView, so only this control or a subclass is
    ''' accepted and the move logic runs on that instance.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub CallMoveUpDown(ByVal control As Object, ByVal MoveUp As Boolean)
        DirectCast(control, DataRankAnalysis).MoveUpDown(MoveUp)
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSelectedItem(ByVal collection As Object, ByVal index As Integer) As Object
        Return DirectCast(collection, ListView.SelectedListViewItemCollection)(index)
    End Function

    ''' <summary>
    ''' The clone belongs to no list, so it can be passed to InsertListItem while the original is
    ''' still present; removing the original with RemoveListItem then completes a move.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CloneItem(ByVal item As Object) As Object
        Return DirectCast(item, ListViewItem).Clone()
    End Function

    ''' <summary>
    ''' Index may range from 0 to the current item count, where the count appends at the end;
    ''' anything outside that range throws.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function InsertListItem(ByVal collection As Object, ByVal index As Integer, ByVal item As Object) As Object
        Return DirectCast(collection, ListView.ListViewItemCollection).Insert(index, DirectCast(item, ListViewItem))
    End Function

    ''' <summary>
    ''' Reads the schema from a DataRankAnalysis instance, so callers can choose which of the skin
    ''' back and fore color getters below to apply through SetListBackColor and SetListForeColor.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetColorSchemaOf(ByVal control As Object) As Constants.ColorSchemaEnum
        Return DirectCast(control, DataRankAnalysis).ColorSchema
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorBlue2007() As Color
        Return Constants.SkinColorConstants.BackColor_Blue2007()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetListBackColor(ByVal list As Object, ByVal value As Color)
        DirectCast(list, ListView).BackColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBlueRootForeColor() As Color
        Return Constants.SkinColorConstants.SANode_Blue_Root_ForeColor()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Sub SetListForeColor(ByVal list As Object, ByVal value As Color)
        DirectCast(list, ListView).ForeColor = value
    End Sub

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSilverRootForeColor() As Color
        Return Constants.SkinColorConstants.SANode_Silver_Root_ForeColor()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorSilver2007() As Color
        Return Constants.SkinColorConstants.BackColor_Silver2007()
    End Function

    ''' <summary>
    ''' Each component must lie between 0 and 255 or the call throws; alpha is always 255, so the
    ''' color is fully opaque, for example (255, 255, 255) equals white.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function ColorFromRgb(ByVal red As Integer, ByVal green As Integer, ByVal blue As Integer) As Color
        Return Color.FromArgb(red, green, blue)
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetWhiteColor() As Color
        Return Color.White
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorBlue2010() As Color
        Return Constants.SkinColorConstants.BackColor_Blue2010()
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetBackColorSilver2010() As Color
        Return Constants.SkinColorConstants.BackColor_Silver2010()
    End Function

    ''' <summary>
    ''' Gives the server-side metadata object behind a parsed item, which callers can then pass to
    ''' the Level, Hierarchy or caption getters once they know its type.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetServerObject(ByVal parserObj As Object) As Object
        Return DirectCast(parserObj, ParserObject).ServerObject
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetHierarchyOrigin(ByVal aHierarchy As Object) As HierarchyOriginEnum
        Return DirectCast(aHierarchy, Hierarchy).HierarchyOrigin
    End Function

    ''' <summary>
    ''' Returns Nothing when the control is not yet placed on a form, so callers must check the
    ''' result before using it.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function CallFindForm(ByVal control As Object) As Object
        Return DirectCast(control, Control).FindForm()
    End Function

    ''' <summary>
    ''' Casts to the ISuperToolTip interface rather than to this class, so any object that
    ''' implements it is accepted, and the tooltip flag and instance are read from that object.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetShowToolTips(ByVal source As Object) As Boolean
        Return DirectCast(source, ISuperToolTip).ShowToolTips
    End Function

    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetSuperTooltipOf(ByVal source As Object) As Object
        Return DirectCast(source, ISuperToolTip).C1SuperTooltip
    End Function

    ''' <summary>
    ''' Like the tooltip getters, this accepts any ILicense implementer and just reads the license
    ''' value it reports.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)>
    Friend Shared Function GetLicenseOf(ByVal source As Object) As Constants.LicenseEnum
        Return DirectCast(source, ILicense).License
    End Function

#End Region

End Class
