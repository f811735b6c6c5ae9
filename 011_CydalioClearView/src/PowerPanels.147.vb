' Gathers, on the PowerPanels ribbon form, shared helpers that each do one small job: return a
' localized resource value, or cast Object arguments to a concrete type and then read, write or
' call a single member. Because almost every parameter and result is typed Object, the helpers
' chain into one another. For example, GetHeaderFromArgs feeds GetHeaderPopupMenu, then
' GetToolStripItems, then ClearItems or AddToItems. No helper keeps state; they touch only members
' of the instances passed in. Each DirectCast accepts the exact type or a subtype and otherwise
' throws InvalidCastException. A Nothing argument passes the cast and fails only when the member
' is accessed.
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.ComponentModel
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.DBServer
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Source
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Ribbon
Imports Lormetro.Client.net2.Tree
Imports C1.Win.C1Input
Imports System.Deployment.Application
Imports C1.Win.C1Chart
Imports C1.Win.C1Command
Imports Lormetro.Client.net2.Comm
Imports Cydalio.Common.Data
Imports Cydalio.Win.Controls.CSharp
Imports System.Drawing.Drawing2D
Imports Cydalio.BIAnalysis.SlideAnalysis

Partial Public Class PowerPanels
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements Cydalio.Win.OLAP.IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents
	Implements IPowerPanel, ISegmentationControlEvents, ISQLTableEvents

	''' <summary>
	''' Like every Res helper here, returns the resource value boxed as Object. When it is a String
	''' it can go straight to ConcatThree, SetItemText or ReplaceText, which cast it back with
	''' DirectCast.
	''' </summary>
	Friend Shared Function ResElementReportGroup() As Object
		Return My.Resources.PowerPanels.ELEMENT_REPORT_GROUP
	End Function

	Friend Shared Function ResElementAdd() As Object
		Return My.Resources.PowerPanels.ELEMENT_ADD
	End Function

	Friend Shared Function ResElementNodeSize() As Object
		Return My.Resources.PowerPanels.ELEMENT_NODE_SIZE
	End Function

	Friend Shared Function ResElementSelectedField() As Object
		Return My.Resources.PowerPanels.ELEMENT_SELECTED_FIELD
	End Function

	Friend Shared Function ResElementFont() As Object
		Return My.Resources.PowerPanels.ELEMENT_FONT
	End Function

	Friend Shared Function ResElementEffects() As Object
		Return My.Resources.PowerPanels.ELEMENT_EFFECTS
	End Function

	Friend Shared Function ResElementBorder() As Object
		Return My.Resources.PowerPanels.ELEMENT_BORDER
	End Function

	Friend Shared Function ResElementAlignment() As Object
		Return My.Resources.PowerPanels.ELEMENT_ALIGNMENT
	End Function

	Friend Shared Function ResElementTableStyles() As Object
		Return My.Resources.PowerPanels.ELEMENT_TABLE_STYLES
	End Function

	Friend Shared Function ResElementAxis() As Object
		Return My.Resources.PowerPanels.ELEMENT_AXIS
	End Function

	Friend Shared Function ResElementDataCells() As Object
		Return My.Resources.PowerPanels.ELEMENT_DATA_CELLS
	End Function

	Friend Shared Function ResElementTotals() As Object
		Return My.Resources.PowerPanels.ELEMENT_TOTALS
	End Function

	Friend Shared Function ResElementRowAxisTotal() As Object
		Return My.Resources.PowerPanels.ELEMENT_ROW_AXIS_TOTAL
	End Function

	Friend Shared Function ResElementColumnAxisTotal() As Object
		Return My.Resources.PowerPanels.ELEMENT_COLUMN_AXIS_TOTAL
	End Function

	Friend Shared Function ResElementRowCellsTotal() As Object
		Return My.Resources.PowerPanels.ELEMENT_ROW_CELLS_TOTAL
	End Function

	Friend Shared Function ResElementColumnCellsTotal() As Object
		Return My.Resources.PowerPanels.ELEMENT_COLUMN_CELLS_TOTAL
	End Function

	''' <summary>
	''' ResElementFlat, ResElementInset and ResElementRaised read three separate resource entries,
	''' so each caption can be localized on its own.
	''' </summary>
	Friend Shared Function ResElementFlat() As Object
		Return My.Resources.PowerPanels.ELEMENT_FLAT
	End Function

	Friend Shared Function ResElementInset() As Object
		Return My.Resources.PowerPanels.ELEMENT_INSET
	End Function

	Friend Shared Function ResElementRaised() As Object
		Return My.Resources.PowerPanels.ELEMENT_RAISED
	End Function

	Friend Shared Function ResElementLoad() As Object
		Return My.Resources.PowerPanels.ELEMENT_LOAD
	End Function

	Friend Shared Function ResElementAboutPowerPanels() As Object
		Return My.Resources.PowerPanels.ELEMENT_ABOUT_POWERPANELS
	End Function

	Friend Shared Function ResElementPictures() As Object
		Return My.Resources.PowerPanels.ELEMENT_PICTURES
	End Function

	Friend Shared Function ResElementSupport() As Object
		Return My.Resources.PowerPanels.ELEMENT_SUPPORT
	End Function

	Friend Shared Function ResElementPowerPanelsOnWeb() As Object
		Return My.Resources.PowerPanels.ELEMENT_POWERPANELS_ON_WEB
	End Function

	Friend Shared Function ResElementVideos() As Object
		Return My.Resources.PowerPanels.ELEMENT_VIDEOS
	End Function

	Friend Shared Function ResElementActivatePowerPanels() As Object
		Return My.Resources.PowerPanels.ELEMENT_ACTIVATE_POWERPANELS
	End Function

	Friend Shared Function ResElementChartArea() As Object
		Return My.Resources.PowerPanels.ELEMENT_CHART_AREA
	End Function

	Friend Shared Function ResElementHeader() As Object
		Return My.Resources.PowerPanels.ELEMENT_HEADER
	End Function

	Friend Shared Function ResElementFooter() As Object
		Return My.Resources.PowerPanels.ELEMENT_FOOTER
	End Function

	''' <summary>
	''' String.Concat treats Nothing as an empty string, so ConcatThree("A", Nothing, "B") gives
	''' "AB". A non-string argument such as a boxed Integer is not converted; DirectCast throws
	''' InvalidCastException instead.
	''' </summary>
	Friend Shared Function ConcatThree(ByVal b As Object, ByVal c As Object, ByVal d As Object) As Object
		Return String.Concat(DirectCast(b, String), DirectCast(c, String), DirectCast(d, String))
	End Function

	Friend Shared Function ResElementSettings() As Object
		Return My.Resources.PowerPanels.ELEMENT_SETTINGS
	End Function

	Friend Shared Function ResElementFillStyle() As Object
		Return My.Resources.PowerPanels.ELEMENT_FILL_STYLE
	End Function

	Friend Shared Function ResElementVisualEffects() As Object
		Return My.Resources.PowerPanels.ELEMENT_VISUAL_EFFECTS
	End Function

	Friend Shared Function ResElementEdge() As Object
		Return My.Resources.PowerPanels.ELEMENT_EDGE
	End Function

	Friend Shared Function ResElementShadow() As Object
		Return My.Resources.PowerPanels.ELEMENT_SHADOW
	End Function

	Friend Shared Function ResElementLight() As Object
		Return My.Resources.PowerPanels.ELEMENT_LIGHT
	End Function

	Friend Shared Function ResElementGradient() As Object
		Return My.Resources.PowerPanels.ELEMENT_GRADIENT
	End Function

	Friend Shared Function ResElementShape() As Object
		Return My.Resources.PowerPanels.ELEMENT_SHAPE
	End Function


	''' <summary>
	''' Passes the language value on and returns whatever CreateInstance builds, as Object.
	''' ResetLocalizationLanguage can act on that result only if it implements ILocalization.
	''' </summary>
	Friend Shared Function CreateCultureInstance(ByVal b As Constants.LanguageEnum) As Object
		Return Cydalio.Win.Connection.ConnectonCulture.CreateInstance(b)
	End Function

	''' <summary>
	''' The cast goes through the ILocalization interface, so any implementing class is accepted,
	''' not only PowerPanels. Nothing raises NullReferenceException at the call.
	''' </summary>
	Friend Shared Sub ResetLocalizationLanguage(ByVal b As Object)
		DirectCast(b, Cydalio.Common.ILocalization).ResetLanguage()
	End Sub

	''' <summary>
	''' Returns the live application-wide collection rather than a list built for this call, so a
	''' later count or walk sees forms opened or closed in between.
	''' </summary>
	Friend Shared Function GetOpenForms() As Object
		Return System.Windows.Forms.Application.OpenForms
	End Function

	''' <summary>
	''' FormCollection derives from ReadOnlyCollectionBase, which is why the result of GetOpenForms
	''' can be counted here. Any other ReadOnlyCollectionBase subclass is accepted as well.
	''' </summary>
	Friend Shared Function GetCollectionCount(ByVal b As Object) As Integer
		Return DirectCast(b, System.Collections.ReadOnlyCollectionBase).Count
	End Function

	''' <summary>
	''' The enumerator walks the collection's inner list. If a form opens or closes while it is in
	''' use, the next MoveNext throws InvalidOperationException, so forms must not be opened or
	''' closed during the walk.
	''' </summary>
	Friend Shared Function GetCollectionEnumerator(ByVal b As Object) As Object
		Return DirectCast(b, System.Collections.ReadOnlyCollectionBase).GetEnumerator()
	End Function

	''' <summary>
	''' Pairs with SetCubeObjectsExplorerLocalization: this cast needs a PowerPanels instance and
	''' that one needs a CubeObjectsExplorer, so the result here is the argument there.
	''' </summary>
	Friend Shared Function GetCubeObjectsExplorer(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).CubeObjectsExplorer
	End Function

	Friend Shared Sub SetCubeObjectsExplorerLocalization(ByVal b As Object)
		DirectCast(b, CubeObjectsExplorer).SetLocalization()
	End Sub

	''' <summary>
	''' Returns the segmentation explorer of the given form. Unlike the cube explorer, no helper in
	''' this group refreshes its localization.
	''' </summary>
	Friend Shared Function GetSegmentationExplorer(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).SegmentationExplorer
	End Function


	''' <summary>
	''' Calls the form's own ResetLanguage. ResetLocalizationLanguage instead goes through
	''' ILocalization and therefore also accepts objects that are not PowerPanels.
	''' </summary>
	Friend Shared Sub ResetFormLanguage(ByVal b As Object)
		DirectCast(b, PowerPanels).ResetLanguage()
	End Sub

	''' <summary>
	''' The item is cast to a C1 ribbon item, not a ToolStripItem. The tooltip comes back as Object
	''' and can be passed to ReplaceText, which requires it to be a String.
	''' </summary>
	Friend Shared Function GetItemToolTip(ByVal b As Object) As Object
		Return DirectCast(b, C1.Win.C1Ribbon.RibbonItem).ToolTip
	End Function

	''' <summary>
	''' Uses the Visual Basic Replace function. The fourth argument is a 1-based start position, the
	''' fifth is the maximum number of replacements (-1 means all), and the sixth selects binary or
	''' text comparison. The result begins at the start position, so ReplaceText("abcabc", "b", "x",
	''' 3, -1, Binary) yields "caxc", not "abcaxc". A start below 1 or a count below -1 throws
	''' ArgumentException.
	''' </summary>
	Friend Shared Function ReplaceText(ByVal b As Object, ByVal c As Object, ByVal d As Object, ByVal e As Integer, ByVal f As Integer, ByVal g As CompareMethod) As Object
		Return Replace(DirectCast(b, String), DirectCast(c, String), DirectCast(d, String), e, f, g)
	End Function

	Friend Shared Function GetFormLanguage(ByVal b As Object) As Constants.LanguageEnum
		Return DirectCast(b, PowerPanels).Languages
	End Function

	''' <summary>
	''' Assigns through the form's Languages property, so any logic in that property's setter runs
	''' as part of this call.
	''' </summary>
	Friend Shared Sub SetFormLanguage(ByVal b As Object, ByVal MyValue As Constants.LanguageEnum)
		DirectCast(b, PowerPanels).Languages = MyValue
	End Sub

	Friend Shared Function GetSolutionClient(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).SolutionClient
	End Function

	''' <summary>
	''' Takes the object from GetSolutionClient, which must be a SolutionClient at run time. With
	''' GetFormLanguage, this lets the client receive the same LanguageEnum value the form holds.
	''' </summary>
	Friend Shared Sub SetSolutionClientLanguage(ByVal b As Object, ByVal c As Constants.LanguageEnum)
		DirectCast(b, Cydalio.Solutions.SolutionClient).Language = c
	End Sub

	''' <summary>
	''' RemoveHandler with a delegate that is not subscribed does nothing. AddHandler with the same
	''' delegate twice makes Click run it twice. Calling RemoveItemClick before AddItemClick with an
	''' equal EventHandler (same target and method) therefore leaves exactly one subscription.
	''' </summary>
	Friend Shared Sub RemoveItemClick(ByVal b As Object, ByVal c As Object)
		RemoveHandler DirectCast(b, System.Windows.Forms.ToolStripItem).Click, DirectCast(c, System.EventHandler)
	End Sub

	''' <summary>
	''' The subscription stores the delegate on the item, so the handler's target object stays
	''' reachable as long as the item is and no RemoveItemClick is made.
	''' </summary>
	Friend Shared Sub AddItemClick(ByVal b As Object, ByVal c As Object)
		AddHandler DirectCast(b, System.Windows.Forms.ToolStripItem).Click, DirectCast(c, System.EventHandler)
	End Sub

	Friend Shared Function GetMenuCopy(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).MenuCopy
	End Function

	''' <summary>
	''' Every menu setter here casts to ToolStripMenuItem, so a separator or other plain
	''' ToolStripItem is rejected with InvalidCastException. The matching getters return the
	''' property uncast, as Object.
	''' </summary>
	Friend Shared Sub SetMenuCopy(ByVal b As Object, ByVal c As Object)
		DirectCast(b, PowerPanels).MenuCopy = DirectCast(c, System.Windows.Forms.ToolStripMenuItem)
	End Sub

	''' <summary>
	''' Assigning Nothing removes the item's image. A non-Image object fails the cast before the
	''' item changes.
	''' </summary>
	Friend Shared Sub SetItemImage(ByVal b As Object, ByVal c As Object)
		DirectCast(b, System.Windows.Forms.ToolStripItem).Image = DirectCast(c, System.Drawing.Image)
	End Sub

	Friend Shared Sub SetMenuPaste(ByVal b As Object, ByVal c As Object)
		DirectCast(b, PowerPanels).MenuPaste = DirectCast(c, System.Windows.Forms.ToolStripMenuItem)
	End Sub

	Friend Shared Function GetMenuPaste(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).MenuPaste
	End Function

	''' <summary>
	''' These paste and new-window captions pair with the menu items stored on the form by the
	''' neighbouring setters, typically through SetItemText.
	''' </summary>
	Friend Shared Function ResElementPasteAsPowerGraph() As Object
		Return My.Resources.PowerPanels.ELEMENT_PASTE_AS_POWER_GRAPH
	End Function

	Friend Shared Sub SetMenuPivotGraph(ByVal b As Object, ByVal c As Object)
		DirectCast(b, PowerPanels).MenuPivotGraph = DirectCast(c, System.Windows.Forms.ToolStripMenuItem)
	End Sub

	Friend Shared Function ResElementPasteAsPowerGraph3D() As Object
		Return My.Resources.PowerPanels.ELEMENT_PASTE_AS_POWER_GRAPH_D
	End Function

	Friend Shared Sub SetMenuPivotGraph3D(ByVal b As Object, ByVal c As Object)
		DirectCast(b, PowerPanels).MenuPivotGraph3D = DirectCast(c, System.Windows.Forms.ToolStripMenuItem)
	End Sub

	Friend Shared Function ResElementPasteAsRankQuadrantGraph() As Object
		Return My.Resources.PowerPanels.ELEMENT_PASTE_AS_RANK_QUADRANT_GRAPH
	End Function

	Friend Shared Function ResElementSelectedMemberGraph() As Object
		Return My.Resources.PowerPanels.ELEMENT_SELECTED_MEMBER_GRAPH
	End Function

	Friend Shared Function ResElementClear() As Object
		Return My.Resources.PowerPanels.ELEMENT_CLEAR
	End Function

	Friend Shared Sub SetMenuClear(ByVal b As Object, ByVal c As Object)
		DirectCast(b, PowerPanels).MenuClear = DirectCast(c, System.Windows.Forms.ToolStripMenuItem)
	End Sub

	Friend Shared Sub SetMenuEdit(ByVal b As Object, ByVal c As Object)
		DirectCast(b, PowerPanels).MenuEdit = DirectCast(c, System.Windows.Forms.ToolStripMenuItem)
	End Sub

	Friend Shared Function ResElementAsNewSheet() As Object
		Return My.Resources.PowerPanels.ELEMENT_AS_NEW_SHEET
	End Function

	Friend Shared Sub SetMenuNewWindowInSheet(ByVal b As Object, ByVal c As Object)
		DirectCast(b, PowerPanels).MenuNewWindowInSheet = DirectCast(c, System.Windows.Forms.ToolStripMenuItem)
	End Sub

	Friend Shared Function ResElementAsNewReport() As Object
		Return My.Resources.PowerPanels.ELEMENT_AS_NEW_REPORT
	End Function

	Friend Shared Sub SetMenuNewWindowInReport(ByVal b As Object, ByVal c As Object)
		DirectCast(b, PowerPanels).MenuNewWindowInReport = DirectCast(c, System.Windows.Forms.ToolStripMenuItem)
	End Sub

	Friend Shared Function ResElementAsNewWindow() As Object
		Return My.Resources.PowerPanels.ELEMENT_AS_NEW_WINDOW
	End Function

	Friend Shared Sub SetMenuNewWindowInWindow(ByVal b As Object, ByVal c As Object)
		DirectCast(b, PowerPanels).MenuNewWindowInWindow = DirectCast(c, System.Windows.Forms.ToolStripMenuItem)
	End Sub

	''' <summary>
	''' ToolStripMenuItem derives from ToolStripDropDownItem, so a menu item kept by one of the
	''' form's menu properties can be passed here to reach its submenu collection, which AddToItems
	''' then fills.
	''' </summary>
	Friend Shared Function GetDropDownItems(ByVal b As Object) As Object
		Return DirectCast(b, System.Windows.Forms.ToolStripDropDownItem).DropDownItems
	End Function

	Friend Shared Function GetMenuNewWindowInWindow(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).MenuNewWindowInWindow
	End Function

	''' <summary>
	''' Returns the position the item landed at, which equals the collection's count before the
	''' call. An item already owned by another ToolStrip is taken out of that strip when added here.
	''' </summary>
	Friend Shared Function AddToItems(ByVal b As Object, ByVal c As Object) As Integer
		Return DirectCast(b, System.Windows.Forms.ToolStripItemCollection).Add(DirectCast(c, System.Windows.Forms.ToolStripItem))
	End Function

	Friend Shared Function GetMenuNewWindowInReport(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).MenuNewWindowInReport
	End Function

	Friend Shared Function GetMenuNewWindowInSheet(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).MenuNewWindowInSheet
	End Function

	Friend Shared Sub CallCreatePanelHeaderMenus(ByVal b As Object)
		DirectCast(b, PowerPanels).CreatePanelHeaderMenus()
	End Sub

	''' <summary>
	''' Takes the text as Object so a Res helper's result or ConcatThree's can be passed directly.
	''' It must be a String or Nothing.
	''' </summary>
	Friend Shared Sub SetItemText(ByVal b As Object, ByVal c As Object)
		DirectCast(b, System.Windows.Forms.ToolStripItem).Text = DirectCast(c, String)
	End Sub

	Friend Shared Function GetMenuPivotGraph(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).MenuPivotGraph
	End Function

	Friend Shared Function GetMenuPivotGraph3D(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).MenuPivotGraph3D
	End Function

	Friend Shared Function GetMenuClear(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).MenuClear
	End Function

	Friend Shared Function GetMenuEdit(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).MenuEdit
	End Function

	Friend Shared Function GetCurrentPanel(ByVal b As Object) As Object
		Return DirectCast(b, PowerPanels).CurrentPanel
	End Function

	Friend Shared Function GetSheetOwnerDocument(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.Win.OLAP.Source.CVReportSheet).OwnerDocument
	End Function

	Friend Shared Function GetHeaderFromArgs(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.Win.Controls.CPHeaderClickEventArgs).Header
	End Function

	Friend Shared Function GetHeaderPopupMenu(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.Win.Controls.CPHeader).PopupMenu
	End Function

	''' <summary>
	''' ContextMenuStrip and ToolStripDropDown both derive from ToolStrip, so a popup menu is
	''' accepted here as well as a toolbar.
	''' </summary>
	Friend Shared Function GetToolStripItems(ByVal b As Object) As Object
		Return DirectCast(b, System.Windows.Forms.ToolStrip).Items
	End Function

	''' <summary>
	''' Clear only takes the items out of the collection. Handlers attached with AddItemClick stay
	''' on those item objects, so an item that is added again keeps its old subscriptions.
	''' </summary>
	Friend Shared Sub ClearItems(ByVal b As Object)
		DirectCast(b, System.Windows.Forms.ToolStripItemCollection).Clear()
	End Sub

	Friend Shared Sub SetMenuItemEnabled(ByVal b As Object, ByVal c As Boolean)
		DirectCast(b, System.Windows.Forms.ToolStripMenuItem).Enabled = c
	End Sub

	Friend Shared Function IsMenuItemEnabled(ByVal b As Object) As Boolean
		Return DirectCast(b, System.Windows.Forms.ToolStripMenuItem).Enabled
	End Function

	''' <summary>
	''' Like GetFormLanguage, returns the enum type itself rather than Object, so callers compare
	''' the value without a cast.
	''' </summary>
	Friend Shared Function GetFormLicense(ByVal b As Object) As Constants.LicenseEnum
		Return DirectCast(b, PowerPanels).License
	End Function

	''' <summary>
	''' Indexes the control collection by position. An index below zero, or equal to or above Count,
	''' throws ArgumentOutOfRangeException; with three child controls the valid positions are 0 to
	''' 2.
	''' </summary>
	Friend Shared Function GetControlAt(ByVal b As Object, ByVal c As Integer) As Object
		Return DirectCast(b, System.Windows.Forms.Control.ControlCollection)(c)
	End Function

	Friend Shared Function GetParserBuilder(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.Win.OLAP.PivotTable).ParserBuilder
	End Function


	''' <summary>
	''' The identifier must be a String or Nothing. The value returned for an unknown identifier
	''' depends entirely on GetPanelByID.
	''' </summary>
	Friend Shared Function GetMultiReportPanelByID(ByVal b As Object, ByVal c As Object) As Object
		Return DirectCast(b, Cydalio.Win.OLAP.Source.CVMultiReport).GetPanelByID(DirectCast(c, String))
	End Function

	''' <summary>
	''' GetRSData, GetRSMembers and GetRSMemberCount chain in that order. The count step requires
	''' RSMembers to be a List(Of IRSMember) at run time; any other collection type throws
	''' InvalidCastException.
	''' </summary>
	Friend Shared Function GetRSData(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.Win.OLAP.RankTrendTable).RSData
	End Function

	Friend Shared Function GetRSMembers(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.BIAnalysis.RankStability.RSData).RSMembers
	End Function

	Friend Shared Function GetRSMemberCount(ByVal b As Object) As Integer
		Return DirectCast(b, List(Of Cydalio.BIAnalysis.RankStability.IRSMember)).Count
	End Function

	Friend Shared Function GetRSMeasure(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.BIAnalysis.RankStability.RSData).Measure
	End Function

	''' <summary>
	''' GetObjectCaption and GetObjectName accept any subclass of BaseObject, including the result
	''' of GetRSMeasure when that value derives from it.
	''' </summary>
	Friend Shared Function GetObjectCaption(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.Connectors.Olap.BaseObject).Caption
	End Function

	Friend Shared Function GetObjectName(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.Connectors.Olap.BaseObject).Name
	End Function

	''' <summary>
	''' The PanelID read here can be handed to GetMultiReportPanelByID, but only if it is a String
	''' at run time.
	''' </summary>
	Friend Shared Function GetHeaderControlPanelID(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.Win.Controls.CPHeaderControl).PanelID
	End Function

	''' <summary>
	''' Tag is typed Object, so the value is stored without a cast and Nothing clears it; only the
	''' item is checked.
	''' </summary>
	Friend Shared Sub SetItemTag(ByVal b As Object, ByVal c As Object)
		DirectCast(b, System.Windows.Forms.ToolStripItem).Tag = c
	End Sub

	Friend Shared Function GetSegmentationPivotMeasure(ByVal b As Object) As Object
		Return DirectCast(b, Cydalio.BIAnalysis.Segmentation.SegmentationControl).PivotMeasure
	End Function

	''' <summary>
	''' Returns Boolean directly rather than Object, so the result can be tested in a condition
	''' without unboxing. GetSegmentationPivotMeasure reads the same SegmentationControl.
	''' </summary>
	Friend Shared Function CheckSegmentationAnalysis(ByVal b As Object) As Boolean
		Return DirectCast(b, Cydalio.BIAnalysis.Segmentation.SegmentationControl).IsSegmentationAnalysis
	End Function

End Class
